Imports System.IO
Imports System.Web
Imports System.IO.Compression

''' <summary>
''' Shared helpers for reading a text file, zipping files and folders, and copying folder trees.
''' </summary>
Public Class FileUtils

    ''' <summary>
    ''' Returns the content of the given file
    ''' </summary>
    ''' <param name="FilePath">File path</param>
    ''' <returns>File content</returns>
    ''' <remarks></remarks>
    Public Shared Function getFileContent(ByVal FilePath As String) As String

        Dim FileData As String = ""
        Dim line As String = ""

        ' A missing file is not an error here; the caller gets an empty string.
        If (File.Exists(FilePath)) Then

            Dim sr As TextReader = File.OpenText(FilePath)

            ' The loop runs until ReadLine returns Nothing. Each line read is appended with
            ' vbNewLine, so the returned text ends with a line break.
            While line IsNot Nothing

                line = sr.ReadLine()
                If line IsNot Nothing Then
                    FileData += line + vbNewLine
                End If

            End While

            ' Fermeture de la lecture du fichier
            sr.Close()

        End If

        Return FileData

    End Function

    ''' <summary>
    ''' Hands a file or URL to the desktop, which opens it with its program, as Process.Start does
    ''' on Windows; Mono's shell execute does not reach the desktop's opener, xdg-open, so it is
    ''' started directly there.
    ''' </summary>
    Public Shared Sub OpenWithDesktop(ByVal p_Target As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & p_Target & """")
        Else
            Process.Start(p_Target)
        End If
    End Sub

    ''' <summary>
    ''' Zips one file
    ''' </summary>
    ''' <param name="FilePathToZip">Path of the file to zip</param>
    ''' <param name="ZipFilePath">Path of the zipfile produced</param>
    ''' <remarks>File should be at the root of the ZipFile</remarks>
    Public Shared Sub ZipOneFile(ByRef FilePathToZip As String, ByRef ZipFilePath As String)

        Using zipFile As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile()
            ' An empty directory path in the archive places the file at the root of the zip rather
            ' than under its source folders.
            zipFile.AddFile(FilePathToZip, "")
            zipFile.Save(ZipFilePath)
        End Using

    End Sub

    Public Shared Sub ZipOneFileAndOneDir(ByRef FilePathToZip As String, ByRef DirPathToZip As String, ByRef ZipFilePath As String)

        Using zip As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile
            ' FileInfo is used only for Name, the last path segment. The folder's contents go
            ' under an entry of that name, beside the file.
            Dim fi As New System.IO.FileInfo(DirPathToZip)
            zip.AddFile(FilePathToZip, "")
            zip.AddDirectory(DirPathToZip, fi.Name)
            zip.Save(ZipFilePath)
        End Using

    End Sub

    ''' <summary>
    ''' Copies recursively. With Overwrite False, files already present in the destination are left
    ''' as they are.
    ''' </summary>
    Public Shared Sub CopyDirectory(ByVal SourcePath As String, ByVal DestPath As String, Optional ByVal Overwrite As Boolean = False)
        'Copy files between folders and its subfolders
        Dim SourceDir As DirectoryInfo = New DirectoryInfo(SourcePath)
        Dim DestDir As DirectoryInfo = New DirectoryInfo(DestPath)

        ' the source directory must exist, otherwise throw an exception
        If SourceDir.Exists Then

            ' the parent of the destination directory must exist
            If Not DestDir.Parent.Exists Then
                ' Only the immediate parent is checked, so the destination can be at most one
                ' level below an existing folder.
                Throw New DirectoryNotFoundException( _
                    "Destination directory does not exist: " + DestDir.Parent.FullName)
            End If

            If Not DestDir.Exists Then
                DestDir.Create()
            End If



            ' get all files in source dir and copy them in destination
            For Each FileToCopy As FileInfo In SourceDir.GetFiles
                If Overwrite Then
                    FileToCopy.CopyTo(Path.Combine(DestDir.FullName, FileToCopy.Name), True)
                Else
                    If Not File.Exists(Path.Combine(DestDir.FullName, FileToCopy.Name)) Then
                        FileToCopy.CopyTo(Path.Combine(DestDir.FullName, FileToCopy.Name), False)
                    End If
                End If
            Next

            'Does recursive call of the function to treat the folder found in the source directory
            For Each SubDir As DirectoryInfo In SourceDir.GetDirectories
                ' Each subfolder's parent is DestDir, which exists by now, so the parent check in
                ' the recursive call always passes.
                CopyDirectory(SubDir.FullName, Path.Combine(DestDir.FullName, SubDir.Name), Overwrite)
            Next
        Else
            Throw New DirectoryNotFoundException( _
                "Source directory does not exist: " + SourceDir.FullName)
        End If
    End Sub

End Class
