Imports PELLANOR

''' <summary>
''' Tabellene til Touch.ButtonMapForm: bordkartene (ButtonMaps) og bordknappene på hvert kart
''' (MapButtons).
''' </summary>
Friend NotInheritable Class ButtonMapTable
    ''' <summary>
    ''' Column definitions for the ButtonMaps table, one entry per column. The key ButtonMapID uses
    ''' the five-argument ColumnDef form, as the key columns of CashDeposits and CashPayments do.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ButtonMapID", "int", True, False, String.Empty),
                New ColumnDef("Text", "varchar(100)", False),
                New ColumnDef("Width", "int", False),
                New ColumnDef("Height", "int", False),
                New ColumnDef("Picture", "image", False)}
        End Get
    End Property

    ''' <summary>
    ''' Column definitions for the buttons placed on a map. The ButtonMapID entry names the
    ''' ButtonMaps table and its ButtonMapID column, which ties each button to one map. Position,
    ''' size, texts and the Accept bit are plain columns.
    ''' </summary>
    Friend Shared ReadOnly Property ButtonColumns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("ButtonMapID", "int", False, "ButtonMaps", "ButtonMapID"),
                New ColumnDef("PositionX", "int", False),
                New ColumnDef("PositionY", "int", False),
                New ColumnDef("Width", "int", False),
                New ColumnDef("Height", "int", False),
                New ColumnDef("Text", "varchar(100)", False),
                New ColumnDef("Value", "varchar(100)", False),
                New ColumnDef("Accept", "bit", False)}
        End Get
    End Property
End Class
