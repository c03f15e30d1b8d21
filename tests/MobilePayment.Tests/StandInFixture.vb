Imports System.Configuration
Imports System.Net
Imports System.Threading
Imports MobilePayment
Imports MobilePaymentApi
Imports Xunit

''' <summary>
''' Starts the MobilePaymentApi stand-in on 127.0.0.1 and points MobilePayment's URL settings
''' at it; the stored PoS ids are cleared so each run registers its tills with this server.
''' </summary>
Public Class StandInFixture
    Implements IDisposable

    Public ReadOnly Server As New MobilePaymentApiServer()

    Public Sub New()
        Server.Start()
        Dim settings = MobilePaymentSettings()
        settings("VippsUrl") = Server.Url & "vipps"
        settings("VippsShortUrl") = Server.Url & "short"
        settings("mCashUrl") = Server.Url & "mcash"
        settings("MobilePayUrl") = Server.Url & "mobilepay"
        settings("mCASH_PosId") = ""
        settings("MobilePay_PosId") = ""
    End Sub

    ''' <summary>MobilePayment's My.Settings (Friend in that assembly).</summary>
    Public Shared Function MobilePaymentSettings() As ApplicationSettingsBase
        Return CType(GetType(Vipps).Assembly.GetType("MobilePayment.My.MySettings").GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub
End Class

<CollectionDefinition("StandIn")>
Public Class StandInCollection
    Implements ICollectionFixture(Of StandInFixture)
End Class

Public Module Jobs
    ''' <summary>Starts a payment or refund and waits for the PaymentFinished it ends with.</summary>
    Public Function Finish(service As iMobilePaymentService, start As Func(Of Boolean)) As PaymentFinishedEventArgs
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Dim done As New TaskCompletionSource(Of PaymentFinishedEventArgs)
        Dim handler As EventHandler(Of PaymentFinishedEventArgs) = Sub(s, e) done.TrySetResult(e)
        AddHandler service.PaymentFinished, handler
        Try
            Assert.True(start())
            Assert.True(done.Task.Wait(TimeSpan.FromSeconds(40)), "PaymentFinished kom ikke")
        Finally
            RemoveHandler service.PaymentFinished, handler
        End Try
        Return done.Task.Result
    End Function

    ''' <summary>The customer answers on the link a service gave out ("approve" or "reject").</summary>
    Public Sub Customer(link As String, answer As String)
        Using wc As New WebClient()
            wc.UploadString(link & "/" & answer, "")
        End Using
    End Sub
End Module
