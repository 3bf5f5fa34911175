Imports System.Web

''' <summary>
''' Path helpers. Folder paths are given with a trailing "\" so that callers can append a name.
''' </summary>
Public Class PathOperations

    Public Property PageObject() As System.Web.UI.Page
    Public Property ContextObject() As HttpContext

    ''' <summary>
    ''' Returns the folder path ending in exactly one "\", for example "C:\App\bin\\" and
    ''' "C:\App\bin" both give "C:\App\bin\". With CreateIfMissing the folder is also created.
    ''' </summary>
    Public Function EnsureValidFolderPath(ByVal Path As String, ByVal CreateIfMissing As Boolean) As String
        Path = Path.TrimEnd("\"c, "/"c) & "\"
        If CreateIfMissing Then System.IO.Directory.CreateDirectory(Path)
        Return Path
    End Function

End Class
