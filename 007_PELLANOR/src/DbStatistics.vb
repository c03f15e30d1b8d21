''' <summary>
''' Keeps one shared round-trip figure: seven times the given ticks when they are positive, and 5000
''' otherwise. GetThreshold scales an accepted time against that figure.
''' </summary>
Public Class DbStatistics

	Private Shared mRoundTrip As Long

	Shared Sub New()
		DbStatistics.InitStatistics(0)
	End Sub

	Public Shared Sub InitStatistics(ticks As Long)
		If ticks > 0 Then
			mRoundTrip = ticks * 7
		Else
			mRoundTrip = 5000
		End If
	End Sub


	Public Shared Function GetThreshold(ByVal item As Type, ByVal acceptedTime As Long) As Integer
		' With the default 5000 and acceptedTime 100, this gives 100*10000/5000 = 200.
		Return CInt((acceptedTime * 10000) / mRoundTrip)
	End Function

End Class
