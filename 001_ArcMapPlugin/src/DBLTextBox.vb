''' <summary>
''' Decimal text box that takes either '.' or ',' as separator and reverts to the last accepted text
''' on input it rejects.
''' </summary>
Public Class DBLTextBox
    Inherits System.Windows.Forms.TextBox

    Private oldTextBox1Value As String = ""

    ' ------------------------------------------------------------------------------
    Private Sub getBackToOlaTextBox()
        Me.Text = Me.oldTextBox1Value
        Me.Select(Len(Me.Text), 0)
    End Sub

    ' ------------------------------------------------------------------------------
    Private Sub DBLTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged

        ' A lone "-" or "-0" is left untouched so a negative number (also one between -1 and 0) can be typed.
        If Len(Me.Text) > 0 AndAlso Not Me.Text.Equals("-") AndAlso Not Me.Text.Equals("-0") Then
            Try
                ' True for two or more separators in total, e.g. "1.2." or "1,2.".
                Dim isMore2ComasOrDot As Boolean = StringUtils.countChar(Me.Text, "."c) + StringUtils.countChar(Me.Text, ","c) > 1
                Dim endWithComaOrDot As Boolean = (Me.Text.EndsWith(".") OrElse Me.Text.EndsWith(","))
                Dim EndsWithZero As Boolean = Me.Text.EndsWith("0")
                Dim isticuleNotNul As Boolean = StringUtils.countChar(Me.Text, "."c) + StringUtils.countChar(Me.Text, ","c) > 0

                ' Only a second separator typed at the end is undone; "1.2." goes back to "1.2".
                If (isMore2ComasOrDot AndAlso endWithComaOrDot) Then
                    'il y a plus de 2 virgules et le texte se termine par une virgule on remet donc a l'etat precedent
                    getBackToOlaTextBox()
                    Return
                End If

                ' Kept as typed because converting "1.0" to Double and back would give "1", so the
                ' user could never type "1.05".
                If (isticuleNotNul AndAlso EndsWithZero) Then
                    'il y a un 0 decimal, on le laisse
                    Return
                End If

                If Not isMore2ComasOrDot AndAlso Not endWithComaOrDot Then
                    ' Writing Text raises TextChanged again, so the reformatted text passes
                    ' through this handler once more.
                    Me.Text = NumberUtils.ToDouble(Me.Text)
                    Me.oldTextBox1Value = Me.Text
                    ' Rewriting Text moves the caret; it is put back at the end.
                    Me.Select(Len(Me.Text), 0)
                End If
            Catch ex As InvalidCastException
                'Il y a une erreur de cast : alors on remet en arriere
                getBackToOlaTextBox()
            End Try
        End If


    End Sub


    ' ------------------------------------------------------------------------------
    Public Function DoubleValue() As Double

        ' Empty text gives 0.
        If Len(Me.Text) > 0 Then
            Return NumberUtils.ToDouble(Me.Text)
        End If

        Return 0
    End Function
End Class
