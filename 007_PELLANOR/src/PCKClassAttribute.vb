''' <summary>
''' Klasseattributt for forretningsobjekt: standardkolonner og standardsortering i grid, og
''' norsk navn på klassen i entall og flertall. Het ALTALIOClassAttribute i eldre kode.
''' </summary>
<AttributeUsage(AttributeTargets.Class, Inherited:=True)>
Public Class PCKClassAttribute
    Inherits System.Attribute
    Private mDefaultColumns As String
    Private mDefaultSort As String
    Private mLocalizedClassName As String
    Private mLocalizedPluralClassName As String

    Public Sub New(ByVal DefaultColumns As String, Optional ByVal DefaultSort As String = "", Optional ByVal LocalizedClassName As String = Nothing, Optional ByVal LocalizedPluralClassName As String = Nothing)
        mDefaultColumns = DefaultColumns
        mDefaultSort = DefaultSort
        mLocalizedClassName = LocalizedClassName
        mLocalizedPluralClassName = LocalizedPluralClassName
    End Sub

    ''' <summary>Kommaseparerte egenskapsnavn som vises som standard.</summary>
    Public ReadOnly Property DefaultColumns As String
        Get
            Return mDefaultColumns
        End Get
    End Property
    ''' <summary>Kommaseparerte egenskapsnavn det sorteres på som standard.</summary>
    Public ReadOnly Property DefaultSort As String
        Get
            Return mDefaultSort
        End Get
    End Property
    Public ReadOnly Property LocalizedClassName As String
        Get
            Return mLocalizedClassName
        End Get
    End Property
    Public ReadOnly Property LocalizedPluralClassName As String
        Get
            Return mLocalizedPluralClassName
        End Get
    End Property
End Class
