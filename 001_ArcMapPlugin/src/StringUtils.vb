Imports Microsoft.VisualBasic

Public Class StringUtils
	''' <summary>
	''' Counts the occurrences of a character in a string
	''' </summary>
	''' <param name="Text"></param>
	''' <param name="cSearch"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function countChar(ByVal Text As String, ByVal cSearch As Char) As Integer
		Dim nCnt As Integer = 0

		' Mid counts from 1 and compares one character at a time. An empty or Nothing Text gives
		' 0, since Len returns 0 for both.
		For i As Integer = 1 To Len(Text)
			If Mid(Text, i, 1) = cSearch Then
				nCnt = nCnt + 1
			End If
		Next
		Return nCnt
	End Function
End Class
