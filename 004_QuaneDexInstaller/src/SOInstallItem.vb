''' <summary>
''' Describes one file to fetch and install: its download URL, the local bin folder it belongs in,
''' and flags for success, criticality, size and a skipped download. Filename and LocalPath are
''' derived from the URL and folder. CreateTable, Read and Write map the same six fields to and from
''' DataRow columns of matching names, so items can be stored in a DataTable.
''' </summary>
Public Class SOInstallItem
    Public DownloadURLPath As String
    Public BinFolder As String
    Public Success As Boolean = True
    Public Critical As Boolean = False

    Private _FileSize As Long = 0
    Private _ByPassDownload As Boolean = False

    Property ByPassDownload() As Boolean
        Get
            Return _ByPassDownload
        End Get
        Set(ByVal value As Boolean)
            _ByPassDownload = value
        End Set
    End Property
    Property FileSize() As Long
        Get
            Return _FileSize
        End Get
        Set(ByVal Value As Long)
            _FileSize = Value
        End Set
    End Property
    ReadOnly Property Filename() As String
        Get
            Return DownloadURLPath.Substring(DownloadURLPath.LastIndexOf("/") + 1)
        End Get
    End Property
    ReadOnly Property LocalPath() As String
        Get
            ' The backslash is appended to the BinFolder field itself, so reading this property
            ' also changes the value that Write later stores.
            If Not BinFolder.EndsWith("\") Then BinFolder &= "\"
            Try
                Return BinFolder & Filename
            Catch
                Return Nothing
            End Try
        End Get
    End Property
    Sub New()
    End Sub
    Sub New(ByVal DownloadPath As String, ByVal LocalFolder As String)
        DownloadURLPath = DownloadPath
        BinFolder = LocalFolder
    End Sub

    Friend Function CreateTable() As DataTable
        Dim t As New DataTable
        With t.Columns
            .Add("DownloadURLPath")
            .Add("BinFolder")
            .Add("Success")
            .Add("Critical")
            .Add("FileSize")
            .Add("ByPassDownload")
        End With
        Return t
    End Function

    Friend Sub Read(ByVal r As DataRow)
        Me.DownloadURLPath = CStr(r("DownloadURLPath"))
        Me.BinFolder = CStr(r("BinFolder"))
        Me.Success = CBool(r("Success"))
        Me.Critical = CBool(r("Critical"))
        ' FileSize and ByPassDownload are read inside a Try so rows without those columns still
        ' load; a failure on FileSize also leaves ByPassDownload unread.
        Try
            Me.FileSize = CLng(r("FileSize"))
            Me.ByPassDownload = CBool(r("ByPassDownload"))
        Catch
        End Try
    End Sub

    Friend Sub Write(ByVal r As DataRow)
        r("DownloadURLPath") = Me.DownloadURLPath
        r("BinFolder") = Me.BinFolder
        r("Success") = Me.Success
        r("Critical") = Me.Critical
        r("FileSize") = Me.FileSize
        r("ByPassDownload") = Me.ByPassDownload
    End Sub

End Class
