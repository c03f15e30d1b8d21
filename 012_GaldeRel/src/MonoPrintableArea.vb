Imports System.Drawing.Printing

''' <summary>
''' Under Mono er PageSettings.PrintableArea tom (0 x 0) på hver side, så utskrifter som måler siden
''' med den (varemottakets lister) fyller aldri en side og ber om nye sider i det uendelige. Knyttet
''' til et dokuments QueryPageSettings setter denne det utskrivbare området til hele arket når det
''' er tomt; under .NET er det satt fra skriveren og blir stående.
''' </summary>
Friend Module MonoPrintableArea
    Private ReadOnly mPrintableArea As Reflection.FieldInfo = GetType(PageSettings).GetField("printableArea", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    Friend Sub SetPrintableArea(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs)
        If Not e.PageSettings.PrintableArea.IsEmpty OrElse mPrintableArea Is Nothing Then Return
        Dim p = e.PageSettings.PaperSize
        mPrintableArea.SetValue(e.PageSettings, If(e.PageSettings.Landscape, New RectangleF(0, 0, p.Height, p.Width), New RectangleF(0, 0, p.Width, p.Height)))
    End Sub
End Module
