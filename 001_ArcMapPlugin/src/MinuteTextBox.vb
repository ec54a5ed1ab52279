''' <summary>
''' Replaces the IntTextBox change handler, so CheckTextValue is not used: the text must convert to
''' an integer from 0 to 59, otherwise the last accepted text comes back, so "60" or a lone "-"
''' reverts. Minute gives 0 when the text does not convert.
''' </summary>
Public Class MinuteTextBox
    Inherits IntTextBox

    ' ------------------------------------------------------------------------------
    Protected Overrides Sub IntTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Len(Me.Text) > 0 Then
            Try
                Dim temp As Integer = CInt(Me.Text)

                If (Me.IntValue() >= 0 AndAlso Me.IntValue() <= 59) Then
                    oldTextBox1Value = temp
                Else
                    getBackToOldTextBox()
                End If
            Catch ex As InvalidCastException
                getBackToOldTextBox()
            Catch ex As OverflowException
                getBackToOldTextBox()
            End Try
        End If
    End Sub

    ' ------------------------------------------------------------------------------
    Public Function Minute() As Integer
        Return Me.IntValue
    End Function

End Class
