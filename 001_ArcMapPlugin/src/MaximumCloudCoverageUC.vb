''' <summary>
''' Shows a cloud coverage choice and converts the combo box's percent strings to fractions and
''' back.
''' </summary>
Public Class MaximumCloudCoverageUC

    Public Sub ReLoadLanguage()
        MaximumCloudCovGroup.Text = BLanguageManager.GetInstance().GetValue("MaximumCloudCoverageUCTitle")
    End Sub

    Public Property CloudCoverageValue() As Double
        Get
            ' For example, the item "30" reads as 0.3, and setting 0.3 selects "30".
            Return CInt(MaxCloudCovCB.SelectedItem) / 100.0
        End Get
        Set(ByVal value As Double)
            MaxCloudCovCB.SelectedItem = CStr(CInt(value * 100))
        End Set
    End Property
End Class
