Public Class GeoUtils


	''' <summary>
	''' Parts are truncated, not rounded. For example, -12.5 gives Degrees -12, Sign "-", Minutes 30
	''' and Seconds 0.
	''' </summary>
	Public Shared Function Convert_Degree(ByVal Decimal_Deg As Double) As DegreesMinutesSeconds

		Dim dms As New DegreesMinutesSeconds

		dms.Degrees = Fix(Decimal_Deg)
		' Fix gives 0 for values between -1 and 0, so Sign is what keeps them negative.
		If Decimal_Deg < 0 Then
			dms.Sign = "-"
		End If

		' Rounded before truncating, so that a whole minute or second held as a binary fraction
		' (40' is 0.666...°) does not lose a second.
		Dim m As Double = Math.Round(Math.Abs(Decimal_Deg - dms.Degrees) * 60, 9)

		dms.Minutes = CInt(Math.Truncate(m))

		dms.Seconds = CInt(Math.Truncate(Math.Round((m - dms.Minutes) * 60, 6)))
		Return dms

	End Function

	Public Shared Function Convert_Decimal(ByVal DMS_Deg As String) As Double
		Dim dms As New DegreesMinutesSeconds(DMS_Deg)
		Return dms.DecimalValue()
	End Function

End Class
