''' <summary>
''' Error dialog that shows a message and the exception's full text. Init collapses it to a compact
''' height. The details button toggles between the compact and expanded heights and keeps the width.
''' </summary>
Public Class ExceptionForm
    Inherits AbstractLanguageForm

    ''' <summary>
    ''' Tracks whether the expanded height is in effect.
    ''' </summary>
    Private detailsShown As Boolean = False

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
    End Sub
    Public Sub SetMessage(ByVal msg_ As String)
        MsgTextBox.Text = msg_
    End Sub
    Public Sub SetException(ByRef e_ As Exception)
        ExceptionLabel.Text = e_.ToString
    End Sub
    Public Sub SetException(ByVal msg_ As String, ByRef e_ As Exception)
        SetMessage(msg_)
        SetException(e_)
    End Sub

    Private Sub DetailsBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailsBtn.Click
        ' Example: the first click sets detailsShown to True and the height to 360, and a second
        ' click returns it to 140.
        Dim height As Integer = 140
        detailsShown = Not detailsShown
        If detailsShown Then
            height = 360
        End If
        Me.Size = New System.Drawing.Size(Me.Size.Width, height)
    End Sub

    Public Overrides Sub ReLoadLanguage()
        ' Labels change only once the language data is loaded; otherwise the current texts stay.
        If BLanguageManager.GetInstance.IsLoaded Then
            DetailsBtn.Text = BLanguageManager.GetInstance.GetValue("ExceptionForm.DetailsBtn.Text")
            OKBtn.Text = BLanguageManager.GetInstance.GetValue("ExceptionForm.OKBtn.Text")
            Me.Text = BLanguageManager.GetInstance.GetValue("ExceptionForm.Text")
        End If
    End Sub

    Public Overrides Sub Init()
        Me.Size = New System.Drawing.Size(Me.Size.Width, 140)
    End Sub
End Class
