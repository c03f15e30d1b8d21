' Holds the designer-maintained half of a Windows Forms window: its disposal override, the fields
' for the controls it shows, and private fields that the rest of the partial class keeps between
' events. Every control field is declared WithEvents, so Handles clauses elsewhere in the class
' attach to whatever object the field currently holds. The state fields have no initializers, so
' each starts at its language default until other code assigns it.
Imports PELLANOR
Imports GARSATOR
Imports PCKBO
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class StatisticsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only when Dispose was called explicitly, and on the finalizer path
        ' managed objects such as the component container must not be touched. The Nothing check
        ' covers a container that was never assigned.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base Form still releases its window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because the field is WithEvents, assigning a new grid to it detaches the handlers from the
    ''' old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents DataGridView1 As GARSATOR.DataGridViewRemap
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckedListBox2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents KopierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents FjernFormateringToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents SettSideskiftEtterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettSideskiftEtterSummerIDenneKolonneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FjernAllSideskiftToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents SummerValgteCellerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ToExcelBtn As System.Windows.Forms.Button
    Friend WithEvents MoveToTop As System.Windows.Forms.Button
    Friend WithEvents MoveToBottom As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label

    Private mDateButtonClicked As Integer
    ' används för begränsa antalet träffar


    Private mActiveFilters As ArrayList

    ''' <summary>
    ''' Starts False because it has no initializer.
    ''' </summary>
    Private mAutoRefresh As Boolean

    ''' <summary>
    ''' Two string keys lead to one Decimal, as in mDiagramData("A")("B"). The field is Nothing
    ''' until assigned. Indexing a missing outer key throws KeyNotFoundException, so the inner
    ''' dictionary has to exist before a value is read or added under it.
    ''' </summary>
    Private mDiagramData As Dictionary(Of String, Dictionary(Of String, Decimal))
    Private mDiagramGroupName As String
    Private mDiagramSubGroupName As String
    Private mDiagramValueName As String

    ''' <summary>
    ''' Holds Nothing, not an empty string, until assigned, so code that reads it must allow for
    ''' that.
    ''' </summary>
    Private _StatisticsSetup As String

    ''' <summary>
    ''' mRow and mColumn both start at 0, which is also a valid grid index, so a value of 0 alone
    ''' does not show that a position was ever stored.
    ''' </summary>
    Private mRow As Integer
    Private mColumn As Integer
End Class
