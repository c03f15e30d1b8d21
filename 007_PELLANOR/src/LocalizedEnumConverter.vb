' Extends EnumConverter so that enum values display as strings from a resource keyed
' "EnumTypeName_ValueName" in the requested culture. When no such resource exists, it falls back
' to the base conversion. ConvertFrom reverses this with a per-culture dictionary, built once from
' the display strings of all standard values and kept in LookupTable for later calls.
Imports System.ComponentModel
Imports System.Globalization

Public Class LocalizedEnumConverter
	Inherits EnumConverter

	Private LookupTable As Dictionary(Of CultureInfo, Dictionary(Of String, Object))

	Public Sub New(ByVal type As Type)
		MyBase.New(type)
	End Sub

	Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext,
										ByVal culture As CultureInfo,
										ByVal value As Object,
										ByVal destinationType As Type) _
										As Object

		If destinationType Is GetType(String) Then
			Dim result As String

			If TypeOf (value) Is [Enum] Then
				result =
					My.Resources.LocalizedStrings.ResourceManager.GetString(
						value.GetType().Name & "_" & value.ToString(), culture)

			Else
				' Non-enum values, such as an underlying integer, are first turned into a member
				' of the converter's enum type, so they get the same resource key.
				value = [Enum].ToObject(EnumType, value)
				If value IsNot Nothing Then
					result =
						My.Resources.LocalizedStrings.ResourceManager.GetString(
							value.GetType().Name & "_" & value.ToString(), culture)
				Else
					result = Nothing
				End If
			End If

			' A missing resource leaves result Nothing, which falls through to the base conversion
			' below.
			If result IsNot Nothing Then
				Return result
			End If
		End If

		Return MyBase.ConvertTo(context, culture, value, destinationType)

	End Function

	Public Overrides Function ConvertFrom(
		ByVal context As ITypeDescriptorContext,
		ByVal culture As CultureInfo,
		ByVal value As Object) _
		 As Object
		If TypeOf (value) Is String Then

			If LookupTable Is Nothing Then _
				LookupTable = New Dictionary(Of CultureInfo, Dictionary(Of String, Object))

			' ConvertToString goes through ConvertTo above, so the keys are the localized strings.
			' Two values with the same display string would make Add throw.
			If Not LookupTable.ContainsKey(culture) Then
				Dim bucket As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
				For Each item As Object In MyBase.GetStandardValues()
					bucket.Add(Me.ConvertToString(context, culture, item), item)
				Next
				LookupTable.Add(culture, bucket)
			End If

			Dim result As Object = Nothing
			' Strings not found among the localized names fall through to the base conversion.
			If LookupTable(culture).TryGetValue(CType(value, String), result) Then
				Return result
			End If

		End If

		Return MyBase.ConvertFrom(context, culture, value)

	End Function
End Class
