''' <summary>
''' Den delte dialogen mot integrert betalingsterminal (Navigation.SharedItuForm). Her står
''' bare typen; egenskapene og betalingsarbeidet mot terminalene kommer med betalingsdelen.
''' </summary>
Public Class ITUForm
    Inherits Form
End Class
