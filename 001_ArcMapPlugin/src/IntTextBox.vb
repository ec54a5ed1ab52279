''' <summary>
''' Integer text box that keeps only text CInt can convert and the overridable CheckTextValue
''' accepts, otherwise restoring the last accepted text with the caret at the end; overflow reverts
''' too. Empty text and a lone "-" pass so the user can clear the box or start a negative number.
''' The remembered value is the converted integer, so "007" is remembered as "7" while the box still
''' shows "007". IntValue gives 0 when the text does not convert, for example when it is empty or
''' "-".
''' </summary>
Public Class IntTextBox
    Inherits System.Windows.Forms.TextBox

    Protected oldTextBox1Value As String = ""

    ' ------------------------------------------------------------------------------
    Protected Sub getBackToOldTextBox()
        Me.Text = Me.oldTextBox1Value
        Me.Select(Len(Me.Text), 0)
    End Sub

    ' ------------------------------------------------------------------------------
    Protected Overridable Sub IntTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged

        If Len(Me.Text) > 0 AndAlso (Len(Me.Text) <> 1 OrElse Not Me.Text.Equals("-")) Then

            Try
                Dim temp As Integer = CInt(Me.Text)

                If Not CheckTextValue() Then
                    getBackToOldTextBox()
                    Return
                End If

                oldTextBox1Value = temp
            Catch ex As InvalidCastException
                getBackToOldTextBox()
            Catch ex As OverflowException
                getBackToOldTextBox()
            End Try

        End If

    End Sub

    ' ------------------------------------------------------------------------------
    Protected Overridable Function CheckTextValue() As Boolean
        Return True
    End Function

    ' ------------------------------------------------------------------------------
    Public Function IntValue() As Integer
        Try
            Return CInt(Me.Text)
        Catch ex As InvalidCastException
            Return 0
        End Try
    End Function

End Class
