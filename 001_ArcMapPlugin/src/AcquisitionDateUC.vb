''' <summary>
''' Lets the user pick an acquisition period on two month calendars, one for the start day and one
''' for the end day. Both date properties read only the calendar day, so a period covers whole days.
''' ResetPeriod builds a default period from the settings. The DateChanged handlers cut wide range
''' selections back to their first day. ReLoadLanguage fills the captions from the language manager.
''' </summary>
Public Class AcquisitionDateUC
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "GUI Init"


    Public Sub ReLoadLanguage()
        AcquisitionDateGroup.Text = BLanguageManager.GetInstance().GetValue("AcquisitionDateUCTitle")
        AcqDateStartDateLabel.Text = BLanguageManager.GetInstance().GetValue("AcquisitionDateUCAcqDateStartDateLabel")
        AcqDateEndDateLabel.Text = BLanguageManager.GetInstance().GetValue("AcquisitionDateUCAcqDateEndDateLabel")

    End Sub

#End Region

#Region "GUI ACCESS"

    Public Property StartDate() As DateTime
        Get
            Return New DateTime(AcqDateStartMonthCalendar.SelectionStart.Year, AcqDateStartMonthCalendar.SelectionStart.Month, AcqDateStartMonthCalendar.SelectionStart.Day, 0, 0, 0)
        End Get
        Set(ByVal Value As DateTime)
            AcqDateStartMonthCalendar.SelectionStart = Value
        End Set
    End Property

    Public Property EndDate() As DateTime
        Get
            Return New DateTime(AcqDateEndMonthCalendar.SelectionStart.Year, AcqDateEndMonthCalendar.SelectionStart.Month, AcqDateEndMonthCalendar.SelectionStart.Day, 23, 59, 59)
        End Get
        Set(ByVal Value As DateTime)
            AcqDateEndMonthCalendar.SelectionStart = Value
        End Set
    End Property

#End Region

#Region "Events"
    Public Sub ResetPeriod()
        EndDate = DateTime.Now
        ' The end is read back through the EndDate getter. With 30 configured days and the clock
        ' at 10:00 on day D, the start becomes 23:59:59 on day D minus 30, which StartDate then
        ' reports as midnight of that day.
        StartDate = EndDate.Subtract(TimeSpan.FromDays(NumberUtils.ToDouble(CStr(BSettings.GetInstance().AoiContraints.DefaultAcquisitionPeriodDays))))
    End Sub

    Private Sub AcqDateEndMonthCalendar_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles AcqDateEndMonthCalendar.DateChanged
        ' Only a range ending more than one day after its start is reset. Setting SelectionEnd
        ' raises DateChanged again, but the range is then a single day, so the handler does not
        ' repeat.
        If AcqDateEndMonthCalendar.SelectionRange.End > AcqDateEndMonthCalendar.SelectionRange.Start.AddDays(1) Then
            AcqDateEndMonthCalendar.SelectionEnd = AcqDateEndMonthCalendar.SelectionStart
        End If
    End Sub

    Private Sub AcqDateStartMonthCalendar_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles AcqDateStartMonthCalendar.DateChanged
        If AcqDateStartMonthCalendar.SelectionRange.End > AcqDateStartMonthCalendar.SelectionRange.Start.AddDays(1) Then
            AcqDateStartMonthCalendar.SelectionEnd = AcqDateStartMonthCalendar.SelectionStart
        End If
    End Sub
#End Region
End Class
