<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainFormNew
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainFormNew))
    Me.ImageSet1 = New UIComponents.ImageSet()
    Me.XpPanelGroup1 = New UIComponents.XPPanelGroup()
    Me.XpPanel11 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel1 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel73 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel76 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel74 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel10 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel2 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel46 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel47 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel48 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel9 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel3 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel60 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel77 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel50 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel42 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel36 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel40 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel41 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel8 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel4 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel68 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel37 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel38 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel39 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel7 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel5 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel43 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel71 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel53 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel49 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel45 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel35 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel32 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel33 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel34 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel6 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel6 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel59 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel29 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel72 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel27 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel28 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel5 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel7 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel70 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel30 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel31 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel4 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel8 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel58 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel79 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel66 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel62 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel57 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel26 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel25 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel24 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel23 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel22 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel3 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel9 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel78 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel75 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel61 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel55 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel54 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel21 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel20 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel19 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel18 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel65 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel52 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel17 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel16 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel15 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel14 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel2 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel10 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel69 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel67 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel56 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel13 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel12 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel11 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel10 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel9 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel44 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel8 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
    Me.XpPanel1 = New UIComponents.XPPanel(52)
    Me.ItemLayoutPanel11 = New UIComponents.ItemLayoutPanel()
    Me.LinkLabel51 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
    Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
    Me.TabControl1 = New MdiTabControl.TabControl()
    Me.ComboBox1 = New System.Windows.Forms.ComboBox()
    CType(Me.XpPanelGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XpPanelGroup1.SuspendLayout()
    Me.XpPanel11.SuspendLayout()
    CType(Me.ItemLayoutPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel1.SuspendLayout()
    Me.XpPanel10.SuspendLayout()
    CType(Me.ItemLayoutPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel2.SuspendLayout()
    Me.XpPanel9.SuspendLayout()
    CType(Me.ItemLayoutPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel3.SuspendLayout()
    Me.XpPanel8.SuspendLayout()
    CType(Me.ItemLayoutPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel4.SuspendLayout()
    Me.XpPanel7.SuspendLayout()
    CType(Me.ItemLayoutPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel5.SuspendLayout()
    Me.XpPanel6.SuspendLayout()
    CType(Me.ItemLayoutPanel6, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel6.SuspendLayout()
    Me.XpPanel5.SuspendLayout()
    CType(Me.ItemLayoutPanel7, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel7.SuspendLayout()
    Me.XpPanel4.SuspendLayout()
    CType(Me.ItemLayoutPanel8, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel8.SuspendLayout()
    Me.XpPanel3.SuspendLayout()
    CType(Me.ItemLayoutPanel9, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel9.SuspendLayout()
    Me.XpPanel2.SuspendLayout()
    CType(Me.ItemLayoutPanel10, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel10.SuspendLayout()
    Me.XpPanel1.SuspendLayout()
    CType(Me.ItemLayoutPanel11, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ItemLayoutPanel11.SuspendLayout()
    Me.SuspendLayout()
    '
    'ImageSet1
    '
    Me.ImageSet1.Images.AddRange(New System.Drawing.Image() {My.Resources.Resources.CashRegister48, My.Resources.Resources.shoping_cart48, My.Resources.Resources.Column_Chart_48, My.Resources.Resources.Forklift_48, My.Resources.Resources.Cabinet_48, My.Resources.Resources.TractorUnitBlack_48, My.Resources.Resources.Goods_48, My.Resources.Resources.Blocks_48, My.Resources.Resources.Settings_48, My.Resources.Resources.pen_paper_icon, My.Resources.Resources.customers_icon})
    Me.ImageSet1.Size = New System.Drawing.Size(48, 48)
    Me.ImageSet1.TransparentColor = System.Drawing.Color.Empty
    '
    'XpPanelGroup1
    '
    resources.ApplyResources(Me.XpPanelGroup1, "XpPanelGroup1")
    Me.XpPanelGroup1.BackColor = System.Drawing.Color.Transparent
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel11)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel10)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel9)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel8)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel7)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel6)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel5)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel4)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel3)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel2)
    Me.XpPanelGroup1.Controls.Add(Me.XpPanel1)
    Me.XpPanelGroup1.Name = "XpPanelGroup1"
    Me.XpPanelGroup1.PanelGradient = CType(resources.GetObject("XpPanelGroup1.PanelGradient"), UIComponents.GradientColor)
    '
    'XpPanel11
    '
    resources.ApplyResources(Me.XpPanel11, "XpPanel11")
    Me.XpPanel11.AnimationRate = 20
    Me.XpPanel11.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel11.Caption = My.Resources.MainFormNewLocalizedStrings.Webshop
    Me.XpPanel11.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel11.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel11.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel11.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel11.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel11.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel11.Controls.Add(Me.ItemLayoutPanel1)
    Me.XpPanel11.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel11.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel11.ImageItems.Disabled = 1
    Me.XpPanel11.ImageItems.Highlight = 1
    Me.XpPanel11.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel11.ImageItems.Normal = 1
    Me.XpPanel11.ImageItems.Pressed = 1
    Me.XpPanel11.Name = "XpPanel11"
    Me.XpPanel11.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel11.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel11.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel11.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel11.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel11.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel11.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel1
    '
    resources.ApplyResources(Me.ItemLayoutPanel1, "ItemLayoutPanel1")
    Me.ItemLayoutPanel1.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel1.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel1.Controls.Add(Me.LinkLabel73)
    Me.ItemLayoutPanel1.Controls.Add(Me.LinkLabel76)
    Me.ItemLayoutPanel1.Controls.Add(Me.LinkLabel74)
    Me.ItemLayoutPanel1.Name = "ItemLayoutPanel1"
    Me.ItemLayoutPanel1.PanelGradient = CType(resources.GetObject("ItemLayoutPanel1.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel73
    '
    resources.ApplyResources(Me.LinkLabel73, "LinkLabel73")
    Me.LinkLabel73.Image = My.Resources.Resources.Line
    Me.LinkLabel73.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel73.Name = "LinkLabel73"
    Me.LinkLabel73.TabStop = True
    Me.LinkLabel73.Tag = "WebshopQueueForm"
    '
    'LinkLabel76
    '
    resources.ApplyResources(Me.LinkLabel76, "LinkLabel76")
    Me.LinkLabel76.Image = My.Resources.Resources.Line
    Me.LinkLabel76.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel76.Name = "LinkLabel76"
    Me.LinkLabel76.TabStop = True
    Me.LinkLabel76.Tag = "WebshopDeliveredOrdersForm"
    '
    'LinkLabel74
    '
    resources.ApplyResources(Me.LinkLabel74, "LinkLabel74")
    Me.LinkLabel74.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel74.Name = "LinkLabel74"
    Me.LinkLabel74.TabStop = True
    Me.LinkLabel74.Tag = "WebshopOrdersForm"
    '
    'XpPanel10
    '
    resources.ApplyResources(Me.XpPanel10, "XpPanel10")
    Me.XpPanel10.AnimationRate = 20
    Me.XpPanel10.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel10.Caption = My.Resources.MainFormNewLocalizedStrings.Settlements
    Me.XpPanel10.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel10.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel10.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel10.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel10.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel10.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel10.Controls.Add(Me.ItemLayoutPanel2)
    Me.XpPanel10.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel10.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel10.ImageItems.Disabled = 0
    Me.XpPanel10.ImageItems.Highlight = 0
    Me.XpPanel10.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel10.ImageItems.Normal = 0
    Me.XpPanel10.ImageItems.Pressed = 0
    Me.XpPanel10.Name = "XpPanel10"
    Me.XpPanel10.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel10.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel10.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel10.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel10.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel10.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel10.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel2
    '
    resources.ApplyResources(Me.ItemLayoutPanel2, "ItemLayoutPanel2")
    Me.ItemLayoutPanel2.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel2.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel2.Controls.Add(Me.LinkLabel46)
    Me.ItemLayoutPanel2.Controls.Add(Me.LinkLabel47)
    Me.ItemLayoutPanel2.Controls.Add(Me.LinkLabel48)
    Me.ItemLayoutPanel2.Name = "ItemLayoutPanel2"
    Me.ItemLayoutPanel2.PanelGradient = CType(resources.GetObject("ItemLayoutPanel2.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel46
    '
    resources.ApplyResources(Me.LinkLabel46, "LinkLabel46")
    Me.LinkLabel46.Image = My.Resources.Resources.Line
    Me.LinkLabel46.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel46.Name = "LinkLabel46"
    Me.LinkLabel46.TabStop = True
    Me.LinkLabel46.Tag = "CashDepositListForm"
    '
    'LinkLabel47
    '
    resources.ApplyResources(Me.LinkLabel47, "LinkLabel47")
    Me.LinkLabel47.Image = My.Resources.Resources.Line
    Me.LinkLabel47.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel47.Name = "LinkLabel47"
    Me.LinkLabel47.TabStop = True
    Me.LinkLabel47.Tag = "CashDepositForm"
    '
    'LinkLabel48
    '
    resources.ApplyResources(Me.LinkLabel48, "LinkLabel48")
    Me.LinkLabel48.Image = My.Resources.Resources.Line
    Me.LinkLabel48.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel48.Name = "LinkLabel48"
    Me.LinkLabel48.TabStop = True
    Me.LinkLabel48.Tag = "DaysTakingsForm"
    '
    'XpPanel9
    '
    resources.ApplyResources(Me.XpPanel9, "XpPanel9")
    Me.XpPanel9.AnimationRate = 20
    Me.XpPanel9.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel9.Caption = My.Resources.MainFormNewLocalizedStrings.Orders
    Me.XpPanel9.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel9.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel9.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel9.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel9.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel9.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel9.Controls.Add(Me.ItemLayoutPanel3)
    Me.XpPanel9.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel9.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel9.ImageItems.Disabled = 9
    Me.XpPanel9.ImageItems.Highlight = 9
    Me.XpPanel9.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel9.ImageItems.Normal = 9
    Me.XpPanel9.ImageItems.Pressed = 9
    Me.XpPanel9.Name = "XpPanel9"
    Me.XpPanel9.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel9.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel9.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel9.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel9.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel9.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel9.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel3
    '
    resources.ApplyResources(Me.ItemLayoutPanel3, "ItemLayoutPanel3")
    Me.ItemLayoutPanel3.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel3.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel3.Controls.Add(Me.LinkLabel60)
    Me.ItemLayoutPanel3.Controls.Add(Me.LinkLabel77)
    Me.ItemLayoutPanel3.Controls.Add(Me.LinkLabel50)
    Me.ItemLayoutPanel3.Controls.Add(Me.LinkLabel42)
    Me.ItemLayoutPanel3.Controls.Add(Me.LinkLabel36)
    Me.ItemLayoutPanel3.Controls.Add(Me.LinkLabel40)
    Me.ItemLayoutPanel3.Controls.Add(Me.LinkLabel41)
    Me.ItemLayoutPanel3.Name = "ItemLayoutPanel3"
    Me.ItemLayoutPanel3.PanelGradient = CType(resources.GetObject("ItemLayoutPanel3.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel60
    '
    resources.ApplyResources(Me.LinkLabel60, "LinkLabel60")
    Me.LinkLabel60.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel60.Name = "LinkLabel60"
    Me.LinkLabel60.TabStop = True
    Me.LinkLabel60.Tag = "OrderListForm"
    '
    'LinkLabel77
    '
    resources.ApplyResources(Me.LinkLabel77, "LinkLabel77")
    Me.LinkLabel77.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel77.Name = "LinkLabel77"
    Me.LinkLabel77.TabStop = True
    Me.LinkLabel77.Tag = "HandheldOrdersForm"
    '
    'LinkLabel50
    '
    resources.ApplyResources(Me.LinkLabel50, "LinkLabel50")
    Me.LinkLabel50.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel50.Name = "LinkLabel50"
    Me.LinkLabel50.TabStop = True
    Me.LinkLabel50.Tag = "OrderTemplatesForm"
    '
    'LinkLabel42
    '
    resources.ApplyResources(Me.LinkLabel42, "LinkLabel42")
    Me.LinkLabel42.Image = My.Resources.Resources.Line
    Me.LinkLabel42.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel42.Name = "LinkLabel42"
    Me.LinkLabel42.TabStop = True
    Me.LinkLabel42.Tag = "CreditOrdersForm"
    '
    'LinkLabel36
    '
    resources.ApplyResources(Me.LinkLabel36, "LinkLabel36")
    Me.LinkLabel36.Image = My.Resources.Resources.Line
    Me.LinkLabel36.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel36.Name = "LinkLabel36"
    Me.LinkLabel36.TabStop = True
    Me.LinkLabel36.Tag = "StoredCashOrders"
    '
    'LinkLabel40
    '
    resources.ApplyResources(Me.LinkLabel40, "LinkLabel40")
    Me.LinkLabel40.Image = My.Resources.Resources.Line
    Me.LinkLabel40.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel40.Name = "LinkLabel40"
    Me.LinkLabel40.TabStop = True
    Me.LinkLabel40.Tag = "InvoicesForm"
    '
    'LinkLabel41
    '
    resources.ApplyResources(Me.LinkLabel41, "LinkLabel41")
    Me.LinkLabel41.Image = My.Resources.Resources.Line
    Me.LinkLabel41.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel41.Name = "LinkLabel41"
    Me.LinkLabel41.TabStop = True
    Me.LinkLabel41.Tag = "PrintInvoiceForm"
    '
    'XpPanel8
    '
    resources.ApplyResources(Me.XpPanel8, "XpPanel8")
    Me.XpPanel8.AnimationRate = 20
    Me.XpPanel8.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel8.Caption = My.Resources.MainFormNewLocalizedStrings.StockControl
    Me.XpPanel8.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel8.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel8.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel8.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel8.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel8.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel8.Controls.Add(Me.ItemLayoutPanel4)
    Me.XpPanel8.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel8.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel8.ImageItems.Disabled = 3
    Me.XpPanel8.ImageItems.Highlight = 3
    Me.XpPanel8.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel8.ImageItems.Normal = 3
    Me.XpPanel8.ImageItems.Pressed = 3
    Me.XpPanel8.Name = "XpPanel8"
    Me.XpPanel8.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel8.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel8.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel8.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel8.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel8.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel8.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel4
    '
    resources.ApplyResources(Me.ItemLayoutPanel4, "ItemLayoutPanel4")
    Me.ItemLayoutPanel4.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel4.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel4.Controls.Add(Me.LinkLabel3)
    Me.ItemLayoutPanel4.Controls.Add(Me.LinkLabel68)
    Me.ItemLayoutPanel4.Controls.Add(Me.LinkLabel37)
    Me.ItemLayoutPanel4.Controls.Add(Me.LinkLabel38)
    Me.ItemLayoutPanel4.Controls.Add(Me.LinkLabel39)
    Me.ItemLayoutPanel4.Name = "ItemLayoutPanel4"
    Me.ItemLayoutPanel4.PanelGradient = CType(resources.GetObject("ItemLayoutPanel4.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel3
    '
    resources.ApplyResources(Me.LinkLabel3, "LinkLabel3")
    Me.LinkLabel3.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel3.Name = "LinkLabel3"
    Me.LinkLabel3.TabStop = True
    Me.LinkLabel3.Tag = "StockTransferForm"
    '
    'LinkLabel68
    '
    resources.ApplyResources(Me.LinkLabel68, "LinkLabel68")
    Me.LinkLabel68.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel68.Name = "LinkLabel68"
    Me.LinkLabel68.TabStop = True
    Me.LinkLabel68.Tag = "PurchaseOrderProposalsForm"
    '
    'LinkLabel37
    '
    resources.ApplyResources(Me.LinkLabel37, "LinkLabel37")
    Me.LinkLabel37.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel37.Name = "LinkLabel37"
    Me.LinkLabel37.TabStop = True
    Me.LinkLabel37.Tag = "StockOrderForm"
    '
    'LinkLabel38
    '
    resources.ApplyResources(Me.LinkLabel38, "LinkLabel38")
    Me.LinkLabel38.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel38.Name = "LinkLabel38"
    Me.LinkLabel38.TabStop = True
    Me.LinkLabel38.Tag = "RecieveOrderForm"
    '
    'LinkLabel39
    '
    resources.ApplyResources(Me.LinkLabel39, "LinkLabel39")
    Me.LinkLabel39.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel39.Name = "LinkLabel39"
    Me.LinkLabel39.TabStop = True
    Me.LinkLabel39.Tag = "PurchaseOrderForm"
    '
    'XpPanel7
    '
    resources.ApplyResources(Me.XpPanel7, "XpPanel7")
    Me.XpPanel7.AnimationRate = 20
    Me.XpPanel7.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel7.Caption = My.Resources.MainFormNewLocalizedStrings.Statistics
    Me.XpPanel7.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel7.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel7.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel7.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel7.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel7.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel7.Controls.Add(Me.ItemLayoutPanel5)
    Me.XpPanel7.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel7.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel7.ImageItems.Disabled = 2
    Me.XpPanel7.ImageItems.Highlight = 2
    Me.XpPanel7.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel7.ImageItems.Normal = 2
    Me.XpPanel7.ImageItems.Pressed = 2
    Me.XpPanel7.Name = "XpPanel7"
    Me.XpPanel7.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel7.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel7.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel7.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel7.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel7.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel7.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel5
    '
    resources.ApplyResources(Me.ItemLayoutPanel5, "ItemLayoutPanel5")
    Me.ItemLayoutPanel5.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel5.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel43)
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel71)
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel53)
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel49)
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel45)
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel35)
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel32)
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel33)
    Me.ItemLayoutPanel5.Controls.Add(Me.LinkLabel34)
    Me.ItemLayoutPanel5.Name = "ItemLayoutPanel5"
    Me.ItemLayoutPanel5.PanelGradient = CType(resources.GetObject("ItemLayoutPanel5.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel43
    '
    resources.ApplyResources(Me.LinkLabel43, "LinkLabel43")
    Me.LinkLabel43.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel43.Name = "LinkLabel43"
    Me.LinkLabel43.TabStop = True
    Me.LinkLabel43.Tag = "ArticleAnalysisForm"
    '
    'LinkLabel71
    '
    resources.ApplyResources(Me.LinkLabel71, "LinkLabel71")
    Me.LinkLabel71.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel71.Name = "LinkLabel71"
    Me.LinkLabel71.TabStop = True
    Me.LinkLabel71.Tag = "PurchaseStatisticsForm"
    '
    'LinkLabel53
    '
    resources.ApplyResources(Me.LinkLabel53, "LinkLabel53")
    Me.LinkLabel53.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel53.Name = "LinkLabel53"
    Me.LinkLabel53.TabStop = True
    Me.LinkLabel53.Tag = "StockStatisticsForm"
    '
    'LinkLabel49
    '
    resources.ApplyResources(Me.LinkLabel49, "LinkLabel49")
    Me.LinkLabel49.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel49.Name = "LinkLabel49"
    Me.LinkLabel49.TabStop = True
    Me.LinkLabel49.Tag = "ProjectStatisticsForm"
    '
    'LinkLabel45
    '
    resources.ApplyResources(Me.LinkLabel45, "LinkLabel45")
    Me.LinkLabel45.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel45.Name = "LinkLabel45"
    Me.LinkLabel45.TabStop = True
    Me.LinkLabel45.Tag = "EmployeeStatisticsForm"
    '
    'LinkLabel35
    '
    resources.ApplyResources(Me.LinkLabel35, "LinkLabel35")
    Me.LinkLabel35.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel35.Name = "LinkLabel35"
    Me.LinkLabel35.TabStop = True
    Me.LinkLabel35.Tag = "SerialNumberStatisticsForm"
    '
    'LinkLabel32
    '
    resources.ApplyResources(Me.LinkLabel32, "LinkLabel32")
    Me.LinkLabel32.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel32.Name = "LinkLabel32"
    Me.LinkLabel32.TabStop = True
    Me.LinkLabel32.Tag = "ArticleStatisticsForm"
    '
    'LinkLabel33
    '
    resources.ApplyResources(Me.LinkLabel33, "LinkLabel33")
    Me.LinkLabel33.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel33.Name = "LinkLabel33"
    Me.LinkLabel33.TabStop = True
    Me.LinkLabel33.Tag = "CustomerStatisticsForm"
    '
    'LinkLabel34
    '
    resources.ApplyResources(Me.LinkLabel34, "LinkLabel34")
    Me.LinkLabel34.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel34.Name = "LinkLabel34"
    Me.LinkLabel34.TabStop = True
    Me.LinkLabel34.Tag = "StatisticsForm"
    '
    'XpPanel6
    '
    resources.ApplyResources(Me.XpPanel6, "XpPanel6")
    Me.XpPanel6.AnimationRate = 20
    Me.XpPanel6.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel6.Caption = My.Resources.MainFormNewLocalizedStrings.Journals
    Me.XpPanel6.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel6.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel6.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel6.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel6.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel6.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel6.Controls.Add(Me.ItemLayoutPanel6)
    Me.XpPanel6.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel6.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel6.ImageItems.Disabled = 4
    Me.XpPanel6.ImageItems.Highlight = 4
    Me.XpPanel6.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel6.ImageItems.Normal = 4
    Me.XpPanel6.ImageItems.Pressed = 4
    Me.XpPanel6.Name = "XpPanel6"
    Me.XpPanel6.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel6.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel6.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel6.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel6.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel6.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel6.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel6
    '
    resources.ApplyResources(Me.ItemLayoutPanel6, "ItemLayoutPanel6")
    Me.ItemLayoutPanel6.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel6.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel6.Controls.Add(Me.LinkLabel59)
    Me.ItemLayoutPanel6.Controls.Add(Me.LinkLabel29)
    Me.ItemLayoutPanel6.Controls.Add(Me.LinkLabel72)
    Me.ItemLayoutPanel6.Controls.Add(Me.LinkLabel27)
    Me.ItemLayoutPanel6.Controls.Add(Me.LinkLabel28)
    Me.ItemLayoutPanel6.Name = "ItemLayoutPanel6"
    Me.ItemLayoutPanel6.PanelGradient = CType(resources.GetObject("ItemLayoutPanel6.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel59
    '
    resources.ApplyResources(Me.LinkLabel59, "LinkLabel59")
    Me.LinkLabel59.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel59.Name = "LinkLabel59"
    Me.LinkLabel59.TabStop = True
    Me.LinkLabel59.Tag = "DaystakingsApprovalForm"
    '
    'LinkLabel29
    '
    resources.ApplyResources(Me.LinkLabel29, "LinkLabel29")
    Me.LinkLabel29.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel29.Name = "LinkLabel29"
    Me.LinkLabel29.TabStop = True
    Me.LinkLabel29.Tag = "CopyJournalForm"
    '
    'LinkLabel72
    '
    resources.ApplyResources(Me.LinkLabel72, "LinkLabel72")
    Me.LinkLabel72.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel72.Name = "LinkLabel72"
    Me.LinkLabel72.TabStop = True
    Me.LinkLabel72.Tag = "WebJournalForm"
    '
    'LinkLabel27
    '
    resources.ApplyResources(Me.LinkLabel27, "LinkLabel27")
    Me.LinkLabel27.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel27.Name = "LinkLabel27"
    Me.LinkLabel27.TabStop = True
    Me.LinkLabel27.Tag = "InvoiceJournalForm"
    '
    'LinkLabel28
    '
    resources.ApplyResources(Me.LinkLabel28, "LinkLabel28")
    Me.LinkLabel28.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel28.Name = "LinkLabel28"
    Me.LinkLabel28.TabStop = True
    Me.LinkLabel28.Tag = "CashJournalForm"
    '
    'XpPanel5
    '
    resources.ApplyResources(Me.XpPanel5, "XpPanel5")
    Me.XpPanel5.AnimationRate = 20
    Me.XpPanel5.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel5.Caption = My.Resources.MainFormNewLocalizedStrings.Suppliers
    Me.XpPanel5.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel5.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel5.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel5.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel5.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel5.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel5.Controls.Add(Me.ItemLayoutPanel7)
    Me.XpPanel5.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel5.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel5.ImageItems.Disabled = 5
    Me.XpPanel5.ImageItems.Highlight = 5
    Me.XpPanel5.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel5.ImageItems.Normal = 5
    Me.XpPanel5.ImageItems.Pressed = 5
    Me.XpPanel5.Name = "XpPanel5"
    Me.XpPanel5.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel5.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel5.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel5.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel5.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel5.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel5.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel7
    '
    resources.ApplyResources(Me.ItemLayoutPanel7, "ItemLayoutPanel7")
    Me.ItemLayoutPanel7.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel7.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel7.Controls.Add(Me.LinkLabel70)
    Me.ItemLayoutPanel7.Controls.Add(Me.LinkLabel30)
    Me.ItemLayoutPanel7.Controls.Add(Me.LinkLabel31)
    Me.ItemLayoutPanel7.Name = "ItemLayoutPanel7"
    Me.ItemLayoutPanel7.PanelGradient = CType(resources.GetObject("ItemLayoutPanel7.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel70
    '
    resources.ApplyResources(Me.LinkLabel70, "LinkLabel70")
    Me.LinkLabel70.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel70.Name = "LinkLabel70"
    Me.LinkLabel70.TabStop = True
    Me.LinkLabel70.Tag = "SupplierEDIForm"
    '
    'LinkLabel30
    '
    resources.ApplyResources(Me.LinkLabel30, "LinkLabel30")
    Me.LinkLabel30.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel30.Name = "LinkLabel30"
    Me.LinkLabel30.TabStop = True
    Me.LinkLabel30.Tag = "SuppliersForm"
    '
    'LinkLabel31
    '
    resources.ApplyResources(Me.LinkLabel31, "LinkLabel31")
    Me.LinkLabel31.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel31.Name = "LinkLabel31"
    Me.LinkLabel31.TabStop = True
    Me.LinkLabel31.Tag = "SupplierForm"
    '
    'XpPanel4
    '
    resources.ApplyResources(Me.XpPanel4, "XpPanel4")
    Me.XpPanel4.AnimationRate = 20
    Me.XpPanel4.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel4.Caption = My.Resources.MainFormNewLocalizedStrings.Customers
    Me.XpPanel4.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel4.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel4.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel4.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel4.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel4.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel4.Controls.Add(Me.ItemLayoutPanel8)
    Me.XpPanel4.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel4.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel4.ImageItems.Disabled = 10
    Me.XpPanel4.ImageItems.Highlight = 10
    Me.XpPanel4.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel4.ImageItems.Normal = 10
    Me.XpPanel4.ImageItems.Pressed = 10
    Me.XpPanel4.Name = "XpPanel4"
    Me.XpPanel4.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel4.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel4.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel4.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel4.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel4.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel4.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel8
    '
    resources.ApplyResources(Me.ItemLayoutPanel8, "ItemLayoutPanel8")
    Me.ItemLayoutPanel8.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel8.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel58)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel79)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel66)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel62)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel57)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel26)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel25)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel24)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel23)
    Me.ItemLayoutPanel8.Controls.Add(Me.LinkLabel22)
    Me.ItemLayoutPanel8.Name = "ItemLayoutPanel8"
    Me.ItemLayoutPanel8.PanelGradient = CType(resources.GetObject("ItemLayoutPanel8.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel58
    '
    resources.ApplyResources(Me.LinkLabel58, "LinkLabel58")
    Me.LinkLabel58.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel58.Name = "LinkLabel58"
    Me.LinkLabel58.TabStop = True
    Me.LinkLabel58.Tag = "GdprForm"
    '
    'LinkLabel79
    '
    resources.ApplyResources(Me.LinkLabel79, "LinkLabel79")
    Me.LinkLabel79.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel79.Name = "LinkLabel79"
    Me.LinkLabel79.TabStop = True
    Me.LinkLabel79.Tag = "PrintRemindersForm"
    '
    'LinkLabel66
    '
    resources.ApplyResources(Me.LinkLabel66, "LinkLabel66")
    Me.LinkLabel66.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel66.Name = "LinkLabel66"
    Me.LinkLabel66.TabStop = True
    Me.LinkLabel66.Tag = "VatRulesForm"
    '
    'LinkLabel62
    '
    resources.ApplyResources(Me.LinkLabel62, "LinkLabel62")
    Me.LinkLabel62.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel62.Name = "LinkLabel62"
    Me.LinkLabel62.TabStop = True
    Me.LinkLabel62.Tag = "CreditNotesForm"
    '
    'LinkLabel57
    '
    resources.ApplyResources(Me.LinkLabel57, "LinkLabel57")
    Me.LinkLabel57.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel57.Name = "LinkLabel57"
    Me.LinkLabel57.TabStop = True
    Me.LinkLabel57.Tag = "GiftCardsForm"
    '
    'LinkLabel26
    '
    resources.ApplyResources(Me.LinkLabel26, "LinkLabel26")
    Me.LinkLabel26.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel26.Name = "LinkLabel26"
    Me.LinkLabel26.TabStop = True
    Me.LinkLabel26.Tag = "CustomerGroupsForm"
    '
    'LinkLabel25
    '
    resources.ApplyResources(Me.LinkLabel25, "LinkLabel25")
    Me.LinkLabel25.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel25.Name = "LinkLabel25"
    Me.LinkLabel25.TabStop = True
    Me.LinkLabel25.Tag = "PaymentTermForm"
    '
    'LinkLabel24
    '
    resources.ApplyResources(Me.LinkLabel24, "LinkLabel24")
    Me.LinkLabel24.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel24.Name = "LinkLabel24"
    Me.LinkLabel24.TabStop = True
    Me.LinkLabel24.Tag = "CustomerDiscountForm"
    '
    'LinkLabel23
    '
    resources.ApplyResources(Me.LinkLabel23, "LinkLabel23")
    Me.LinkLabel23.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel23.Name = "LinkLabel23"
    Me.LinkLabel23.TabStop = True
    Me.LinkLabel23.Tag = "CustomersForm"
    '
    'LinkLabel22
    '
    resources.ApplyResources(Me.LinkLabel22, "LinkLabel22")
    Me.LinkLabel22.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel22.Name = "LinkLabel22"
    Me.LinkLabel22.TabStop = True
    Me.LinkLabel22.Tag = "CustomerForm"
    '
    'XpPanel3
    '
    resources.ApplyResources(Me.XpPanel3, "XpPanel3")
    Me.XpPanel3.AnimationRate = 20
    Me.XpPanel3.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel3.Caption = My.Resources.MainFormNewLocalizedStrings.Products
    Me.XpPanel3.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel3.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel3.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel3.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel3.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel3.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel3.Controls.Add(Me.ItemLayoutPanel9)
    Me.XpPanel3.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel3.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel3.ImageItems.Disabled = 6
    Me.XpPanel3.ImageItems.Highlight = 6
    Me.XpPanel3.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel3.ImageItems.Normal = 6
    Me.XpPanel3.ImageItems.Pressed = 6
    Me.XpPanel3.Name = "XpPanel3"
    Me.XpPanel3.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel3.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel3.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel3.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel3.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel3.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel3.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel9
    '
    resources.ApplyResources(Me.ItemLayoutPanel9, "ItemLayoutPanel9")
    Me.ItemLayoutPanel9.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel9.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel78)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel75)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel61)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel55)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel54)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel21)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel20)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel19)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel18)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel65)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel52)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel17)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel16)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel15)
    Me.ItemLayoutPanel9.Controls.Add(Me.LinkLabel14)
    Me.ItemLayoutPanel9.Name = "ItemLayoutPanel9"
    Me.ItemLayoutPanel9.PanelGradient = CType(resources.GetObject("ItemLayoutPanel9.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel78
    '
    resources.ApplyResources(Me.LinkLabel78, "LinkLabel78")
    Me.LinkLabel78.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel78.Name = "LinkLabel78"
    Me.LinkLabel78.TabStop = True
    Me.LinkLabel78.Tag = "ArticleCategoriesForm"
    '
    'LinkLabel75
    '
    resources.ApplyResources(Me.LinkLabel75, "LinkLabel75")
    Me.LinkLabel75.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel75.Name = "LinkLabel75"
    Me.LinkLabel75.TabStop = True
    Me.LinkLabel75.Tag = "WebArticleGroupsForm"
    '
    'LinkLabel61
    '
    resources.ApplyResources(Me.LinkLabel61, "LinkLabel61")
    Me.LinkLabel61.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel61.Name = "LinkLabel61"
    Me.LinkLabel61.TabStop = True
    Me.LinkLabel61.Tag = "ImportArticleDefinitionsForm"
    '
    'LinkLabel55
    '
    resources.ApplyResources(Me.LinkLabel55, "LinkLabel55")
    Me.LinkLabel55.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel55.Name = "LinkLabel55"
    Me.LinkLabel55.TabStop = True
    Me.LinkLabel55.Tag = "ProductlinesForm"
    '
    'LinkLabel54
    '
    resources.ApplyResources(Me.LinkLabel54, "LinkLabel54")
    Me.LinkLabel54.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel54.Name = "LinkLabel54"
    Me.LinkLabel54.TabStop = True
    Me.LinkLabel54.Tag = "ManufacturersForm"
    '
    'LinkLabel21
    '
    resources.ApplyResources(Me.LinkLabel21, "LinkLabel21")
    Me.LinkLabel21.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel21.Name = "LinkLabel21"
    Me.LinkLabel21.TabStop = True
    Me.LinkLabel21.Tag = "OrderLineRulesForm"
    '
    'LinkLabel20
    '
    resources.ApplyResources(Me.LinkLabel20, "LinkLabel20")
    Me.LinkLabel20.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel20.Name = "LinkLabel20"
    Me.LinkLabel20.TabStop = True
    Me.LinkLabel20.Tag = "ComponentsForm"
    '
    'LinkLabel19
    '
    resources.ApplyResources(Me.LinkLabel19, "LinkLabel19")
    Me.LinkLabel19.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel19.Name = "LinkLabel19"
    Me.LinkLabel19.TabStop = True
    Me.LinkLabel19.Tag = "StockForm"
    '
    'LinkLabel18
    '
    resources.ApplyResources(Me.LinkLabel18, "LinkLabel18")
    Me.LinkLabel18.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel18.Name = "LinkLabel18"
    Me.LinkLabel18.TabStop = True
    Me.LinkLabel18.Tag = "PostingGroupForm"
    '
    'LinkLabel65
    '
    resources.ApplyResources(Me.LinkLabel65, "LinkLabel65")
    Me.LinkLabel65.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel65.Name = "LinkLabel65"
    Me.LinkLabel65.TabStop = True
    Me.LinkLabel65.Tag = "UnitsForm"
    '
    'LinkLabel52
    '
    resources.ApplyResources(Me.LinkLabel52, "LinkLabel52")
    Me.LinkLabel52.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel52.Name = "LinkLabel52"
    Me.LinkLabel52.TabStop = True
    Me.LinkLabel52.Tag = "ArticleGroup3Form"
    '
    'LinkLabel17
    '
    resources.ApplyResources(Me.LinkLabel17, "LinkLabel17")
    Me.LinkLabel17.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel17.Name = "LinkLabel17"
    Me.LinkLabel17.TabStop = True
    Me.LinkLabel17.Tag = "ArticleGroup2Form"
    '
    'LinkLabel16
    '
    resources.ApplyResources(Me.LinkLabel16, "LinkLabel16")
    Me.LinkLabel16.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel16.Name = "LinkLabel16"
    Me.LinkLabel16.TabStop = True
    Me.LinkLabel16.Tag = "MainGroupForm"
    '
    'LinkLabel15
    '
    resources.ApplyResources(Me.LinkLabel15, "LinkLabel15")
    Me.LinkLabel15.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel15.Name = "LinkLabel15"
    Me.LinkLabel15.TabStop = True
    Me.LinkLabel15.Tag = "ArticlesForm"
    '
    'LinkLabel14
    '
    resources.ApplyResources(Me.LinkLabel14, "LinkLabel14")
    Me.LinkLabel14.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel14.Name = "LinkLabel14"
    Me.LinkLabel14.TabStop = True
    Me.LinkLabel14.Tag = "ArticleForm2"
    '
    'XpPanel2
    '
    resources.ApplyResources(Me.XpPanel2, "XpPanel2")
    Me.XpPanel2.AnimationRate = 20
    Me.XpPanel2.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel2.Caption = My.Resources.MainFormNewLocalizedStrings.BasicRegisters
    Me.XpPanel2.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel2.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel2.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel2.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel2.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel2.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel2.Controls.Add(Me.ItemLayoutPanel10)
    Me.XpPanel2.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel2.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel2.ImageItems.Disabled = 7
    Me.XpPanel2.ImageItems.Highlight = 7
    Me.XpPanel2.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel2.ImageItems.Normal = 7
    Me.XpPanel2.ImageItems.Pressed = 7
    Me.XpPanel2.Name = "XpPanel2"
    Me.XpPanel2.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel2.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel2.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel2.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel2.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel2.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel2.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel10
    '
    resources.ApplyResources(Me.ItemLayoutPanel10, "ItemLayoutPanel10")
    Me.ItemLayoutPanel10.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel10.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel69)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel67)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel56)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel13)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel12)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel11)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel10)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel9)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel44)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel8)
    Me.ItemLayoutPanel10.Controls.Add(Me.LinkLabel7)
    Me.ItemLayoutPanel10.Name = "ItemLayoutPanel10"
    Me.ItemLayoutPanel10.PanelGradient = CType(resources.GetObject("ItemLayoutPanel10.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel69
    '
    resources.ApplyResources(Me.LinkLabel69, "LinkLabel69")
    Me.LinkLabel69.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel69.Name = "LinkLabel69"
    Me.LinkLabel69.TabStop = True
    Me.LinkLabel69.Tag = "ShippingMethodsForm"
    '
    'LinkLabel67
    '
    resources.ApplyResources(Me.LinkLabel67, "LinkLabel67")
    Me.LinkLabel67.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel67.Name = "LinkLabel67"
    Me.LinkLabel67.TabStop = True
    Me.LinkLabel67.Tag = "CountriesForm"
    '
    'LinkLabel56
    '
    resources.ApplyResources(Me.LinkLabel56, "LinkLabel56")
    Me.LinkLabel56.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel56.Name = "LinkLabel56"
    Me.LinkLabel56.TabStop = True
    Me.LinkLabel56.Tag = "AcObjectsForm"
    '
    'LinkLabel13
    '
    resources.ApplyResources(Me.LinkLabel13, "LinkLabel13")
    Me.LinkLabel13.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel13.Name = "LinkLabel13"
    Me.LinkLabel13.TabStop = True
    Me.LinkLabel13.Tag = "ColorForm"
    '
    'LinkLabel12
    '
    resources.ApplyResources(Me.LinkLabel12, "LinkLabel12")
    Me.LinkLabel12.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel12.Name = "LinkLabel12"
    Me.LinkLabel12.TabStop = True
    Me.LinkLabel12.Tag = "SizeForm"
    '
    'LinkLabel11
    '
    resources.ApplyResources(Me.LinkLabel11, "LinkLabel11")
    Me.LinkLabel11.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel11.Name = "LinkLabel11"
    Me.LinkLabel11.TabStop = True
    Me.LinkLabel11.Tag = "LocationForm"
    '
    'LinkLabel10
    '
    resources.ApplyResources(Me.LinkLabel10, "LinkLabel10")
    Me.LinkLabel10.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel10.Name = "LinkLabel10"
    Me.LinkLabel10.TabStop = True
    Me.LinkLabel10.Tag = "FavouritesForm"
    '
    'LinkLabel9
    '
    resources.ApplyResources(Me.LinkLabel9, "LinkLabel9")
    Me.LinkLabel9.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel9.Name = "LinkLabel9"
    Me.LinkLabel9.TabStop = True
    Me.LinkLabel9.Tag = "EmployeeForm"
    '
    'LinkLabel44
    '
    resources.ApplyResources(Me.LinkLabel44, "LinkLabel44")
    Me.LinkLabel44.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel44.Name = "LinkLabel44"
    Me.LinkLabel44.TabStop = True
    Me.LinkLabel44.Tag = "ProjectsForm"
    '
    'LinkLabel8
    '
    resources.ApplyResources(Me.LinkLabel8, "LinkLabel8")
    Me.LinkLabel8.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel8.Name = "LinkLabel8"
    Me.LinkLabel8.TabStop = True
    Me.LinkLabel8.Tag = "ProjectForm"
    '
    'LinkLabel7
    '
    resources.ApplyResources(Me.LinkLabel7, "LinkLabel7")
    Me.LinkLabel7.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel7.Name = "LinkLabel7"
    Me.LinkLabel7.TabStop = True
    Me.LinkLabel7.Tag = "DepartmentForm"
    '
    'XpPanel1
    '
    resources.ApplyResources(Me.XpPanel1, "XpPanel1")
    Me.XpPanel1.AnimationRate = 20
    Me.XpPanel1.BackColor = System.Drawing.Color.Transparent
    Me.XpPanel1.Caption = My.Resources.MainFormNewLocalizedStrings.Setup
    Me.XpPanel1.CaptionCornerType = UIComponents.CornerType.AllRounded
    Me.XpPanel1.CaptionGradient.End = System.Drawing.Color.DarkGray
    Me.XpPanel1.CaptionGradient.Start = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.XpPanel1.CaptionGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel1.CaptionUnderline = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.XpPanel1.CollapsedGlyphs.ImageSet = Nothing
    Me.XpPanel1.Controls.Add(Me.ItemLayoutPanel11)
    Me.XpPanel1.ForeColor = System.Drawing.SystemColors.WindowText
    Me.XpPanel1.HorzAlignment = System.Drawing.StringAlignment.Near
    Me.XpPanel1.ImageItems.Disabled = 8
    Me.XpPanel1.ImageItems.Highlight = 8
    Me.XpPanel1.ImageItems.ImageSet = Me.ImageSet1
    Me.XpPanel1.ImageItems.Normal = 8
    Me.XpPanel1.ImageItems.Pressed = 8
    Me.XpPanel1.Name = "XpPanel1"
    Me.XpPanel1.PanelGradient.End = System.Drawing.Color.LightGray
    Me.XpPanel1.PanelGradient.Start = System.Drawing.Color.White
    Me.XpPanel1.PanelGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
    Me.XpPanel1.PanelState = UIComponents.XPPanelState.Collapsed
    Me.XpPanel1.TextColors.Foreground = System.Drawing.Color.Black
    Me.XpPanel1.TextHighlightColors.Foreground = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(210, Byte), Integer))
    Me.XpPanel1.VertAlignment = System.Drawing.StringAlignment.Center
    '
    'ItemLayoutPanel11
    '
    resources.ApplyResources(Me.ItemLayoutPanel11, "ItemLayoutPanel11")
    Me.ItemLayoutPanel11.BackColor = System.Drawing.Color.Transparent
    Me.ItemLayoutPanel11.BackgroundStyle = UIComponents.BackgroundStyle.Alpha
    Me.ItemLayoutPanel11.Controls.Add(Me.LinkLabel51)
    Me.ItemLayoutPanel11.Controls.Add(Me.LinkLabel6)
    Me.ItemLayoutPanel11.Controls.Add(Me.LinkLabel5)
    Me.ItemLayoutPanel11.Controls.Add(Me.LinkLabel4)
    Me.ItemLayoutPanel11.Controls.Add(Me.LinkLabel2)
    Me.ItemLayoutPanel11.Controls.Add(Me.LinkLabel1)
    Me.ItemLayoutPanel11.Name = "ItemLayoutPanel11"
    Me.ItemLayoutPanel11.PanelGradient = CType(resources.GetObject("ItemLayoutPanel11.PanelGradient"), UIComponents.GradientColor)
    '
    'LinkLabel51
    '
    resources.ApplyResources(Me.LinkLabel51, "LinkLabel51")
    Me.LinkLabel51.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel51.Name = "LinkLabel51"
    Me.LinkLabel51.TabStop = True
    Me.LinkLabel51.Tag = "CurrenciesForm"
    '
    'LinkLabel6
    '
    resources.ApplyResources(Me.LinkLabel6, "LinkLabel6")
    Me.LinkLabel6.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel6.Name = "LinkLabel6"
    Me.LinkLabel6.TabStop = True
    Me.LinkLabel6.Tag = "SetupClientForm"
    '
    'LinkLabel5
    '
    resources.ApplyResources(Me.LinkLabel5, "LinkLabel5")
    Me.LinkLabel5.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel5.Name = "LinkLabel5"
    Me.LinkLabel5.TabStop = True
    Me.LinkLabel5.Tag = "HqSetup"
    '
    'LinkLabel4
    '
    resources.ApplyResources(Me.LinkLabel4, "LinkLabel4")
    Me.LinkLabel4.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel4.Name = "LinkLabel4"
    Me.LinkLabel4.TabStop = True
    Me.LinkLabel4.Tag = "SetupPrintingForm"
    '
    'LinkLabel2
    '
    resources.ApplyResources(Me.LinkLabel2, "LinkLabel2")
    Me.LinkLabel2.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel2.Name = "LinkLabel2"
    Me.LinkLabel2.TabStop = True
    Me.LinkLabel2.Tag = "VatForm"
    '
    'LinkLabel1
    '
    resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
    Me.LinkLabel1.LinkColor = System.Drawing.Color.Black
    Me.LinkLabel1.Name = "LinkLabel1"
    Me.LinkLabel1.TabStop = True
    Me.LinkLabel1.Tag = "SetupForm"
    '
    'TabControl1
    '
    resources.ApplyResources(Me.TabControl1, "TabControl1")
    Me.TabControl1.CloseButtonVisible = True
    Me.TabControl1.MenuRenderer = Nothing
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.TabCloseButtonImage = Nothing
    Me.TabControl1.TabCloseButtonImageDisabled = Nothing
    Me.TabControl1.TabCloseButtonImageHot = Nothing
    '
    'ComboBox1
    '
    Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox1.FormattingEnabled = True
    resources.ApplyResources(Me.ComboBox1, "ComboBox1")
    Me.ComboBox1.Name = "ComboBox1"
    '
    'MainFormNew
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    resources.ApplyResources(Me, "$this")
    Me.Controls.Add(Me.ComboBox1)
    Me.Controls.Add(Me.TabControl1)
    Me.Controls.Add(Me.XpPanelGroup1)
    Me.Name = "MainFormNew"
    CType(Me.XpPanelGroup1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XpPanelGroup1.ResumeLayout(False)
    Me.XpPanel11.ResumeLayout(False)
    CType(Me.ItemLayoutPanel1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel1.ResumeLayout(False)
    Me.ItemLayoutPanel1.PerformLayout()
    Me.XpPanel10.ResumeLayout(False)
    CType(Me.ItemLayoutPanel2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel2.ResumeLayout(False)
    Me.ItemLayoutPanel2.PerformLayout()
    Me.XpPanel9.ResumeLayout(False)
    CType(Me.ItemLayoutPanel3, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel3.ResumeLayout(False)
    Me.ItemLayoutPanel3.PerformLayout()
    Me.XpPanel8.ResumeLayout(False)
    CType(Me.ItemLayoutPanel4, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel4.ResumeLayout(False)
    Me.ItemLayoutPanel4.PerformLayout()
    Me.XpPanel7.ResumeLayout(False)
    CType(Me.ItemLayoutPanel5, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel5.ResumeLayout(False)
    Me.ItemLayoutPanel5.PerformLayout()
    Me.XpPanel6.ResumeLayout(False)
    CType(Me.ItemLayoutPanel6, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel6.ResumeLayout(False)
    Me.ItemLayoutPanel6.PerformLayout()
    Me.XpPanel5.ResumeLayout(False)
    CType(Me.ItemLayoutPanel7, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel7.ResumeLayout(False)
    Me.ItemLayoutPanel7.PerformLayout()
    Me.XpPanel4.ResumeLayout(False)
    CType(Me.ItemLayoutPanel8, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel8.ResumeLayout(False)
    Me.ItemLayoutPanel8.PerformLayout()
    Me.XpPanel3.ResumeLayout(False)
    CType(Me.ItemLayoutPanel9, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel9.ResumeLayout(False)
    Me.ItemLayoutPanel9.PerformLayout()
    Me.XpPanel2.ResumeLayout(False)
    CType(Me.ItemLayoutPanel10, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel10.ResumeLayout(False)
    Me.ItemLayoutPanel10.PerformLayout()
    Me.XpPanel1.ResumeLayout(False)
    CType(Me.ItemLayoutPanel11, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ItemLayoutPanel11.ResumeLayout(False)
    Me.ItemLayoutPanel11.PerformLayout()
    Me.ResumeLayout(False)

End Sub
  Friend WithEvents ImageSet1 As UIComponents.ImageSet
  Friend WithEvents XpPanelGroup1 As UIComponents.XPPanelGroup
  Friend WithEvents XpPanel1 As UIComponents.XPPanel
  Friend WithEvents XpPanel2 As UIComponents.XPPanel
  Friend WithEvents XpPanel4 As UIComponents.XPPanel
  Friend WithEvents XpPanel3 As UIComponents.XPPanel
  Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel5 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel6 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel7 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel8 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel9 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel10 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel11 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel12 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel13 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel14 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel16 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel15 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel17 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel18 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel19 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel20 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel21 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel22 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel23 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel24 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel25 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel26 As System.Windows.Forms.LinkLabel
  Friend WithEvents XpPanel5 As UIComponents.XPPanel
  Friend WithEvents LinkLabel30 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel31 As System.Windows.Forms.LinkLabel
  Friend WithEvents XpPanel6 As UIComponents.XPPanel
  Friend WithEvents LinkLabel27 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel28 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel29 As System.Windows.Forms.LinkLabel
  Friend WithEvents XpPanel7 As UIComponents.XPPanel
  Friend WithEvents LinkLabel32 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel33 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel34 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel35 As System.Windows.Forms.LinkLabel
  Friend WithEvents XpPanel8 As UIComponents.XPPanel
  Friend WithEvents LinkLabel37 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel38 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel39 As System.Windows.Forms.LinkLabel
  Friend WithEvents XpPanel9 As UIComponents.XPPanel
  Friend WithEvents LinkLabel36 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel40 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel41 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel42 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel46 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel47 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel48 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel44 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel45 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel49 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel50 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel51 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel52 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel53 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel55 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel54 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel56 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel57 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel61 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel62 As System.Windows.Forms.LinkLabel
  Friend WithEvents TabControl1 As MdiTabControl.TabControl
  Friend WithEvents LinkLabel65 As System.Windows.Forms.LinkLabel
  Friend WithEvents XpPanel10 As UIComponents.XPPanel
  Friend WithEvents LinkLabel66 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel67 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel68 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel69 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel70 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel71 As System.Windows.Forms.LinkLabel
  Friend WithEvents XpPanel11 As UIComponents.XPPanel
  Friend WithEvents LinkLabel73 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel74 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel72 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel75 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel76 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel77 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel78 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel79 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
  Friend WithEvents ItemLayoutPanel1 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel2 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel3 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel4 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel5 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel6 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel7 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel8 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel9 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel10 As UIComponents.ItemLayoutPanel
  Friend WithEvents ItemLayoutPanel11 As UIComponents.ItemLayoutPanel
  Friend WithEvents LinkLabel43 As System.Windows.Forms.LinkLabel
  Friend WithEvents LinkLabel58 As LinkLabel
  Friend WithEvents ComboBox1 As ComboBox
  Friend WithEvents LinkLabel59 As LinkLabel
  Friend WithEvents LinkLabel60 As LinkLabel
End Class
