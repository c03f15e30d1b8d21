Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.9.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"  <string>Server=127.0.0.1;Database=GaldeRel;User=sa;Password=Galderel1!</string>"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"</ArrayOfString>")>  _
        Public Property Databases() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("Databases"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("Databases") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property CallUpgrade() As Boolean
            Get
                Return CType(Me("CallUpgrade"),Boolean)
            End Get
            Set
                Me("CallUpgrade") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ColumnWidthsStore() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("ColumnWidthsStore"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("ColumnWidthsStore") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DefaultValues() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("DefaultValues"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("DefaultValues") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property AdminFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("AdminFormLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("AdminFormLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property AdminFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("AdminFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("AdminFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property AdminFormMaximized() As Boolean
            Get
                Return CType(Me("AdminFormMaximized"),Boolean)
            End Get
            Set
                Me("AdminFormMaximized") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property OrderFormLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("OrderFormLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("OrderFormLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property OrderFormSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("OrderFormSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("OrderFormSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OrderFormMaximized() As Boolean
            Get
                Return CType(Me("OrderFormMaximized"),Boolean)
            End Get
            Set
                Me("OrderFormMaximized") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 8.25pt")>  _
        Public Property DefaultFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("DefaultFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("DefaultFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 6.75pt")>  _
        Public Property DefaultSmaller() As Global.System.Drawing.Font
            Get
                Return CType(Me("DefaultSmaller"),Global.System.Drawing.Font)
            End Get
            Set
                Me("DefaultSmaller") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 8.25pt, style=Bold")>  _
        Public Property GroupBoxFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("GroupBoxFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("GroupBoxFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 12pt")>  _
        Public Property LargeInputFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("LargeInputFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("LargeInputFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 12pt, style=Bold")>  _
        Public Property LargeBoldFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("LargeBoldFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("LargeBoldFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 15.75pt")>  _
        Public Property ExLargeInputFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("ExLargeInputFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("ExLargeInputFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Navy")>  _
        Public Property GroupboxColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("GroupboxColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("GroupboxColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Blue")>  _
        Public Property InfoColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("InfoColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("InfoColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")>  _
        Public Property WarningColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("WarningColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("WarningColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property TouchCustomerKeyboard() As Boolean
            Get
                Return CType(Me("TouchCustomerKeyboard"),Boolean)
            End Get
            Set
                Me("TouchCustomerKeyboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PriceCheckKeyboardVisible() As Boolean
            Get
                Return CType(Me("PriceCheckKeyboardVisible"),Boolean)
            End Get
            Set
                Me("PriceCheckKeyboardVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OrderLineInfoKeyboard() As Boolean
            Get
                Return CType(Me("OrderLineInfoKeyboard"),Boolean)
            End Get
            Set
                Me("OrderLineInfoKeyboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ItuAmountKeyboard() As Boolean
            Get
                Return CType(Me("ItuAmountKeyboard"),Boolean)
            End Get
            Set
                Me("ItuAmountKeyboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property WithdrawalKeyboard() As Boolean
            Get
                Return CType(Me("WithdrawalKeyboard"),Boolean)
            End Get
            Set
                Me("WithdrawalKeyboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SnSeriesNumPad() As Boolean
            Get
                Return CType(Me("SnSeriesNumPad"),Boolean)
            End Get
            Set
                Me("SnSeriesNumPad") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ProjectKeyboard() As Boolean
            Get
                Return CType(Me("ProjectKeyboard"),Boolean)
            End Get
            Set
                Me("ProjectKeyboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PayInvoiceKeyboard() As Boolean
            Get
                Return CType(Me("PayInvoiceKeyboard"),Boolean)
            End Get
            Set
                Me("PayInvoiceKeyboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property GiftCardKeyboard() As Boolean
            Get
                Return CType(Me("GiftCardKeyboard"),Boolean)
            End Get
            Set
                Me("GiftCardKeyboard") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DaystakingCommentKbVisible() As Boolean
            Get
                Return CType(Me("DaystakingCommentKbVisible"),Boolean)
            End Get
            Set
                Me("DaystakingCommentKbVisible") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property OrderListFormPrinter() As Integer
            Get
                Return CType(Me("OrderListFormPrinter"),Integer)
            End Get
            Set
                Me("OrderListFormPrinter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property OcrFileName() As String
            Get
                Return CType(Me("OcrFileName"),String)
            End Get
            Set
                Me("OcrFileName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property StockTranserCount() As Boolean
            Get
                Return CType(Me("StockTranserCount"),Boolean)
            End Get
            Set
                Me("StockTranserCount") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PurchaseProposalPrint() As Boolean
            Get
                Return CType(Me("PurchaseProposalPrint"),Boolean)
            End Get
            Set
                Me("PurchaseProposalPrint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PurchaseProposalMarkAsSent() As Boolean
            Get
                Return CType(Me("PurchaseProposalMarkAsSent"),Boolean)
            End Get
            Set
                Me("PurchaseProposalMarkAsSent") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PriceCheckFavourites() As Boolean
            Get
                Return CType(Me("PriceCheckFavourites"),Boolean)
            End Get
            Set
                Me("PriceCheckFavourites") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property OrdersShowLineInfo() As Boolean
            Get
                Return CType(Me("OrdersShowLineInfo"),Boolean)
            End Get
            Set
                Me("OrdersShowLineInfo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ArticleCatalogImportCheck() As Boolean
            Get
                Return CType(Me("ArticleCatalogImportCheck"),Boolean)
            End Get
            Set
                Me("ArticleCatalogImportCheck") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8092/info/")>  _
        Public ReadOnly Property PCKInfoUrl() As String
            Get
                Return CType(Me("PCKInfoUrl"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8095/soap/GetOrderService")>  _
        Public ReadOnly Property GaldeRel_no_fame_ws_GetOrderService() As String
            Get
                Return CType(Me("GaldeRel_no_fame_ws_GetOrderService"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8097/lookup/LookupCustomerInfo.asmx")>  _
        Public ReadOnly Property GaldeRel_no_galderel_lookup_LookupCustomerInfo() As String
            Get
                Return CType(Me("GaldeRel_no_galderel_lookup_LookupCustomerInfo"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8095/elma/elma.asmx")>  _
        Public ReadOnly Property GaldeRel_no_galderel_www_Elma() As String
            Get
                Return CType(Me("GaldeRel_no_galderel_www_Elma"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8095/metdata/MetDataService")>  _
        Public ReadOnly Property GaldeRel_no_met_eklima_MetDataService() As String
            Get
                Return CType(Me("GaldeRel_no_met_eklima_MetDataService"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8096/tk/Telefonkatalogen")>  _
        Public ReadOnly Property GaldeRel_no_telefonkatalogen_bedrift_Telefonkatalogen() As String
            Get
                Return CType(Me("GaldeRel_no_telefonkatalogen_bedrift_Telefonkatalogen"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8096/tk/TkbCompanyDataService")>  _
        Public ReadOnly Property GaldeRel_no_telefonkatalogen_regnskap_TkbCompanyDataService() As String
            Get
                Return CType(Me("GaldeRel_no_telefonkatalogen_regnskap_TkbCompanyDataService"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8098/brreg/BrReg")>  _
        Public ReadOnly Property GaldeRel_no_galderel_brreg_BrReg() As String
            Get
                Return CType(Me("GaldeRel_no_galderel_brreg_BrReg"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.ssb.no/eksport/tabell.csv")>  _
        Public ReadOnly Property SsbTableUrl() As String
            Get
                Return CType(Me("SsbTableUrl"),String)
            End Get
        End Property
        
    End Class
End Namespace
