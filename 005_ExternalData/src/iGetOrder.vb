''' <summary>
''' Source of orders, selected by time window or by id.
''' </summary>
Public Interface iGetOrder

    Function GetOrder(minutesBefore As Integer, minutesAfter As Integer) As iOrder
    Function GetOrder(id As Integer) As iOrder

End Interface
