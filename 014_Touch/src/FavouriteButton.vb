''' <summary>
''' Stores a favourite's grid placement, command and label, and mirrors appearance settings onto an
''' attached Windows Forms button when one is present. Each setter writes its backing field first
''' and then pushes the value to the button, so without a button the object only holds data. Width
''' and height are counted in grid cells and turned into pixels. The constructor applies the sizes
''' without calling Favourites.CheckValidSize, while the public Width and Height setters call it and
''' throw on a False result.
''' </summary>
Public Class FavouriteButton
    Private mBtn As System.Windows.Forms.Button
    Private mGroupId As Integer
    Private mFavouriteID As Integer
    Private mPage As Integer
    Private mLine As Integer
    Private mPosition As Integer

    Private mColorCode As Integer
    Private mPicture As Image
    Private mWidth, mHeight, mMaxHeight As Integer

    Private mFontSize As Decimal

    Public Property Command As String

    Public Sub New(ByVal Btn As System.Windows.Forms.Button, ByVal GroupId As Integer, ByVal favouriteID As Integer, ByVal page As Integer, ByVal line As Integer, ByVal position As Integer, ByVal text As String, ByVal command As String, ByVal colorCode As Integer, ByVal picture As Image, ByVal Width As Integer, ByVal Height As Integer, ByVal FontSize As Decimal, Optional ByVal MaxHeight As Integer = 3)
        mBtn = Btn
        mGroupId = GroupId
        mFavouriteID = favouriteID
        mPage = page
        mLine = line
        mPosition = position
        ' This must be stored before SetHeight runs below, because SetHeight clamps to mMaxHeight.
        mMaxHeight = MaxHeight
        Me.Command = command
        Me.Text = text
        Me.ColorCode = colorCode
        Me.Picture = picture
        SetWidth(Width, False)
        SetHeight(Height, False)
        Me.FontSize = FontSize
    End Sub

    Friend ReadOnly Property GroupId As Integer
        Get
            Return mGroupId
        End Get
    End Property

    Friend ReadOnly Property FavouriteID As Integer
        Get
            Return mFavouriteID
        End Get
    End Property

    Friend ReadOnly Property Page As Integer
        Get
            Return mPage
        End Get
    End Property

    Friend ReadOnly Property Line As Integer
        Get
            Return mLine
        End Get
    End Property

    Friend ReadOnly Property Position As Integer
        Get
            Return mPosition
        End Get
    End Property

    Public Property Text As String
        Get
            Return mText
        End Get
        Set(ByVal value As String)
            mText = value
            ' Ampersands are doubled so the button shows them literally instead of treating them
            ' as mnemonic prefixes, e.g. "Fish & Chips" becomes "Fish && Chips".
            If mBtn IsNot Nothing Then mBtn.Text = mText.Replace("&", "&&")
        End Set
    End Property
    Private mText As String


    ''' <summary>
    ''' Clamps to 1..mMaxHeight, optionally validates against the current width, then sets the pixel
    ''' height at 64 per cell plus 7 per gap, e.g. 3 cells give 192 + 14 = 206.
    ''' </summary>
    Private Sub SetHeight(ByVal Value As Integer, ByVal checkmax As Boolean)
        If Value < 1 Then Value = 1
        If Value > mMaxHeight Then Value = mMaxHeight
        ' The check runs before mHeight is assigned, so a rejected value leaves both the stored
        ' height and the button unchanged.
        If checkmax AndAlso Favourites.CheckValidSize(Me, mWidth, Value) = False Then Throw New ArgumentOutOfRangeException("Height", "Overlaps other button or is outside tab")
        mHeight = Value
        If mBtn IsNot Nothing Then mBtn.Height = 64 * mHeight + (mHeight - 1) * 7
    End Sub

    ''' <summary>
    ''' Width is clamped to a fixed 1..3 cells, and gaps are 8 pixels, e.g. 2 cells give 128 + 8 =
    ''' 136.
    ''' </summary>
    Private Sub SetWidth(ByVal Value As Integer, ByVal checkmax As Boolean)
        If Value < 1 Then Value = 1
        If Value > 3 Then Value = 3
        If checkmax AndAlso Favourites.CheckValidSize(Me, Value, mHeight) = False Then Throw New ArgumentOutOfRangeException("Width", "Overlaps other button or is outside tab")
        mWidth = Value
        If mBtn IsNot Nothing Then mBtn.Width = 64 * mWidth + (mWidth - 1) * 8
    End Sub

    Public Property ColorCode As Integer
        Get
            Return mColorCode
        End Get
        Set(ByVal value As Integer)
            mColorCode = value
            If mBtn IsNot Nothing Then
                mBtn.BackColor = Favourites.GetColor(mColorCode)
                ' For code -1 the BackColor from GetColor is still assigned first, then the button
                ' is told to draw with its visual style background.
                If mColorCode = -1 Then
                    mBtn.UseVisualStyleBackColor = True
                End If
            End If
        End Set
    End Property

    Public Property Picture As Image
        Get
            Return mPicture
        End Get
        Set(ByVal value As Image)
            mPicture = value
            ' The button receives a clone of the image, and a Nothing picture passes through as
            ' Nothing via the null-conditional call.
            If mBtn IsNot Nothing Then mBtn.BackgroundImage = CType(mPicture?.Clone(), Image)
        End Set
    End Property

    Public Property Width As Integer
        Get
            Return mWidth
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range widths are clamped silently, but a size that fails the Favourites check
            ' throws.
            SetWidth(value, True)
        End Set
    End Property

    Public Property Height As Integer
        Get
            Return mHeight
        End Get
        Set(ByVal value As Integer)
            ' Unlike the constructor path, too large a height throws here instead of being
            ' clamped, though values below 1 are still raised to 1.
            If value > mMaxHeight Then Throw New ArgumentOutOfRangeException("Height", "Cannot set height greater than " & mMaxHeight)
            SetHeight(value, True)
        End Set
    End Property

    Public Property FontSize As Decimal
        Get
            Return mFontSize
        End Get
        Set(ByVal value As Decimal)
            mFontSize = value
            If mBtn IsNot Nothing Then
                ' The size is compared as Single against the default font; a match reuses the
                ' default Font object, and otherwise a new font of the same family is built.
                If CSng(mFontSize) <> My.Settings.DefaultFont.Size Then
                    mBtn.Font = New System.Drawing.Font(My.Settings.DefaultFont.FontFamily, CSng(FontSize))
                Else
                    mBtn.Font = My.Settings.DefaultFont
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the stored page changes; the button itself is not touched.
    ''' </summary>
    Public Sub SetPage(ByVal page As Integer)
        mPage = page
    End Sub


End Class
