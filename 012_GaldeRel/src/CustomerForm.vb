' Part of a form that edits a new Customer item: this portion disposes the designer components,
' detaches the form's three handlers from the Customer reference and then clears that reference
' along with the Setup field before the base Form disposes.
Imports PELLANOR
Imports PCKBO
Imports GARSATOR
Partial Public Class CustomerForm
	Inherits Form
	Implements INewItemForm(Of Customer)

	#Region " Windows Form Designer generated code "

	'Form overrides dispose to clean up the component list.
	<DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
			' Handlers are removed before Customer is set to Nothing, since afterwards they could
			' no longer be reached, and the customer's events would keep referencing this disposed
			' form.
			If Customer IsNot Nothing Then
				RemoveHandler Customer.Cleared, AddressOf Customer_Cleared
				RemoveHandler Customer.IsChangedChanged, AddressOf Customer_IsChangedChanged
				RemoveHandler Customer.PropertyChanged, AddressOf Customer_PropertyChanged
			End If
			Customer = Nothing
			mSetup = Nothing
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	#End Region

#Region " Variable "

	Private mSetup As Setup
	Private mGenerateNewID As Boolean

#End Region

End Class
