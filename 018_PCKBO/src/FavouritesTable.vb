Imports PELLANOR

''' <summary>
''' Tabellen til Touch.Favourites: kassens favorittknapper per gruppe, side, linje og plass.
''' </summary>
Friend NotInheritable Class FavouritesTable
    ''' <summary>
    ''' The table layout for the favourite buttons: each button is placed by group, page, line and
    ''' position, and Page, Line and Position carry the SQL default 0. FontSize is decimal(5,2), so
    ''' it holds values up to 999.99.
    ''' </summary>
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("FavouriteID", "int", True),
                New ColumnDef("GroupID", "int", False),
                New ColumnDef("Page", "int", False, False, "0"),
                New ColumnDef("Line", "int", False, False, "0"),
                New ColumnDef("Position", "int", False, False, "0"),
                New ColumnDef("Text", "nvarchar(100)", False),
                New ColumnDef("Command", "nvarchar(500)", False),
                New ColumnDef("Color", "int", False),
                New ColumnDef("Picture", "image", False),
                New ColumnDef("Width", "int", False),
                New ColumnDef("Height", "int", False),
                New ColumnDef("FontSize", "decimal(5,2)", False)}
        End Get
    End Property
End Class
