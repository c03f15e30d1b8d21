''' <summary>
''' Holds a named map from strings to strings. The map is created on first access through at, so it
''' is never Nothing to callers.
''' </summary>
Public Class ConversionTable

	Private mName As String
	Private mConversionTable As Dictionary(Of String, String)

	Public ReadOnly Property Self As ConversionTable
		Get
			Return Me
		End Get
	End Property

	Public Property Name As String
		Get
			Return mName
		End Get
		Set(ByVal value As String)
			mName = value
		End Set
	End Property

	''' <summary>
	''' Every read returns the same dictionary instance, so callers fill and read the table through
	''' it.
	''' </summary>
	Public ReadOnly Property at As Dictionary(Of String, String)
		Get
			If mConversionTable Is Nothing Then
				mConversionTable = New Dictionary(Of String, String)
			End If
			Return mConversionTable
		End Get
	End Property

End Class
