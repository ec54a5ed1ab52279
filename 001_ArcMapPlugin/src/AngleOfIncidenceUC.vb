''' <summary>
''' A user control that builds a list of incidence-angle ranges from language entries and pairs the
''' chosen range with a text box holding its maximum angle. ReLoadLanguage fills the combo box and
''' sets m_isLoaded, which the selection handler waits for. Reading SelectedAngleOfIncidence copies
''' the chosen range, applies any typed maximum, and looks up the matching range id. Setting it
''' resolves a missing id the same way, then selects by that id as a list position.
''' </summary>
Public Class AngleOfIncidenceUC
    ''' <summary>
    ''' Stays False until the first ReLoadLanguage finishes, so selection events raised before then
    ''' leave the text box alone.
    ''' </summary>
    Dim m_isLoaded As Boolean = False


    Public Sub ReLoadLanguage()
        AngleOfincidenceGroup.Text = BLanguageManager.GetInstance.GetValue("AngleOfIncidenceUCTitle")
        ToLabel.Text = BLanguageManager.GetInstance.GetValue("AngleOfIncidenceUCDateToLabel")
        AngleOfIncidenceComboBox.Items.Clear()

        '************************************************************************************************************************************
        '********* ATTENTION: the order of the angle should be from the lowest to highest, because the combo box content will follow this order 


        Dim isLoadedItems As Boolean = False
        Dim i As Integer = 0
        ' Reads Item0Label, Item1Label and so on, stopping at the first index with no entry, which
        ' GetValue signals by returning the key itself. The indexes must therefore be contiguous:
        ' entries 0 to 3 give four items.
        While Not isLoadedItems
            Dim tmp As String = "AngleOfIncidenceUCComboBoxItem" & i & "Label"
            Dim value As String = BLanguageManager.GetInstance.GetValue(tmp) 'if tmp  equal value, it means that no translation or entry exists
            If value.Equals(tmp) Then
                isLoadedItems = True
            Else
                Dim fromAngle As Double = 0.0
                Dim toAngle As Double = 0.0
                ' A missing ToDegree entry gives 0.0, and fromAngle is always 0.0 here, so that
                ' item becomes the 0-to-0 range that enables typing.
                If "AngleOfIncidenceUCComboBoxItem" & i & "ToDegree" = BLanguageManager.GetInstance.GetValue("AngleOfIncidenceUCComboBoxItem" & i & "ToDegree") Then
                    toAngle = 0.0
                Else
                    toAngle = NumberUtils.ToDouble(BLanguageManager.GetInstance.GetValue("AngleOfIncidenceUCComboBoxItem" & i & "ToDegree"))
                End If
                ' The loop index becomes the id, so each id equals the item's position in the
                ' combo box.
                Dim incidence As IBIncidenceAngle = New UIncidenceAngle(i, fromAngle, toAngle)
                AngleOfIncidenceComboBox.Items.Add(incidence)
            End If
            i = i + 1
        End While

        m_isLoaded = True

    End Sub

    Private Function retrieveFromValue(ByVal minAngle As Double, ByVal maxAngle As Double) As BIncidenceAngle
        Dim found As Boolean = False
        Dim i As Integer = 0
        ' Finds the first item whose bounds both exactly equal the arguments.
        While Not found And i < AngleOfIncidenceComboBox.Items.Count
            Dim incident As BIncidenceAngle = AngleOfIncidenceComboBox.Items(i)
            If incident.FromDegree = minAngle AndAlso incident.ToDegree = maxAngle Then
                found = True
            End If
            i = i + 1
        End While

        If found Then
            Return AngleOfIncidenceComboBox.Items(i - 1)
        Else
            ' With no match, the last item is returned, so an unlisted typed maximum takes the
            ' last range's id.
            Return AngleOfIncidenceComboBox.Items(AngleOfIncidenceComboBox.Items.Count - 1)
        End If
    End Function


    Public Property SelectedAngleOfIncidence() As IBIncidenceAngle
        Get
            ' A copy, so that the typed maximum leaves the list's entry as it is.
            Dim incidence As BIncidenceAngle = New UIncidenceAngle(CType(AngleOfIncidenceComboBox.SelectedItem, BIncidenceAngle))
            If AngleOfIncidenceToTextBox.Text.Length > 0 Then
                incidence.ToDegree = NumberUtils.ToDouble(AngleOfIncidenceToTextBox.Text)
            End If
            ' The id is matched on the possibly edited maximum, not on the selected item.
            incidence.IncidenceAngleId = retrieveFromValue(incidence.FromDegree, incidence.ToDegree).IncidenceAngleId


            Return incidence
        End Get
        Set(ByVal value As IBIncidenceAngle)
            Dim incidence As IBIncidenceAngle = value
            If incidence.IncidenceAngleId = -1 Then
                incidence.IncidenceAngleId = retrieveFromValue(incidence.FromDegree, incidence.ToDegree).IncidenceAngleId
            End If
            ' Selecting by id relies on ids equalling positions, as ReLoadLanguage assigns them.
            AngleOfIncidenceComboBox.SelectedIndex = incidence.IncidenceAngleId
            If AngleOfIncidenceComboBox.Items.Contains(incidence) Then AngleOfIncidenceComboBox.SelectedItem = incidence
            ' Set after selecting, because the selection handler overwrites the text with the
            ' item's own maximum.
            AngleOfIncidenceToTextBox.Text = incidence.ToDegree
        End Set
    End Property

    Public Function MaxAngleOfIncidence() As Double
        Return NumberUtils.ToDouble(AngleOfIncidenceToTextBox.Text)
    End Function

    Private Sub AngleOfIncidenceComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AngleOfIncidenceComboBox.SelectedIndexChanged
        If m_isLoaded Then
            Dim incidence As IBIncidenceAngle = AngleOfIncidenceComboBox.SelectedItem
            ' Only the 0-to-0 range lets the user type a maximum.
            If incidence.FromDegree = 0.0 AndAlso incidence.ToDegree = 0.0 Then
                Me.AngleOfIncidenceToTextBox.Enabled = True
            Else
                Me.AngleOfIncidenceToTextBox.Enabled = False
            End If
            AngleOfIncidenceToTextBox.Text = incidence.ToDegree
        End If

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
