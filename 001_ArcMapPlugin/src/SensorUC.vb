''' <summary>
''' Lets the user pick a sensor color and a resolution range, and exposes both as properties that
''' translate between control state and values. Color maps a parent node and its two child check
''' boxes to "PANCHROMATIC", "MULTISPECTRAL" or "", and its setter writes the children back. The
''' resolution bounds sit on the two thumbs of a six-tick double track bar. Two private converters
''' map tick indices to metres and back.
''' </summary>
Public Class SensorUC

    Public Property Color() As String
        Get
            Dim pan = False
            Dim ms = False
            ' Donne la couleur choisie (Panchromatic, Multispectral ou les 2)
            If SensorColorTreeView.Nodes(0).Checked Then
                pan = True
                ms = True
            Else
                pan = SensorColorTreeView.Nodes(0).Nodes(0).Checked
                ms = SensorColorTreeView.Nodes(0).Nodes(1).Checked

            End If

            ' Exactly one selected child gives a single color. Both and neither fall through to
            ' "", so they read back the same way.
            If pan And Not ms Then
                Return "PANCHROMATIC"
            ElseIf Not pan And ms Then
                Return "MULTISPECTRAL"
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            ' Both children are cleared first, so each case starts from a blank state and no
            ' earlier check survives.
            SelectPanchromatic(False)
            SelectMultispectral(False)
            ' The parent box, which the getter reads as both, is cleared. Any other value, including
            ' "", checks both children.
            SensorColorTreeView.Nodes(0).Checked = False
            Select Case value
                Case "PANCHROMATIC"
                    SelectPanchromatic(True)
                Case "MULTISPECTRAL"
                    SelectMultispectral(True)
                Case Else
                    SelectPanchromatic(True)
                    SelectMultispectral(True)

            End Select
        End Set
    End Property

    Private Sub SelectPanchromatic(ByVal isSelected_ As Boolean)
        SensorColorTreeView.Nodes(0).Nodes(0).Checked = isSelected_
    End Sub

    Private Sub SelectMultispectral(ByVal isSelected_ As Boolean)
        SensorColorTreeView.Nodes(0).Nodes(1).Checked = isSelected_
    End Sub

    ' Donne ou définit la résolution min (valeurs entre 0.5 et 20 m)
    Public Property ResolutionMin() As Double
        Get
            Return convertTickToResolution(ResolutionDblTrackBar.ValueLeft)
        End Get
        Set(ByVal value As Double)
            Dim valueTemp As Double = convertResolutionToTickIndex(value)
            ' A value outside the six known resolutions, such as 3, gives -1. The left thumb then
            ' falls back to tick 0, which reads as 0.5 m.
            If valueTemp = -1 Then
                ResolutionDblTrackBar.ValueLeft = 0
            Else
                ResolutionDblTrackBar.ValueLeft = valueTemp
            End If
        End Set
    End Property

    ' Donne ou définit la résolution max (valeurs entre 0.5 et 20 m)
    Public Property ResolutionMax() As Double
        Get
            Return convertTickToResolution(ResolutionDblTrackBar.ValueRight)
        End Get
        Set(ByVal value As Double)
            Dim valueTemp As Double = convertResolutionToTickIndex(value)
            If valueTemp = -1 Then
                ' Unknown values push the right thumb to tick 5, the 20 m end, so an unmatched
                ' pair opens the full range.
                ResolutionDblTrackBar.ValueRight = 5
            Else
                ResolutionDblTrackBar.ValueRight = valueTemp
            End If

        End Set
    End Property

    ' Donne l'indice du tick à la valeur de la résolution
    Private Function convertResolutionToTickIndex(ByVal value As Double) As Double
        ' Only exact matches of the six values map to ticks 0 to 5. For example, 5 gives tick 3,
        ' which convertTickToResolution turns back into 5.
        Select Case value
            Case 0.5
                Return 0
            Case 1.5
                Return 1
            Case 2.5
                Return 2
            Case 5
                Return 3
            Case 10
                Return 4
            Case 20
                Return 5
            Case Else
                Return -1
        End Select
    End Function

    ' Converti l'index du tick en résolution
    Private Function convertTickToResolution(ByVal tickValue As Double) As Double
        Select Case tickValue
            Case 0
                Return 0.5
            Case 1
                Return 1.5
            Case 2
                Return 2.5
            Case 3
                Return 5
            Case 4
                Return 10
            ' Any tick other than 0 to 4 lands here, so tick 5 and any out-of-range index both
            ' read as 20 m.
            Case Else
                Return 20
        End Select
    End Function

   
    ''' <summary>
    ''' Captions come by key from the shared BLanguageManager instance, and the node paths match
    ''' those that Color reads.
    ''' </summary>
    Public Sub ReLoadLanguage()
        SensorGroup.Text = BLanguageManager.GetInstance().GetValue("SensorUCTitle")
        SensorResolutionLabel.Text = BLanguageManager.GetInstance().GetValue("SensorUCSensorResolutionLabel")
        ForSportOnlyLabel.Text = BLanguageManager.GetInstance().GetValue("SensorUCForSportOnlyLabel")
        SensorColorTreeView.Nodes(0).Text = BLanguageManager.GetInstance().GetValue("SensorUCSensorColorTreeViewNodeColor")
        SensorColorTreeView.Nodes(0).Nodes(0).Text = BLanguageManager.GetInstance().GetValue("SensorUCSensorColorTreeViewNodePanthachromatic")
        SensorColorTreeView.Nodes(0).Nodes(1).Text = BLanguageManager.GetInstance().GetValue("SensorUCSensorColorTreeViewNodeMultispectral")
    End Sub

    Private Sub SensorUC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Expanding at load shows both child check boxes under the color node.
        SensorColorTreeView.ExpandAll()

    End Sub
End Class
