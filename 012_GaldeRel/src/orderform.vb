' Declares the state of an order-entry form. The form holds touch input pads, a grid with one text
' column per order-line field, and references to the current order, the setup and the cash
' machine. Several WithEvents fields let the form handle events from the order, the cash machine
' and the inactivity timer. The constructor builds the controls through InitializeComponent, and
' Dispose releases the designer's component container before the base form.
Imports System.ComponentModel
Imports GARSATOR
Imports PELLANOR
Imports Touch

Imports PCKBO
Imports System.Threading
Imports MobilePayment

Imports System.Runtime.InteropServices
Imports AddIns
Imports System.Timers


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class orderform
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on explicit disposal, when disposing is True, and not
        ' from the finalizer path; the Nothing check covers a form whose designer created no
        ' components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs after the owned components are released, so the form's own handle and
        ' controls are torn down last.
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Public WithEvents NewExNumPad1 As Touch.NewExNumPad
    Public WithEvents NewKeyboard1 As Touch.NewKeyboard
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents HelperButton1 As GARSATOR.HelperButton
    ''' <summary>
    ''' These text columns make up the order-line grid, and their declaration order matches the
    ''' visible fields of a line.
    ''' </summary>
    Friend WithEvents ArticleNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Count As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Price As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Discount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Amount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Field1OrderForm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Field2OrderForm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LineInfo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ShowLinesCheckBoxBtn As GARSATOR.CheckBoxButton
    Private WithEvents ScrollUpBtn As System.Windows.Forms.Button
    Private WithEvents ScrollDownBtn As System.Windows.Forms.Button

    Private mLastEmployeeID As Integer
    Public WithEvents mOrder As PCKBO.Order
    Private mSetup As PCKBO.Setup
    Public WithEvents mCashMachine As CashMachine
    Private mExternalDatabases As New PELLANOR.SmartList(Of ExternalDatabase)(True)

    Private mCashFavouriteCommand As String
    Private mCreditFavouriteCommand As String
    Private mNewOrderFavouriteCommand As String

    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread unless its SynchronizingObject
    ''' is set, so handlers that touch controls must marshal back to the UI thread.
    ''' </summary>
    Public WithEvents InactivityTimer As System.Timers.Timer

    Private mEmployeeDtg As New PCKBO.DaysTakingGroup
    ''' <summary>
    ''' Declare Auto picks the ANSI or Unicode entry point of user32 at run time; the call returns
    ''' False when Windows refuses to bring the window forward.
    ''' </summary>
    Public Declare Auto Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean
    Private mVariables As New Dictionary(Of String, Variable)

    Private mLoyaltyInSync As Boolean

    Private CurrentSizeColor As String

    Private CusDisplay As CustomerDisplay
    Private OTS1 As Label
    Private OTS2 As Label
    Private OTS3 As Label
    Private OTS4 As Label

    Private mLastOrderLineChange As Integer = -1
    Private mCurrentPol As OrderLine

    Private mPaymentFormShown As Boolean
    Private mEmployeeRightsOverridden As Boolean = False
    Private mStateBeforeMinimize As FormWindowState

    Private mLastOrderSpecId As Integer

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field stays Nothing
    ''' until it creates and wires them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
