' Relays calls between a host application and an add-in: most public methods raise a single event,
' and the other side subscribes to those events to receive requests or notifications. Methods that
' need an answer pass a ByRef variable through the event so a handler can fill it, then return
' that variable. The only state kept here is the dirty flag, the add-in key and two lazily created
' state objects. Lifecycle notifications swallow handler exceptions, so a failing subscriber
' cannot break the caller's sequence.
Imports QuaneDex.Addin.Core
Imports QuaneDex.Addin.Utility
Imports QuaneDex.Addin.Arguments
Imports QuaneDex.Addin.Serialize
Imports QuaneDex.Addin.Data
Namespace IO
Public Class SOController


    Public Event DataForAddin(ByVal e As SOIOLoadArgument)
    Public Event AfterAllLoadEventsComplete()
    Public Event OnAddinFocusRequestfromHost()
    Public Event OnHostFocusRequestFromHost()
    Public Event BeforeConfigure()
    Public Event OnLicenseTypeModeSet(ByVal LicenseMode As Integer)
    Public Event OnLicenseTypeSet(ByVal LicenseType As Integer)
    ''' <summary>
    ''' ByRef event parameters let a handler write an answer back. With several handlers attached,
    ''' each sees the value left by the one before, so the last assignment wins.
    ''' </summary>
    Public Event OnActiveNodeTitleRequest(ByRef Title As String)
    Public Event OnOptionCommandRequestForAddin(ByVal e As QuaneDex.Addin.Core.SOAddInExtensionBase.SOAppOptionsCommandEnum)
    Public Event OnHostOpenNodeLinkRequest(ByVal e As SONodeLinkArgument, ByRef Success As Boolean)
    Public Event OnWebProxyRequest(ByRef e As System.Net.WebProxy)
    Public Event OnApplicationVariable(ByVal e As QuaneDex.Addin.Core.SOAddInExtensionBase.SOApplicationVariable, ByRef [var] As String)
    Public Event AddinEnd()
    Public Event OnAddinStatusChange(ByVal Text As String)
    Public Event AddinStart()
    Public Event OnAddinIsDirty()
    Public Event OnPrintRequest(ByVal e As QuaneDex.Addin.Arguments.SOPrintArguments)
    Public Event SessionStart()
    Public Event OnAddinFocus()
    Public Event SessionEnd()
    Public Event OnOptionCommandSupportedForHost(ByVal e As QuaneDex.Addin.Core.SOAddInExtensionBase.SOAppOptionsCommandEnum, ByVal Supported As Boolean)
    Public Event OnRequestDataSaveInAddin(ByVal e As QuaneDex.Addin.Arguments.SOIOSaveArgument)
    Public Event OnExportRequest(ByVal e As QuaneDex.Addin.Arguments.SOExportArgument)
    Public Event OnProgressChange(ByVal PercentageComplete As Integer)
    Public Event OnExportBuildListRequest(ByVal e As QuaneDex.Addin.IO.Export.SOFileIOInfoCollection)
    Public Event OnProgressPercentageComplete()
    Public Event ProcessOnConnectionEvents()
    Public Event OnSetActiveNodeTitleRequest(ByVal Title As String, ByVal ForAddin As Boolean)
    Public Event OnUseCustomFindReplace(ByRef e As Boolean)
    Public Event OnAddinSavedNewFile(ByVal Path As String)
    Public Event OnFindReplaceRequest(ByVal e As Utility.SOSearchCriteria)
    Public Event OnConfigure(ByRef e As SOAddinConfigurationArgument)
    Public Event OnOutputRequest(ByVal e As SOOutputArgument)

    Public Sub RequestNodeOutput(ByVal e As SOOutputArgument)
        RaiseEvent OnOutputRequest(e)
    End Sub

    ''' <summary>
    ''' Gives subscribers a chance to prepare before the configuration event. A failure in
    ''' BeforeConfigure is ignored, but an exception from OnConfigure reaches the caller.
    ''' </summary>
    Public Function Configure(ByVal e As SOAddinConfigurationArgument) As SOAddinConfigurationArgument
        Try
            RaiseEvent BeforeConfigure()
        Catch : End Try
        ' OnConfigure passes e ByRef, so a handler may replace the argument object entirely, and
        ' the replacement is what gets returned.
        RaiseEvent OnConfigure(e)
        Return e
    End Function

    ''' <summary>
    ''' Starts from a fresh, default argument when the caller has none of its own.
    ''' </summary>
    Public Function Configure() As SOAddinConfigurationArgument
        Return Configure(New SOAddinConfigurationArgument)

    End Function

    Public Function UseCustomFindReplace() As Boolean
        Dim ret As Boolean
        ' If no handler is attached or none assigns ret, the result stays False, meaning the
        ' built-in find/replace is used.
        RaiseEvent OnUseCustomFindReplace(ret)
        Return ret
    End Function

    Public Function GetActiveNodeTitle() As String
        Dim ret As String
        ' Returns Nothing when no subscriber supplies a title, so callers should expect a null
        ' string.
        RaiseEvent OnActiveNodeTitleRequest(ret)
        Return ret
    End Function

    Public Sub SetActiveNodeTitle(ByVal Title As String, ByVal ForAddin As Boolean)
        RaiseEvent OnSetActiveNodeTitleRequest(Title, ForAddin)

    End Sub

    Public Sub SendFindReplaceRequestToAddin(ByVal e As Utility.SOSearchCriteria)
        RaiseEvent OnFindReplaceRequest(e)
    End Sub

    Public Function GetApplicationVariable(ByVal e As QuaneDex.Addin.Core.SOAddInExtensionBase.SOApplicationVariable) As String
        Dim s As String
        RaiseEvent OnApplicationVariable(e, s)
        Return s
    End Function

    Public ReadOnly Property WebProxy() As System.Net.WebProxy
        Get
            Dim pw As System.Net.WebProxy
            ' Evaluated on every read, with no caching: each access asks the subscribers again and
            ' yields Nothing if none answers.
            RaiseEvent OnWebProxyRequest(pw)
            Return pw
        End Get
    End Property

    Public Sub SetLicenseType(ByVal LicenseType As Integer)
        RaiseEvent OnLicenseTypeSet(LicenseType)
    End Sub

    Public Sub SetLicenseMode(ByVal LicenseMode As Integer)
        RaiseEvent OnLicenseTypeModeSet(LicenseMode)
    End Sub
    Public Sub SendOnAddinFocusRequestfromHost()
        RaiseEvent OnAddinFocusRequestfromHost()
    End Sub
    Public Sub SendHostFocusRequestFromHost()
        RaiseEvent OnHostFocusRequestFromHost()
    End Sub
    Public Sub SetFocus()
        RaiseEvent OnAddinFocus()
    End Sub
    ''' <summary>
    ''' Success keeps whatever the caller passed in if no handler sets it or a handler throws,
    ''' because the exception is discarded.
    ''' </summary>
    Public Sub OpenNodeLink(ByVal e As SONodeLinkArgument, ByRef Success As Boolean)
        Try
            RaiseEvent OnHostOpenNodeLinkRequest(e, Success)
        Catch : End Try
    End Sub

    Public Sub SupportsOptionCommand(ByVal e As QuaneDex.Addin.Core.SOAddInExtensionBase.SOAppOptionsCommandEnum, ByRef Supported As Boolean)
        RaiseEvent OnOptionCommandSupportedForHost(e, Supported)
    End Sub

    ''' <summary>
    ''' Values from 0 to 99 are reported as progress, while anything outside that range signals
    ''' completion without a number. For example, 50 raises OnProgressChange(50), while 100 or -1
    ''' both raise OnProgressPercentageComplete.
    ''' </summary>
    Public Sub ReportProgress(ByVal ProgressComplete As Integer)
        If ProgressComplete > 99 Or ProgressComplete < 0 Then
            RaiseEvent OnProgressPercentageComplete()
        Else
            RaiseEvent OnProgressChange(ProgressComplete)
        End If
    End Sub

    Public Sub ReportStatus(ByVal e As String)
        RaiseEvent OnAddinStatusChange(e)
    End Sub

    Public Sub GetExportList(ByVal e As QuaneDex.Addin.IO.Export.SOFileIOInfoCollection)
        RaiseEvent OnExportBuildListRequest(e)
    End Sub

    Public Sub ExportData(ByVal e As QuaneDex.Addin.Arguments.SOExportArgument)
        RaiseEvent OnExportRequest(e)

    End Sub

    Public Sub SendOptionsCommandtoAddin(ByVal e As QuaneDex.Addin.Core.SOAddInExtensionBase.SOAppOptionsCommandEnum)
        Try
            RaiseEvent OnOptionCommandRequestForAddin(e)
        Catch : End Try
    End Sub

    ''' <summary>
    ''' Handler exceptions are discarded here and in the other notify methods. Because a throwing
    ''' handler ends the invocation list, handlers subscribed after it will not be called.
    ''' </summary>
    Public Sub SessionEndNotify()
        Try
            RaiseEvent SessionEnd()
        Catch : End Try

    End Sub
    Public Sub AddinStartNotify()
        Try
            RaiseEvent AddinStart()
        Catch : End Try
    End Sub
    Public Sub AddinEndNotify()
        Try
            RaiseEvent AddinEnd()
        Catch : End Try
    End Sub

    Public Sub SessionStartNotify()
        Try
            RaiseEvent SessionStart()
        Catch : End Try
    End Sub
    Public Sub SessionLoadCompleteNotify()
        Try
            RaiseEvent AfterAllLoadEventsComplete()
        Catch : End Try
    End Sub
    Private iAddinKey, iTargetFileLocation, iCommandKey As String
    Private _IsDirty As Boolean = False
    Public AddinKey As String
    ''' <summary>
    ''' Setting True raises OnAddinIsDirty every time, even if the flag was already set. Setting
    ''' False raises nothing.
    ''' </summary>
    Public Property IsDirty() As Boolean
        Get
            Return _IsDirty
        End Get
        Set(ByVal Value As Boolean)
            _IsDirty = Value
            If Value = True Then RaiseEvent OnAddinIsDirty()
        End Set
    End Property

    Public Sub Print(ByVal e As QuaneDex.Addin.Arguments.SOPrintArguments)
        RaiseEvent OnPrintRequest(e)
    End Sub
    Public Sub SendNewFileSavedNotice(ByVal Path As String)
        RaiseEvent OnAddinSavedNewFile(Path)
    End Sub
    Private _UserState As QuaneDex.Addin.Data.SOState
    Public ReadOnly Property UserState() As QuaneDex.Addin.Data.SOState

        Get
            ' Created on first access, copying AddinKey at that moment. Changing AddinKey
            ' afterwards does not update an existing state object.
            If _UserState Is Nothing Then
                _UserState = New QuaneDex.Addin.Data.SOState
                _UserState.AddinKey = AddinKey
            End If
            Return _UserState
        End Get

    End Property
    Private _DocumentState As QuaneDex.Addin.Data.SOState
    Public ReadOnly Property DocumentState() As QuaneDex.Addin.Data.SOState

        Get
            ' Same lazy creation as UserState, but it keeps a separate SOState instance, so
            ' document and user data never share an object.
            If _DocumentState Is Nothing Then
                _DocumentState = New QuaneDex.Addin.Data.SOState
                _DocumentState.AddinKey = AddinKey
            End If
            Return _DocumentState
        End Get

    End Property

    ''' <summary>
    ''' Delivers loaded data to the add-in and, when the data was opened from a search, follows up
    ''' with that search so it runs against the freshly loaded content.
    ''' </summary>
    Public Sub SendToAddin(ByVal e As QuaneDex.Addin.Arguments.SOIOLoadArgument, ByVal s As QuaneDex.Addin.Utility.SOSearchCriteria, ByVal OpenedBySearch As Boolean)
        ' Writes the backing field directly, so clearing the flag raises no dirty event. Because
        ' it happens before loading, a handler that marks the add-in dirty during DataForAddin
        ' leaves the flag True.
        _IsDirty = False
        Try
            RaiseEvent DataForAddin(e)
        Catch : End Try
        ' The search is only forwarded when both conditions hold. A search-opened load with no
        ' criteria simply skips it.
        If OpenedBySearch And s Is Nothing = False Then SendFindReplaceRequestToAddin(s)


    End Sub
    Public Enum SOIOStreamDirectionEnum
        soiosDirection_ToHost = 1
        soiosDirection_ToAddin = 2
    End Enum
    Public Sub RequestDataSaveInAddin(ByVal e As QuaneDex.Addin.Arguments.SOIOSaveArgument)

        RaiseEvent OnRequestDataSaveInAddin(e)

    End Sub
End Class
End Namespace
