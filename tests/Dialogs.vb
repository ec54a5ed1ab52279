Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the modal forms and message boxes that a job opens, in the order given, as the user
''' would: a timer of the test's thread runs inside their modal loops. A form that no answer is
''' left for, or whose answer fails, is closed and listed in Unexpected.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    ''' <summary>The texts of the message boxes that opened.</summary>
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Unexpected As New List(Of String)
    Private ReadOnly m_Answers As Queue(Of Action(Of Form))
    Private ReadOnly m_Seen As New HashSet(Of Form)
    Private WithEvents m_Timer As New Timer With {.Interval = 50}

    Public Sub New(ByVal ParamArray p_Answers As Action(Of Form)())
        m_Answers = New Queue(Of Action(Of Form))(p_Answers)
        m_Timer.Start()
    End Sub

    ''' <summary>Runs p_Job with the answers to the dialogs it opens; none is left unanswered.</summary>
    Public Shared Function Answer(ByVal p_Job As Action, ByVal ParamArray p_Answers As Action(Of Form)()) As Dialogs
        Using l_Dialogs As New Dialogs(p_Answers)
            p_Job()
            Assert.Empty(l_Dialogs.Unexpected)
            Return l_Dialogs
        End Using
    End Function

    ''' <summary>Clicks the button whose text is p_Text (OK, Yes, No... of a message box).</summary>
    Public Shared Function Press(ByVal p_Text As String) As Action(Of Form)
        Return Sub(f)
                   Dim l_Button As Button = Controls(f).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = p_Text)
                   If l_Button Is Nothing Then Throw New InvalidOperationException("no button " & p_Text)
                   l_Button.PerformClick()
               End Sub
    End Function

    ''' <summary>Types p_Text into p_Box key by key, each key added to the box's text as it stands.</summary>
    Public Shared Sub TypeKeys(ByVal p_Box As Control, ByVal p_Text As String)
        p_Box.Text = ""
        For Each l_Key In p_Text
            p_Box.Text &= l_Key
        Next
    End Sub

    ''' <summary>The form's title, message and buttons ("-" before a disabled one), to tell which form it was.</summary>
    Private Shared Function Describe(ByVal p_Form As Form, ByVal p_Message As FieldInfo) As String
        Return p_Form.Text & If(p_Message Is Nothing, "", ": " & CStr(p_Message.GetValue(p_Form))) & " [" &
            String.Join(", ", Controls(p_Form).OfType(Of Button).Select(Function(b) If(b.Enabled, "", "-") & b.Text)) & "]"
    End Function

    ''' <summary>The control reached through the given names, each nested in the one before.</summary>
    Public Shared Function Find(Of T As Control)(ByVal p_Parent As Control, ByVal ParamArray p_Names As String()) As T
        For Each l_Name In p_Names
            p_Parent = Controls(p_Parent).First(Function(c) c.Name = l_Name)
        Next
        Return CType(p_Parent, T)
    End Function

    ''' <summary>The form's controls, nested ones included.</summary>
    Public Shared Function Controls(ByVal p_Parent As Control) As IEnumerable(Of Control)
        Return p_Parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        m_Seen.RemoveWhere(Function(f) Not f.Visible) ' a form shown again is answered again
        For Each l_Form As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not (l_Form.Visible AndAlso l_Form.Modal AndAlso m_Seen.Add(l_Form)) Then Continue For
            Dim l_Text As FieldInfo = l_Form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If l_Text IsNot Nothing Then Messages.Add(CStr(l_Text.GetValue(l_Form)))
            Try
                If m_Answers.Count = 0 Then Throw New InvalidOperationException("no answer left")
                m_Answers.Dequeue()(l_Form)
            Catch ex As Exception ' the form is closed so that the job goes on and the test fails cleanly
                Unexpected.Add(ex.Message & ": " & Describe(l_Form, l_Text))
                l_Form.Close()
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Stop()
    End Sub

End Class
