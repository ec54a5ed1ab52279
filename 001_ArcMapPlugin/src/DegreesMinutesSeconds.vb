''' <summary>
''' Holds an angle as degrees, whole minutes, whole seconds and a separate sign text. It is built
''' from numbers or parsed from text, and converts to decimal degrees or to signed, N/S or E/W text.
''' The sign text carries a minus that a zero degree part cannot hold.
''' </summary>
Public Class DegreesMinutesSeconds

	Private m_degrees As Double
	Private m_minutes As Double
	Private m_seconds As Double
	Private m_sign As String


	Public Sub New()
	End Sub

	Public Sub New(ByVal dms As String)

		Dim dms1 As String = dms.Replace(" ", "")

		Dim Len_ As Integer = InStr(1, dms1, "°")
		Dim Len_2 As Integer = InStr(1, dms1, "'")

		If dms.Contains("-") Then
			m_sign = "-"
		Else
			m_sign = ""
		End If

		' Val reads each part up to its first non-numeric character, so for "12° 30' 15"" the
		' parts "12", "30'" and "15"" give 12, 30 and 15; a minus on the degrees stays in Degrees.
		Degrees = Val(Left(dms1, Len_ - 1))
		Minutes = CInt(Val(Mid(dms1, Len_ + 1, Len_2 - Len_)))
		Seconds = CInt(Val(Mid(dms1, Len_2 + 1)))

	End Sub

	Public Sub New(ByVal degrees_ As Double, ByVal minutes_ As Integer, ByVal seconds_ As Integer, Optional ByVal sign_ As String = "")
		Degrees = degrees_
		Minutes = minutes_
		Seconds = seconds_
		Sign = sign_
	End Sub


	Public Property Degrees() As Double
		Get
			Return m_degrees
		End Get
		Set(value As Double)
			m_degrees = value
		End Set
	End Property

	Public Property Minutes() As Integer
		Get
			Return CInt(m_minutes)
		End Get
		Set(value As Integer)
			m_minutes = value
		End Set
	End Property

	Public Property Seconds() As Integer
		Get
			Return CInt(m_seconds)
		End Get
		Set(value As Integer)
			m_seconds = value
		End Set
	End Property

	Public Property Sign() As String
		Get
			Return m_sign
		End Get
		Set(value As String)
			m_sign = value
		End Set
	End Property

	Public Function DecimalValue() As Double
		' Any minus, in Degrees or in Sign, subtracts minutes and seconds: -12° 30' gives -12.5,
		' and 0° with sign "-" and 30' gives -0.5.
		If (Degrees >= 0) And Sign = "" Then
			Return (Degrees + (CDbl(Minutes) / 60) + (CDbl(Seconds) / 3600))
		Else
			Return (Degrees - (CDbl(Minutes) / 60) - (CDbl(Seconds) / 3600))
		End If
	End Function

	Public Overrides Function ToString() As String

		' Comparing Degrees with Nothing tests against 0, so Sign is written only for a zero
		' degree part, e.g. " -0° 30' 0"".
		If (Not Degrees = Nothing) Then
			Return " " & Degrees & "° " & Minutes & "' " & Seconds & """"
		Else
			Return " " & Sign & Degrees & "° " & Minutes & "' " & Seconds & """"
		End If

	End Function

	Public Function ToStringAsLatitude() As String

		Dim tmp As String = "N"

		If (Degrees < 0) Or Sign = "-" Then
			tmp = "S"
		End If
		Return tmp & " " & Math.Abs(Degrees).ToString & "° " & Int(Minutes) & "' " & Seconds & """"
	End Function

	Public Function ToStringAsLongitude() As String

		Dim tmp As String = "E"

		If (Degrees < 0) Or Sign = "-" Then
			tmp = "W"
		End If
		Return tmp & " " & Math.Abs(Degrees).ToString & "° " & Int(Minutes) & "' " & Seconds & """"

	End Function

End Class
