Option Explicit On
Option Strict On

Imports System
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace EntityTranslators
	''' <summary>
	''' Represents the base class for custom translators.  This class provides
	''' convenient methods that are more type-safe than the regular interface
	''' methods.
	''' </summary>
	Public MustInherit Class BaseTranslator
		Implements IEntityTranslator

		''' <summary>
		''' Initializes an instance of the BaseTranslator class.
		''' </summary>
        Protected Sub New()
            MyBase.new()
		End Sub

		''' <summary>
		''' Determines if this translator supports the conversion between the
		''' specified types.
		''' </summary>
		''' <typeparam name="TTarget">
		''' The entity type to convert to.
		''' </typeparam>
		''' <typeparam name="TSource">
		''' The entity type to convert from.
		''' </typeparam>
		Public Function CanTranslate(Of TTarget, TSource)() As Boolean Implements IEntityTranslator.CanTranslate
			' TTarget comes first, matching the order of the non-generic overload. Swapping the
			' type arguments asks about the reverse direction.
			Return Me.CanTranslate(GetType(TTarget), GetType(TSource))
		End Function

		''' <summary>
		''' Translates the specified value to the specified type.
		''' </summary>
		''' <typeparam name="TTarget">
		''' The type to convert to.
		''' </typeparam>
		''' <param name="service">
		''' The translator service to use.
		''' </param>
		''' <param name="source">
		''' The value to translate.
		''' </param>
		''' <returns>
		''' The translated value.
		''' </returns>
		''' <exception cref="EntityTranslatorException">
		''' This translator does not support the conversion.
		''' </exception>
		Public Function Translate(Of TTarget)(ByVal service As IEntityTranslatorService, ByVal source As Object) As TTarget Implements IEntityTranslator.Translate
			' The untyped result is converted with CType. A translator that returns some other
			' type raises InvalidCastException here, not EntityTranslatorException.
			Return CType(Me.Translate(service, GetType(TTarget), source), TTarget)
		End Function

		''' <summary>
		''' Determines if this translator supports a conversion from the source
		''' type to the target type.
		''' </summary>
		''' <param name="targetType">
		''' The type to convert to.
		''' </param>
		''' <param name="sourceType">
		''' The type of the value to convert.
		''' </param>
		''' <returns>
		''' true if this translator supports the conversion; false otherwise.
		''' </returns>
		Public MustOverride Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate

		''' <summary>
		''' Translates the value to the specified target type.
		''' </summary>
		''' <param name="service">
		''' The translator service to use.
		''' </param>
		''' <param name="targetType">
		''' The type to convert to.
		''' </param>
		''' <param name="source">
		''' The value to translate.
		''' </param>
		''' <returns>
		''' The translated value.
		''' </returns>
		''' <exception cref="EntityTranslatorException">
		''' This translator does not support the conversion.
		''' </exception>
		Public MustOverride Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate

	End Class
End Namespace
