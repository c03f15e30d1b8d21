Imports System.IO

Public Class CurrencyTests

    <Fact>
    Public Sub ReadsCurrencyRatesFromTheList()
        Dim file = Path.GetTempFileName()
        ' Each line holds the code, name, unit and rate, separated by tabs. SEK is quoted per 100
        ' units.
        IO.File.WriteAllLines(file, {"EUR" & vbTab & "Euro" & vbTab & "1" & vbTab & "11.5275",
                                     "SEK" & vbTab & "Svenske kroner" & vbTab & "100" & vbTab & "98.13"})
        ' Tools.ReadCurrencies reads from the local server serving the file, so Start has to run
        ' before it. Disposing the server stops it.
        Using s As New CurrencyRates.CurrencyRateServer("http://127.0.0.1:18732/", file)
            s.Start()
            Dim rates = Tools.ReadCurrencies()
            Assert.Equal(2, rates.Count)
            Assert.Equal(11.5275D, rates("EUR").Rate)
            Assert.Equal(100, rates("SEK").Unit)
            ' ToString gives the currency's name, not its code.
            Assert.Equal("Svenske kroner", rates("SEK").ToString)
        End Using
    End Sub
End Class
