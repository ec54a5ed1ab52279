' Wraps one shared DQuickLookManager behind a lazily created singleton. DownloadQuicklook passes
' the image URL, ID and optional credentials through and returns the string the data layer gives
' back.
Imports ArcMapPlugin.Interop
Imports System.Runtime.InteropServices
Public Class BQuickLookmanager
    Implements IBQuickLookmanager
    Private Shared instance As IBQuickLookmanager
    Private m_dQuickLookmanager As IDQuickLookManager
    Private Sub New()
        m_dQuickLookmanager = New DQuickLookManager()
    End Sub
    Public Shared Function GetInstance() As IBQuickLookmanager
        If instance Is Nothing Then
            instance = New BQuickLookmanager()
        End If
        Return instance
    End Function

    ''' <summary>
    ''' Omitted login and password reach the data layer as empty strings.
    ''' </summary>
    Public Function DownloadQuicklook(imgURL_ As String, imgId_ As String, Optional ByRef userLogin As String = "", Optional ByRef userPassword As String = "") As String Implements IBQuickLookmanager.DownloadQuicklook
        Return m_dQuickLookmanager.DownloadQuickLook(imgURL_, imgId_, userLogin, userPassword)
    End Function
End Class
