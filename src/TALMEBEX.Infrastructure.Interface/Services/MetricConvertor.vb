' Shared conversions between centimetres and inches and between kilograms and pounds, each rounded
' to eight decimal places with halves away from zero.
Imports System
Namespace Services
    ''' <summary>
    ''' Conversions between metrics types
    ''' </summary>
    ''' <remarks></remarks>
    Public Class MetricConvertor

        ''' <summary>
        ''' Centimetres are multiplied by this factor: 10 cm gives 3.937007874, which rounds to
        ''' 3.93700787.
        ''' </summary>
        Public Const CMToInches As Decimal = 0.3937007874D
        Public Const KGToPound As Decimal = 2.20462262D
        Private Const precision As Byte = 8

        Public Shared Function ToInches(ByVal cms As Decimal) As Decimal
            Return Math.Round(cms * CMToInches, precision, MidpointRounding.AwayFromZero)
        End Function

        Public Shared Function ToCMs(ByVal inches As Decimal) As Decimal
            ' The inverse divides by the same factor: 1 inch gives 2.5400000002, which rounds to
            ' 2.54.
            Return Math.Round(inches / CMToInches, precision, MidpointRounding.AwayFromZero)
        End Function

        Public Shared Function ToPounds(ByVal kgs As Decimal) As Decimal
            Return Math.Round(kgs * KGToPound, precision, MidpointRounding.AwayFromZero)
        End Function

        Public Shared Function ToKGs(ByVal pounds As Decimal) As Decimal
            Return Math.Round(pounds / KGToPound, precision, MidpointRounding.AwayFromZero)
        End Function

    End Class
End Namespace
