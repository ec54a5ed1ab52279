Imports System.Globalization
Imports System.Data

Public Class NumberUtils
	''' <summary>
	''' this function tries to convert the string into a valid double value.
	''' It tries to find out the user's decimal separator from the regional settings
	''' and interprets all kind of separator as decimal separator (if not in the thousand format),
	''' eg.: if the decimal separator defined in the regional settings is ","
	''' the string "2.5" will be evaluated as 2.5 as will "2,5"
	''' 
	''' If the value cannot be converted, an InvalidCastException is thrown
	''' </summary>
	''' <param name="p_StrValue">The String which has to be converted to a Double</param>
	''' <returns>The numeric value found in the p_strValue string</returns>
	''' <remarks></remarks>
	Public Shared Function ToDouble(ByVal p_StrValue As String) As Double

		Dim l_nRes As Double = Double.NegativeInfinity
		Dim l_Locale As CultureInfo
		Dim l_DS As System.Data.DataSet

		Dim l_DecimalSep As String = "." '. is default assumption
		Dim l_WrongDecSep As String = "," ', is default assumption

		' A new DataSet's Locale is the current culture, which gives the regional decimal
		' separator.
		l_DS = New DataSet
		l_Locale = l_DS.Locale
		Dim l_nfi As NumberFormatInfo = l_Locale.NumberFormat
		l_DecimalSep = l_nfi.NumberDecimalSeparator

		If l_DecimalSep = "," Then
			l_WrongDecSep = "."
		End If
		' When neither separator appears, ".0" is appended. Under a "," locale, "3" becomes "3.0",
		' then "3,0", then 3.
		If p_StrValue.IndexOf(l_DecimalSep) < 0 Then 'no decimal separator found
			'then it is at least an integer or double with decimal value 0
			If p_StrValue.IndexOf(l_WrongDecSep) < 0 Then
				p_StrValue += ".0"
			End If
		End If

		' Every occurrence of the other separator is replaced. Under a "," locale, "2.5" becomes
		' "2,5", which CDbl reads as 2.5 in the current culture. Text CDbl cannot read throws
		' InvalidCastException.
		l_nRes = CDbl(p_StrValue.Replace(l_WrongDecSep, l_DecimalSep))

		Return l_nRes

	End Function

End Class
