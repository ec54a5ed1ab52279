''' <summary>
''' Like DBLTextBox, but the value must also stay between minValue and maxValue inclusive, fixed at
''' -60 to 60.
''' </summary>
Public Class DBLTextBoxLimit
    Inherits System.Windows.Forms.TextBox


    Private oldTextBox1Value As String = ""
    Private minValue As Double = -60
    Private maxValue As Double = 60

    ' ------------------------------------------------------------------------------
    Private Sub getBackToOlaTextBox()
        Me.Text = Me.oldTextBox1Value
        Me.Select(Len(Me.Text), 0)
    End Sub

    ' ------------------------------------------------------------------------------
    Private Sub DBLTextBoxLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged

        If Len(Me.Text) > 0 AndAlso Not Me.Text.Equals("-") Then
            Try
                Dim isMore2ComasOrDot As Boolean = StringUtils.countChar(Me.Text, "."c) + StringUtils.countChar(Me.Text, ","c) > 1
                Dim endWithComaOrDot As Boolean = (Me.Text.EndsWith(".") OrElse Me.Text.EndsWith(","))

                If (isMore2ComasOrDot AndAlso endWithComaOrDot) Then
                    getBackToOlaTextBox()
                    Return
                End If

                ' Text that is not yet a finished number is left as typed and checked once it is.
                If isMore2ComasOrDot OrElse endWithComaOrDot Then
                    Return
                End If

                ' As in DBLTextBox, a decimal ending in zero is kept as typed, since "1.0" rewritten
                ' as "1" would never let the user type "1.05".
                Dim isDecimalEndingWithZero As Boolean = StringUtils.countChar(Me.Text, "."c) + StringUtils.countChar(Me.Text, ","c) > 0 AndAlso Me.Text.EndsWith("0")
                Dim value As Double = NumberUtils.ToDouble(Me.Text)

                If value >= Me.minValue AndAlso value <= Me.maxValue Then
                    ' Writing Text raises TextChanged again with the reformatted value.
                    If Not isDecimalEndingWithZero Then Me.Text = value
                    Me.oldTextBox1Value = Me.Text
                    Me.Select(Len(Me.Text), 0)
                Else
                    ' Out of range, e.g. 61, restores the previous text.
                    getBackToOlaTextBox()
                End If
            Catch ex As InvalidCastException
                getBackToOlaTextBox()
            End Try
        End If

    End Sub

    ' ------------------------------------------------------------------------------
    Public Function DoubleValue() As Double

        If Len(Me.Text) > 0 Then
            Return NumberUtils.ToDouble(Me.Text)
        End If

        Return 0
    End Function

End Class
