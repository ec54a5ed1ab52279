''' <summary>
''' An incidence angle range whose display text is a localised label, looked up by its id, followed
''' by the degree range when it has one.
''' </summary>
Public Class UIncidenceAngle
    Inherits BIncidenceAngle


    Public Sub New(ByVal id_ As Integer, ByVal min_ As Double, ByVal max_ As Double)
        MyBase.New(id_, min_, max_)
    End Sub

    Public Sub New(ByRef incidenceAngle As BIncidenceAngle)
        MyBase.New(incidenceAngle.IncidenceAngleId, incidenceAngle.FromDegree, incidenceAngle.ToDegree)
    End Sub


    Public Overrides Function ToString() As String
        Dim idx As String = "AngleOfIncidenceUCComboBoxItem" & IncidenceAngleId & "Label"
        ' From 0 to 25 shows "label : <= 25°", and from 10 to 30 shows "label : [10°; 30°]". An
        ' upper bound of zero shows only the label.
        If FromDegree = 0 And ToDegree <> 0 Then
            ' from = 0 and to <> 0 => [0; to[
            Return BLanguageManager.GetInstance().GetValue(idx) & " : <= " & ToDegree & "°"

        ElseIf (FromDegree = 0 Or ToDegree = 0) Then
            ' autre cas
            Return BLanguageManager.GetInstance().GetValue(idx)
        Else
            Return BLanguageManager.GetInstance().GetValue(idx) & " : [" & FromDegree & "°; " & ToDegree & "°]"
        End If
    End Function
End Class
