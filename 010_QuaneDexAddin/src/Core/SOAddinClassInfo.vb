Namespace Core
''' <summary>
''' Every field is a public String or Boolean, so the whole instance serializes with no custom code.
''' </summary>
<Serializable()> _
Public Class SOAddinClassInfo

    ''' <summary>
    ''' Class info for an addin group that is used in the Tools Manager within QuaneDex. These settings are read from an AddinClass (SOAddinClass) to offer basic information about the addin group.
    ''' </summary>

    Public Title As String
    Public Description As String
    Public Publisher As String
    Public PublisherSite As String
    Public PublisherContact As String
    Public ToolbarKey As String
    Public ToolbarGroupTitle As String
    Public ToolbarGroupKey As String
    Public UniqueGUID As String
    Public DownloadURL As String
    Public SupportURL As String
    Public Version As String

    ''' <summary>
    ''' Used for backward compatibility
    ''' </summary>

    Public DotNetVersion As String

    ''' <summary>
    ''' If set to true indicates that the dll works in any higher .Net Version up from the 2.0 framework; if false then it ONLY works in the version set to the DotNetVersion property
    ''' </summary>

    Public WorksInHigherDotNetVersion As Boolean = True

    ''' <summary>
    ''' If this Addin group, when installed, longs to a particular language folder then this carries that info.
    ''' </summary>

    Public DefaultInstallFolderName As String
    ''' <summary>
    ''' Indicates whether this Addin group has implemented the ConfigureMe event or not and will then be eligible for the Configure AddIn toolbar button in the Tool's Manager
    ''' </summary>

    Public SupportsConfiguration As Boolean

    ''' <summary>
    ''' c must not be Nothing. Every field is overwritten from c except DotNetVersion, which keeps
    ''' the value this instance already had.
    ''' </summary>
    Protected Friend Sub CopyFrom(ByVal c As SOAddinClassInfo)
        With c
            Me.Description = .Description
            Me.Publisher = .Publisher
            Me.PublisherSite = .PublisherSite
            Me.PublisherContact = .PublisherContact
            Me.Title = .Title
            Me.ToolbarKey = .ToolbarKey
            Me.ToolbarGroupTitle = .ToolbarGroupTitle
            Me.ToolbarGroupKey = .ToolbarGroupKey
            Me.SupportURL = .SupportURL
            Me.DownloadURL = .DownloadURL
            Me.Version = .Version
            Me.UniqueGUID = .UniqueGUID
            Me.DefaultInstallFolderName = .DefaultInstallFolderName
            Me.SupportsConfiguration = .SupportsConfiguration
            Me.WorksInHigherDotNetVersion = .WorksInHigherDotNetVersion
        End With
    End Sub

End Class
End Namespace
