' Stand-in for the bank's currency rate list (DNB's kursliste_over_NOK.xml) that PELLANOR.Tools.ReadCurrencies
' loads from the address in the setting PELLANOR_CurrencyRatesUrl. Serves, on 127.0.0.1, the rates kept in a
' tab-separated file (ISO code, name, unit, transfer buy rate in NOK; one currency a line), read again on each
' request, as XML in the list's form: <currency><rate><code/><description/><unit/><transfer><buy/></transfer></rate></currency>.
Imports System.IO
Imports System.Net
Imports System.Text

Public Class CurrencyRateServer
    Implements IDisposable

    Private ReadOnly mListener As New HttpListener
    Private ReadOnly mRatesFile As String

    ''' <summary>Prefix like http://127.0.0.1:18732/.</summary>
    Public Sub New(prefix As String, ratesFile As String)
        mRatesFile = ratesFile
        mListener.Prefixes.Add(prefix)
    End Sub

    Public Sub Start()
        mListener.Start()
        Dim t As New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Listen()
        Do While mListener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = mListener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Try
                Dim bytes = Encoding.UTF8.GetBytes(BuildList().ToString(SaveOptions.DisableFormatting))
                ctx.Response.ContentType = "text/xml; charset=utf-8"
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            Catch ex As Exception
                Console.Error.WriteLine("CurrencyRates: " & ex.Message)
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.Close()
        Loop
    End Sub

    Private Function BuildList() As XElement
        Dim list As New XElement("currency")
        For Each line In File.ReadAllLines(mRatesFile)
            Dim f = line.Split(ControlChars.Tab)
            If f.Length < 4 OrElse line.TrimStart.StartsWith("#") Then Continue For
            list.Add(New XElement("rate",
                New XElement("code", f(0).Trim),
                New XElement("description", f(1).Trim),
                New XElement("unit", f(2).Trim),
                New XElement("transfer", New XElement("buy", f(3).Trim))))
        Next
        Return list
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mListener.IsListening Then mListener.Stop()
        mListener.Close()
    End Sub
End Class
