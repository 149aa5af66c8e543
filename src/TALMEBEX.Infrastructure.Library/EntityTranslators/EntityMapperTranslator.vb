Option Explicit On
Option Strict On

Imports System
Imports TALMEBEX.Infrastructure.Interface.Services


Namespace EntityTranslators

	''' <summary>
	''' Represents the base class for translators that map between business and
	''' service entities.
	''' </summary>
	''' <typeparam name="TBusinessEntity">
	''' The business-entity type.
	''' </typeparam>
	''' <typeparam name="TServiceEntity">
	''' The service-entity type.
	''' </typeparam>
    Public MustInherit Class EntityMapperTranslator(Of TBusinessEntity, TServiceEntity)
        Inherits BaseTranslator

        Protected Sub New()

            MyBase.new()

        End Sub

#Region " Abstract "

        ''' <summary>
        ''' Translates the <typeparamref name="TServiceEntity" /> to a 
        ''' <typeparamref name="TBusinessEntity" />.
        ''' </summary>
        ''' <param name="service">
        ''' The calling translator service.
        ''' </param>
        ''' <param name="value">
        ''' The <typeparamref name="TServiceEntity" /> to translate to a 
        ''' <typeparamref name="TBusinessEntity" />.
        ''' </param>
        ''' <returns>
        ''' The <typeparamref name="TBusinessEntity" /> that was translated.
        ''' </returns>
        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TServiceEntity) As TBusinessEntity

        ''' <summary>
        ''' Translates the <typeparamref name="TBusinessEntity" /> to a 
        ''' <typeparamref name="TServiceEntity" />.
        ''' </summary>
        ''' <param name="service">
        ''' The calling translator service.
        ''' </param>
        ''' <param name="value">
        ''' The <typeparamref name="TBusinessEntity" /> to translate to a 
        ''' <typeparamref name="TServiceEntity" />.
        ''' </param>
        ''' <returns>
        ''' The <typeparamref name="TServiceEntity" /> that was translated.
        ''' </returns>
        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusinessEntity) As TServiceEntity

#End Region

#Region " BaseTranslator Overrides "

        Public Overrides Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
            ' Types are compared with Is, so only these exact two types match in either direction.
            ' A subclass of either entity type is not accepted.
            Return (targetType Is GetType(TBusinessEntity) AndAlso
                sourceType Is GetType(TServiceEntity)) OrElse
                (targetType Is GetType(TServiceEntity) AndAlso
                sourceType Is GetType(TBusinessEntity))
        End Function

        ''' <summary>
        ''' Dispatch looks only at the target type, and the source is cast without a prior check. A
        ''' source of the wrong type therefore fails with InvalidCastException. If both type
        ''' parameters are the same type, the first branch always wins.
        ''' </summary>
        Public Overrides Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
            If targetType Is GetType(TBusinessEntity) Then
                Return Me.ServiceToBusiness(service, CType(source, TServiceEntity))
            End If
            If targetType Is GetType(TServiceEntity) Then
                Return Me.BusinessToService(service, CType(source, TBusinessEntity))
            End If
            ' Reached only when the target is neither entity type, matching the case where
            ' CanTranslate returns false.
            Throw New EntityTranslatorException()
        End Function

#End Region

    End Class

End Namespace
