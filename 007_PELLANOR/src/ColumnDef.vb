''' <summary>
''' Describes one table column: its name, type, identity flag, standard value, nullability and an
''' optional foreign table and column. Every field is set by one of the four constructors and can be
''' changed later through a matching read-write property. AllowNulls starts as True, and only the
''' constructor that takes it as a parameter or the property setter change it. The two five-argument
''' constructors are told apart by the type of their fourth argument: a Boolean picks the AllowNulls
''' form, and a String picks the foreign-key form.
''' </summary>
Public Class ColumnDef

	Private mForeignTable As String
	Private mForeignColumn As String
	Private mStandardValue As String
	Private mColumnName As String
	Private mColumnType As String
	Private mIdentity As Boolean
	Private _AllowNulls As Boolean = True

	''' <summary>
	''' Leaves StandardValue, ForeignTable and ForeignColumn as Nothing and AllowNulls as True.
	''' </summary>
	Public Sub New(ByVal Columnname As String, ByVal ColumnType As String, ByVal Identity As Boolean)
		Me.mColumnName = Columnname
		Me.mColumnType = ColumnType
		Me.mIdentity = Identity
	End Sub
	Public Sub New(ByVal Columnname As String, ByVal ColumnType As String, ByVal Identity As Boolean, ByVal StandardValue As String)
		Me.mColumnName = Columnname
		Me.mColumnType = ColumnType
		Me.mIdentity = Identity
		Me.mStandardValue = StandardValue
	End Sub
	Public Sub New(ByVal Columnname As String, ByVal ColumnType As String, ByVal Identity As Boolean, ByVal AllowNulls As Boolean, ByVal StandardValue As String)
		Me.mColumnName = Columnname
		Me.mColumnType = ColumnType
		Me.mIdentity = Identity
		Me._AllowNulls = AllowNulls
		Me.mStandardValue = StandardValue
	End Sub

	Public Sub New(ByVal Columnname As String, ByVal ColumnType As String, ByVal Identity As Boolean, ByVal ForeignTable As String, ByVal ForeignColumn As String)
		Me.mForeignTable = ForeignTable
		Me.mForeignColumn = ForeignColumn
		Me.mColumnName = Columnname
		Me.mColumnType = ColumnType
		Me.mIdentity = Identity
		Me.mStandardValue = mStandardValue
	End Sub

	Public Property AllowNulls As Boolean
		Get
			Return Me._AllowNulls
		End Get
		Set(value As Boolean)
			Me._AllowNulls = value
		End Set
	End Property

	Public Property ForeignColumn As String
		Get
			Return Me.mForeignColumn
		End Get
		Set(value As String)
			Me.mForeignColumn = value
		End Set
	End Property

	Public Property ForeignTable As String
		Get
			Return Me.mForeignTable
		End Get
		Set(value As String)
			Me.mForeignTable = value
		End Set
	End Property

	Public Property ColumnName As String
		Get
			Return Me.mColumnName
		End Get
		Set(ByVal value As String)
			Me.mColumnName = value
		End Set
	End Property
	Public Property ColumnType As String
		Get
			Return Me.mColumnType
		End Get
		Set(ByVal value As String)
			Me.mColumnType = value
		End Set
	End Property

	Public Property Identity As Boolean
		Get
			Return Me.mIdentity
		End Get
		Set(ByVal value As Boolean)
			Me.mIdentity = value
		End Set
	End Property

	Public Property StandardValue As String
		Get
			Return Me.mStandardValue
		End Get
		Set(ByVal value As String)
			Me.mStandardValue = value
		End Set
	End Property

End Class
