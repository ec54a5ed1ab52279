Public Class ParserUtils


	''' <summary>
	''' Interprets a String as a Boolean, including TRUE and FALSE
	''' </summary>
	''' <param name="str"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function ParseBoolean(ByVal str As String) As Boolean
		If (str Is Nothing) Then
			' Nothing as a Boolean is False, so a missing string reads as False.
			Return Nothing
		End If
		If (str.ToUpper.Equals("TRUE")) Then
			Return True
		End If
		' CBool also accepts "False" and numeric text, with non-zero being True. Any other text
		' throws InvalidCastException.
		Return CBool(str)
	End Function
End Class
