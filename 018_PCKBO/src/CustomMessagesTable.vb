Imports PELLANOR

''' <summary>
''' Tabellen til PELLANOR.CustomMessages: brukerens egne ledetekster, én rad per meldingsnummer.
''' </summary>
Friend NotInheritable Class CustomMessagesTable
    Friend Shared ReadOnly Property Columns As ColumnDef()
        Get
            Return New ColumnDef() {
                New ColumnDef("CustomMessageNo", "int", False),
                New ColumnDef("Message", "varchar(500)", False),
                New ColumnDef("Object", "varchar(100)", False),
                New ColumnDef("Standard", "varchar(500)", False)}
        End Get
    End Property
End Class
