Imports System.IO
Imports System.Web

''' <summary>
''' File and folder helpers for the installer. Failures are thrown to the caller, which decides
''' whether to roll back.
''' </summary>
Public Class FileOperations

    Public Property PageObject() As System.Web.UI.Page
    Public Property ContextObject() As HttpContext

    Public Function FileExist(ByVal Path As String) As Boolean
        Return File.Exists(Path)
    End Function

    Public Function FolderExist(ByVal Path As String) As Boolean
        Return Directory.Exists(Path)
    End Function

    Public Sub CreateFolder(ByVal Path As String)
        Directory.CreateDirectory(Path)
    End Sub

    ''' <summary>
    ''' Removes the folder with everything in it; a missing folder is left as it is.
    ''' </summary>
    Public Sub DeleteFolder(ByVal Path As String)
        If Directory.Exists(Path) Then Directory.Delete(Path, True)
    End Sub

    ''' <summary>
    ''' Deletes the files of the folder that match the pattern, for example "*.*"; subfolders stay.
    ''' </summary>
    Public Sub DeleteFolderContents(ByVal Folder As String, ByVal Pattern As String)
        For Each f As String In Directory.GetFiles(Folder, Pattern)
            File.Delete(f)
        Next
    End Sub

    Public Sub DeleteFile(ByVal Path As String)
        File.Delete(Path)
    End Sub

    Public Sub MoveFile(ByVal Source As String, ByVal Target As String)
        File.Move(Source, Target)
    End Sub

    Public Function GetFileInfo(ByVal Path As String) As FileInfo
        Return New FileInfo(Path)
    End Function

    ''' <summary>
    ''' Copies the files that lie directly in Source into Target, creating Target. Subfolders are
    ''' not copied, so a target inside the source (such as Install\Backup) is safe. Without
    ''' Overwrite, a file Target already has is kept.
    ''' </summary>
    Public Sub CopyFolder(ByVal Source As String, ByVal Target As String, ByVal Overwrite As Boolean)
        Directory.CreateDirectory(Target)
        For Each f As String In Directory.GetFiles(Source)
            Dim destination As String = Path.Combine(Target, Path.GetFileName(f))
            If Overwrite Or Not File.Exists(destination) Then File.Copy(f, destination, True)
        Next
    End Sub

    Public Sub CopyFolder(ByVal Source As String, ByVal Target As String)
        CopyFolder(Source, Target, True)
    End Sub

End Class
