' Stand-in for the central system-parameter source behind ISystemParameterService (a server not to be had here): answers from Data\SystemParameters.xml.
Imports System.Globalization
Imports System.IO
Imports SystemParameterController.Interface.BusinessEntities
Imports SystemParameterController.Interface.Services

Namespace TALMEBEX.Services.Stubs

    Public Class SystemParameterService
        Implements ISystemParameterService

        Private ReadOnly _data As XElement

        ''' <summary>Uses Data\SystemParameters.xml in the program's folder.</summary>
        Public Sub New()
            Me.New(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "SystemParameters.xml"))
        End Sub

        Public Sub New(ByVal dataFile As String)
            _data = XElement.Load(dataFile)
        End Sub

        ''' <summary>A new copy of the named parameter, or Nothing when the file has none.</summary>
        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
            Dim item As XElement = _data.<Parameter>.FirstOrDefault(Function(p) p.@Name = name)
            If item Is Nothing Then Return Nothing
            Dim result As New cSystemParameter With {.Name = item.@Name, .CharacterValue = item.@CharacterValue}
            If item.@NumericValue IsNot Nothing Then result.NumericValue = Decimal.Parse(item.@NumericValue, CultureInfo.InvariantCulture)
            Return result
        End Function
    End Class

End Namespace
