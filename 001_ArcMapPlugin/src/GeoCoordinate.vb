''' <summary>
''' Control editing one coordinate either as a decimal-degree text box or as a
''' degrees-minutes-seconds editor, starting in decimal mode. setEditModeAsDecimalDeegree shows
''' exactly one of the two, and the same flag routes DecimalDeegreeValue reads and writes to that
''' editor; the two are not kept in step, so after switching mode the value comes from the other
''' editor. ToString gives the decimal value as text, or converts it with GeoUtils.Convert_Degree
''' and writes degrees, minutes and seconds. SelectAll selects in both editors, while
''' UpdateMinMaxDegreeField only reaches the DMS editor.
''' </summary>
Friend Class GeoCoordinate

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    Protected shouldEditAsDecimalDeegree As Boolean = True
    Public Sub setEditModeAsDecimalDeegree(ByVal shouldEditAsDecimalDeegree_ As Boolean)
        Me.shouldEditAsDecimalDeegree = shouldEditAsDecimalDeegree_
        Me.DecimalDeegreeTxtBox.Visible = Me.shouldEditAsDecimalDeegree
        Me.DMSEditor.Visible = Not Me.shouldEditAsDecimalDeegree
    End Sub

    Public Property DecimalDeegreeValue() As Double
        Get
            If Me.shouldEditAsDecimalDeegree Then
                Return Me.DecimalDeegreeTxtBox.DoubleValue
            Else
                Return Me.DMSEditor.ValueAsDecimalDeegree
            End If
        End Get
        Set(ByVal value As Double)
            If Me.shouldEditAsDecimalDeegree Then
                Me.DecimalDeegreeTxtBox.Text = value
            Else
                Me.DMSEditor.ValueAsDecimalDeegree = value
            End If
        End Set
    End Property

    Public Overrides Function ToString() As String
        If Me.shouldEditAsDecimalDeegree Then
            Return Me.DecimalDeegreeValue
        End If


        Dim dmsVal As DegreesMinutesSeconds = GeoUtils.Convert_Degree(Me.DecimalDeegreeValue)

        ' Formatted as D° M' S'' with a trailing space; the sign is written when the degrees are 0.
        Return If(dmsVal.Degrees = 0, dmsVal.Sign, "") & dmsVal.Degrees & "° " & dmsVal.Minutes & "' " & dmsVal.Seconds & "'' "
    End Function

    Public Sub SelectAll()
        Me.DecimalDeegreeTxtBox.SelectAll()
        Me.DMSEditor.SelectAll()
    End Sub

    Public Sub UpdateMinMaxDegreeField(ByVal minValue As Double, ByVal maxValue As Double)
        Me.DMSEditor.UpdateMinMaxDegreeField(minValue, maxValue)
    End Sub
End Class
