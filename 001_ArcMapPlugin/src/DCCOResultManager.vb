''' <summary>
''' Keeps request and response text as files in one directory. Create records the directory and
''' creates it if needed. SetRequest, SetResponseXML and SetResponse write request.xml, response.xml
''' and response.txt, and GetResponse reads response.txt back. Create must run first because every
''' other method uses the stored path. Each write does nothing if the directory does not exist.
''' </summary>
Public Class DCCOResultManager
    Implements IDCCOResultManager
#Region " Members "
    Private m_Path As String
#End Region
    Private Const k_ResponseXMLFilename As String = "response.xml"
    Private Const k_ResponseFilename As String = "response.txt"
    Private Const k_RequestXMLFilename As String = "request.xml"
    Public Sub New()
    End Sub
    Public Sub Create(ByRef p_Path As String) Implements IDCCOResultManager.Create
        m_Path = p_Path
        If Not System.IO.Directory.Exists(p_Path) Then
            System.IO.Directory.CreateDirectory(p_Path)
        End If
    End Sub
    Public Function GetResponse() As String Implements IDCCOResultManager.GetResponse
        Dim path As String = IO.Path.Combine(m_Path, k_ResponseFilename)
        Dim str As String = ""
        ' Returns an empty string when the directory or response.txt is missing, so a missing file
        ' looks the same as an empty one.
        If System.IO.Directory.Exists(m_Path) And System.IO.File.Exists(path) Then
            str = System.IO.File.ReadAllText(path)
        End If
        Return str
    End Function

    Public Sub SetRequest(ByRef p_Value As String) Implements IDCCOResultManager.SetRequest
        Dim path As String = IO.Path.Combine(m_Path, k_RequestXMLFilename)
        If System.IO.Directory.Exists(m_Path) Then
            Dim fs As IO.FileStream
            fs = IO.File.Create(path)
            Dim byteArray As Byte()
            ' The True argument only affects the preamble the encoding reports; GetBytes emits no
            ' byte-order mark, so the file holds bare UTF-8 bytes. File.Create overwrites any
            ' existing file.
            Dim encoding As New System.Text.UTF8Encoding(True)
            byteArray = encoding.GetBytes(p_Value)
            fs.Write(byteArray, 0, byteArray.Length)
            fs.Close()
        End If
    End Sub
    Public Sub SetResponseXML(ByRef p_Value As String) Implements IDCCOResultManager.SetResponseXML
        Dim path As String = IO.Path.Combine(m_Path, k_ResponseXMLFilename)
        If System.IO.Directory.Exists(m_Path) Then
            Dim fs As IO.FileStream
            fs = IO.File.Create(path)
            Dim byteArray As Byte()
            Dim encoding As New System.Text.UTF8Encoding(True)
            byteArray = encoding.GetBytes(p_Value)
            fs.Write(byteArray, 0, byteArray.Length)
            fs.Close()
        End If
    End Sub
    Public Sub SetResponse(ByRef p_Value As String) Implements IDCCOResultManager.SetResponse
        Dim path As String = IO.Path.Combine(m_Path, k_ResponseFilename)
        If System.IO.Directory.Exists(m_Path) Then
            Dim fs As IO.FileStream
            fs = IO.File.Create(path)
            Dim byteArray As Byte()
            Dim encoding As New System.Text.UTF8Encoding(True)
            byteArray = encoding.GetBytes(p_Value)
            fs.Write(byteArray, 0, byteArray.Length)
            fs.Close()
        End If
    End Sub
End Class
