''' <summary>
''' Edits an angle in three boxes, for degrees, minutes and seconds, and converts between them and
''' decimal degrees through DegreesMinutesSeconds and GeoUtils.Convert_Degree.
''' </summary>
Class DegreesMinuteSecondEditor


	Public Sub New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' Shadows Visible so that each box and label follows the editor's own visibility.
	''' </summary>
	Public Overloads Property Visible() As Boolean
		Get
			Return MyBase.Visible
		End Get
		Set(value As Boolean)
			MyBase.Visible = value
			Me.DeegreeTxtBox.Visible = Me.Visible
			Me.LabelDeegree.Visible = Me.Visible
			Me.MinuteTextBox.Visible = Me.Visible
			Me.LabelMinute.Visible = Me.Visible
			Me.SecondTextBox.Visible = Me.Visible
			Me.LabelSecond.Visible = Me.Visible

		End Set
	End Property

	Public Property ValueAsDecimalDeegree() As Double
		Get
			Dim dms As New DegreesMinutesSeconds(Me.DeegreeTxtBox.DegreeValue(), MinuteTextBox.Minute(), SecondTextBox.Seconds(), Me.DeegreeTxtBox.Sign())
			Return dms.DecimalValue()
		End Get
		Set(value As Double)
			' Seconds are truncated to whole numbers, so a read-back loses any fraction of a
			' second: 12.50125 is 12° 30' 4.5" and reads back as about 12.50111.
			Dim dms As DegreesMinutesSeconds = GeoUtils.Convert_Degree(value)
			' The degree box carries the sign of a value between -1 and 0, as "-0".
			Me.DeegreeTxtBox.Text = If(dms.Degrees = 0, dms.Sign, "") & dms.Degrees
			Me.MinuteTextBox.Text = dms.Minutes
			Me.SecondTextBox.Text = dms.Seconds
		End Set
	End Property

	Public Sub SelectAll()
		Me.DeegreeTxtBox.SelectAll()
	End Sub

	Public Sub UpdateMinMaxDegreeField(ByVal minValue As Double, ByVal maxValue As Double)
		Me.DeegreeTxtBox.MinValue = minValue
		Me.DeegreeTxtBox.MaxValue = maxValue
	End Sub

End Class
