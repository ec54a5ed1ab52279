''' <summary>
''' Text box that keeps any text CInt converts to an Integer and restores the last accepted text on
''' a cast failure or overflow; it has no range check, so "-5" is kept while a lone "-" reverts. Its
''' IntValue calls CInt without a catch, so unlike IntTextBox it throws InvalidCastException on
''' empty text rather than returning 0.
''' </summary>
Public Class UIntTextBox
    Inherits System.Windows.Forms.TextBox

    Protected oldTextBox1Value As String = ""

    ' ------------------------------------------------------------------------------
    Protected Sub getBackToOldTextBox()
        Me.Text = Me.oldTextBox1Value
        Me.Select(Len(Me.Text), 0)
    End Sub

    ' ------------------------------------------------------------------------------
    Protected Overridable Sub IntTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged

        If Len(Me.Text) > 0 Then
            Try
                oldTextBox1Value = CInt(Me.Text)
            Catch ex As InvalidCastException
                getBackToOldTextBox()
            Catch ex As OverflowException
                getBackToOldTextBox()
            End Try
        End If

    End Sub

    ' ------------------------------------------------------------------------------
    Public Function IntValue() As Integer
        Return CInt(Me.Text)
    End Function

End Class
