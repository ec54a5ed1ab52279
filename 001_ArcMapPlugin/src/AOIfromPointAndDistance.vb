''' <summary>
''' Localizes the captions of a dialog and exposes its radius field as a Double, reading the parsed
''' value from DblPointRadius and writing it back as text.
''' </summary>
Public Class AOIfromPointAndDistance
    Inherits AbstractLanguageForm

#Region "ILanguageController Members"

    ''' <summary>
    ''' Each caption is looked up by key from the single BLanguageManager instance, so calling this
    ''' again after a language change refreshes the title, both labels and both buttons.
    ''' </summary>
    Public Overrides Sub ReLoadLanguage()
        'Set the title
        Me.Text = BLanguageManager.GetInstance().GetValue("AOIWindowText")
        AOIPointDistDescLabel.Text = BLanguageManager.GetInstance().GetValue("AOIPointDistDescLabel") 'Description
        RadiusLabel.Text = BLanguageManager.GetInstance().GetValue("AOIPointRadius") + ":" 'Radius
        CreateAOIBtn.Text = BLanguageManager.GetInstance().GetValue("AOICreateAOIBtnTitle") 'Create AOI button
        CancelBtn.Text = BLanguageManager.GetInstance().GetValue("CancelBtnTitle")
    End Sub

#End Region

    Public Property Radius As Double
        Get
            Return DblPointRadius.DoubleValue
        End Get
        Set(ByVal value As Double)
            ' The Double is converted implicitly to a string when it is assigned to Text.
            DblPointRadius.Text = value
        End Set
    End Property

End Class
