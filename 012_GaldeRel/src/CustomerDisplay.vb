Imports PCKBO

''' <summary>
''' Kundeskjermen: et vindu på skjermen som er valgt i oppsettet (CustomerScreenNo), som viser
''' ordrens linjer og total mens kunden handler, og ellers bildene i bildekatalogen etter tur.
''' MobilePaymentForm viser betalingskoden (QR) her når skjermen er i bruk.
''' </summary>
Public Class CustomerDisplay
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both shared properties are set in Load and cleared in FormClosed, so other forms can find
    ''' the open display. Only one instance is tracked, so a second display would replace the first
    ''' in these fields.
    ''' </summary>
    Public Shared Property CustomerDisplayActive As Boolean
    Public Shared Property CurrentCustomerDisplay As CustomerDisplay

    ''' <summary>
    ''' Declared WithEvents so that PropertyChanged on the current order redraws the lines and
    ''' total.
    ''' </summary>
    Private WithEvents mOrder As Order
    Private WithEvents mTimer As New Timer
    Private mLines As New ListBox
    Private mTotal As New Label
    Private mInfo As New Label
    Private mPicture As New PictureBox
    Private mQr As New PictureBox
    ''' <summary>
    ''' Starts empty, and the timer is only enabled when files were found, so the Mod in mTimer_Tick
    ''' never divides by zero.
    ''' </summary>
    Private mImages As String() = {}
    ''' <summary>
    ''' Incremented before use, so the first tick shows index 1. With three files the ticks show 1,
    ''' 2, 0, 1 and so on, and InitialImage stays on screen until the first tick.
    ''' </summary>
    Private mImageNo As Integer
    Private mShowCurrency As Boolean

    Public Property ImageCatalog As String
    Public Property InitialImage As System.Drawing.Image
    Public Property DistributorInfo As String

    ''' <summary>
    ''' Sekunder mellom bildene.
    ''' </summary>
    Public Property Interval As Integer

    ''' <summary>
    ''' ScreenNo er 0-basert; ShowCurrency viser totalen med valutategnet (annen valuta enn norsk).
    ''' </summary>
    Public Sub New(ByVal ScreenNo As Integer, ByVal ShowCurrency As Boolean)
        mShowCurrency = ShowCurrency
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        ' A ScreenNo outside the range of attached screens throws here.
        Bounds = Screen.AllScreens(ScreenNo).Bounds
        BackColor = Color.White
        mTotal.Dock = DockStyle.Bottom
        mTotal.Height = 80
        mTotal.Font = New Font(Font.FontFamily, 36, FontStyle.Bold)
        mTotal.TextAlign = ContentAlignment.MiddleRight
        mInfo.Dock = DockStyle.Top
        mInfo.Height = 24
        mLines.Dock = DockStyle.Fill
        mLines.Font = New Font(Font.FontFamily, 18)
        mLines.BorderStyle = Windows.Forms.BorderStyle.None
        mPicture.Dock = DockStyle.Fill
        mPicture.SizeMode = PictureBoxSizeMode.Zoom
        mQr.Dock = DockStyle.Fill
        mQr.SizeMode = PictureBoxSizeMode.Zoom
        mQr.Visible = False
        ' Controls added later are docked first, so mTotal and mInfo take the bottom and top
        ' strips before the fill controls share the rest. mQr, at index 0, lies in front.
        Controls.AddRange(New Control() {mQr, mPicture, mLines, mInfo, mTotal})
    End Sub

    Public Property Order As Order
        Get
            Return mOrder
        End Get
        Set(value As Order)
            ' Assigning the WithEvents field moves the PropertyChanged handler from the old order
            ' to the new one, and the display is redrawn at once.
            mOrder = value
            ShowOrder()
        End Set
    End Property

    Private Sub CustomerDisplay_Load(sender As Object, e As EventArgs) Handles Me.Load
        mInfo.Text = DistributorInfo
        mPicture.Image = InitialImage
        ' Only files with these extensions are used. The extension is lower-cased first, so ".JPG"
        ' also matches.
        If Not String.IsNullOrEmpty(ImageCatalog) AndAlso IO.Directory.Exists(ImageCatalog) Then
            mImages = IO.Directory.GetFiles(ImageCatalog).Where(Function(f) {".jpg", ".jpeg", ".png", ".bmp", ".gif"}.Contains(IO.Path.GetExtension(f).ToLower)).ToArray
        End If
        ' Interval is in seconds and is clamped to at least 1. For example, 5 gives 5000 ms, and 0
        ' or a negative value gives 1000 ms.
        mTimer.Interval = Math.Max(1, Interval) * 1000
        mTimer.Enabled = mImages.Length > 0
        CustomerDisplayActive = True
        CurrentCustomerDisplay = Me
        ' Draws an order that was assigned before the form was loaded.
        ShowOrder()
    End Sub

    Private Sub CustomerDisplay_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        mTimer.Enabled = False
        CustomerDisplayActive = False
        CurrentCustomerDisplay = Nothing
    End Sub

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        mImageNo = (mImageNo + 1) Mod mImages.Length
        Try
            ' A file that fails to load is skipped silently and the previous picture stays.
            mPicture.Image = Image.FromFile(mImages(mImageNo))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mOrder_PropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs) Handles mOrder.PropertyChanged
        ' The order can raise PropertyChanged from another thread. BeginInvoke queues ShowOrder on
        ' the UI thread without waiting for it.
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf ShowOrder))
        Else
            ShowOrder()
        End If
    End Sub

    ''' <summary>
    ''' Linjene og totalen når ordren har linjer; ellers bildet.
    ''' </summary>
    Private Sub ShowOrder()
        ' The IsDisposed check stops a queued BeginInvoke call from touching controls after the
        ' form has closed.
        If mOrder Is Nothing OrElse mLines.IsDisposed Then Return
        mLines.Items.Clear()
        For Each ol As OrderLine In mOrder.OrderLines
            ' Each line reads count, description and amount. For example, a count of 1.5 with an
            ' amount of 30 gives "1.5 x Description  30.00" under an English culture, and a count
            ' of 2 prints as "2".
            mLines.Items.Add(ol.Count.ToString("0.###") & " x " & ol.Description & "  " & ol.Amount.ToString("n"))
        Next
        ' The "c" format adds the current culture's currency symbol, while "n" shows only the
        ' number.
        mTotal.Text = My.Resources.OrdersLocalizedStrings.DisplayTotal & " " & mOrder.Amount.ToString(If(mShowCurrency, "c", "n"))
        ' An order with no lines shows the picture instead. mQr is not touched here, so a QR code
        ' that is showing stays in front.
        mLines.Visible = mOrder.OrderLines.Count > 0
        mPicture.Visible = Not mLines.Visible
    End Sub

    Public Sub ShowQR(ByVal qr As Image)
        If InvokeRequired Then
            ' Invoke blocks until the UI thread has shown the code, so the caller continues only
            ' after the QR is visible.
            Invoke(Sub() ShowQR(qr))
        Else
            mQr.Image = qr
            mQr.Visible = True
            mQr.BringToFront()
        End If
    End Sub

    Public Sub HideQR()
        If InvokeRequired Then
            Invoke(Sub() HideQR())
        Else
            mQr.Visible = False
        End If
    End Sub
End Class
