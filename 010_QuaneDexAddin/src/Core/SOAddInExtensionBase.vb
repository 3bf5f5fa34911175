Option Explicit On 

Imports System.Drawing
Imports QuaneDex.Addin.IO
Imports QuaneDex.Addin.Utility
Imports QuaneDex.Addin.IO.Export
Imports QuaneDex.Addin.Arguments
Imports QuaneDex.Addin.Data

Namespace Core
Public Class SOAddInExtensionBase

#Region " Global Enums and Shared Structures/Classes "

    ''' <summary>
    ''' The explicit values, not the declaration order, are what the host receives.
    ''' SOAV_TitleBarBgColor is 10 even though it sits above 6, so keep existing numbers when adding
    ''' entries.
    ''' </summary>
    Public Enum SOApplicationVariable
        SOAV_AppPath = 1 'Used by QuaneDex... make sure it is passed from host...
        SOAV_TempPath = 2 'Pre-defined in deployment plugin file (as this value is static for SO)
        SOAV_GraphicsRootPath = 3 'Graphic notes, located in %usersroot%\graphics
        SOAV_IconsRootPath = 4 'Express palette uses the icon file for each command. Located in %usersroot%\icons
        SOAV_HTMLFormsRootPath = 5 'Not used yet.
        SOAV_TitleBarBgColor = 10
        SOAV_ShapesRootPath = 6 'Not used yet.
    End Enum

    ''' <summary>
    ''' Commands are matched by numeric value, and the gaps are part of that mapping. Renumbering
    ''' would change which command the host means.
    ''' </summary>
    Public Enum SOAppOptionsCommandEnum
        soaOptionsCMD_NoneSet = 0 'Specifically indicates that this command has not been defined (set)
        soaOptionsCMD_NONE = 1  'Performs no actions. Generally used to disable an menu item.
        soaOptionsCMD_Print = 10 'Prints one or more documents based on the selected nodes
        soaOptionsCMD_PrintCustom = 11 'Provides a custom PrintDocument instance for host to print specific contents not provided by Base plugin itself
        soaOptionsCMD_PrintPreviewCustom = 12 'Provides a custom PrintDocument via event for host to launch a custom print preview not provided by Base plugin itself
        soaOptionsCMD_Find = 40 'Manually invokes the Find/Replace
        soaOptionsCMD_SaveAs = 50 'Saves the active document (or a specific node in that document)
        soaOptionsCMD_OpenIn = 51 'Opens a document (or a node within that document) in a native application (as in Windows Explorer).  For OpenIn XML is not considered a native app.
        soaOptionsCMD_SpellCheck = 60 'If, say, the plug-in provides its own spell checker.
        soaOptionsCMD_Cut = 70 'Cut the Selected or Active node (performing the operation on the clipboard).  The Copy operation (below) should be enabled before this same command is enabled.
        soaOptionsCMD_Copy = 80 'Copy the Selected or Active node (performing the operation on the clipboard)
        soaOptionsCMD_Paste = 90 'Paste the Selected or Active node (performing the operation on the clipboard)
        soaOptionsCMD_Delete = 91 'Delete the Selected or Active node -- note that "Delete Children" is a separate command.
        soaOptionsCMD_Undo = 100 'Perform an undo command.  This is a pass-through command, therefore the status of enabled or disabled will be returned by the appropriate application or user control.
        soaOptionsCMD_Redo = 110 'Perform a redo command.  This is a pass-through command, therefore the status of enabled or disabled will be returned by the appropriate application or user control.
        soaOptionsCMD_SelectAll = 120 'Select all visible nodes.
        soaOptionsCMD_Rename = 130 'Rename either the Selected or Active node.
        soaOptionsCMD_Property = 140 'Control currently only provides the UserState object as a place for plug-ins to save user data.  The idea behind Property is to load the plug-ins' user interface for tweaking data values.
        soaOptionsCMD_FindReplace = 170 'Upon enabling by the plug-in, the current Find/Replace is enabled.
        soaOptionsCMD_SavePreferences = 150 'Saves the add-in's preferences.
        soaOptionsCMD_SaveChanges = 160 'Saves the pending changes of the active document.
        soaOptionsCMD_AddinDevelopment = 180 'Add-in development tools.
        soaOptionsCMD_SmartComplete = 190 'Completes the text being typed.
    End Enum

    ''' <summary>
    ''' The numbers do not follow the listed order (Viewer is 4). Compare against named members,
    ''' never by position or by greater-than.
    ''' </summary>
    Public Enum SOApplicationLicenseType
        soasLicenseType_Viewer = 4 'This will not take advantage of advanced data files - no editing of features - read only.
        soasLicenseType_Basic = 1 'This will use the most basic of QuaneDex properties - similar to a plain text editor.
        soasLicenseType_Business = 2 'This will offer the user some key additions to the productivity of QuaneDex editing... 
        soasLicenseType_Enterprise = 3 'Provides, nearly, the most current production realease of QuaneDex product - full advanced data file support - limited to the plugin supported node properties as with any plugin.
    End Enum

    Public Enum SOApplicationLicenseMode
        soasLicenseMode_Developer = 1
        soasLicenseMode_Demo = 2
        soasLicenseMode_Retail = 3

    End Enum

#End Region

    ''' <summary>
    ''' Each add-in instance owns its own controller, created with the instance. The WithEvents
    ''' binding is what connects every Handles clause below, so replacing this object would drop
    ''' those handlers.
    ''' </summary>
    Private WithEvents _SOController As New SOController

#Region "Add-In Boilerplate Events - DO NOT REMOVE"

    ''' <summary>
    ''' Protected Friend lets derived add-ins handle these events. Removing one leaves the matching
    ''' controller event with no route to the add-in.
    ''' </summary>
    Protected Friend Event Addin_AddinEnd()
    Protected Friend Event Addin_AddinStart()
    Protected Friend Event Addin_AfterAddinGotFocus()
    Protected Friend Event Addin_AfterAllLoadEventsComplete()
    Protected Friend Event Addin_BeforeHostGotFocus()
    Protected Friend Event Addin_Configure(ByRef e As SOAddinConfigurationArgument)
    Protected Friend Event Addin_DataLoadRequest(ByVal e As SOIOLoadArgument)
    Protected Friend Event Addin_DataSaveRequest(ByVal e As SOIOSaveArgument)
    Protected Friend Event Addin_ExportBuildListRequest(ByVal e As SOFileIOInfoCollection)
    Protected Friend Event Addin_ExportRequest(ByVal e As SOExportArgument)
    Protected Friend Event Addin_FindReplaceRequest(ByVal e As SOSearchCriteria)
    Protected Friend Event Addin_OnPrintRequest(ByVal e As SOPrintArguments)
    Protected Friend Event Addin_OptionCommandRequest(ByVal e As SOAppOptionsCommandEnum)
    Protected Friend Event Addin_OutputRequest(ByVal e As SOOutputArgument)
    Protected Friend Event Addin_SessionEnd()
    Protected Friend Event Addin_SessionStart()
    Protected Friend Event Addin_TitleChange(ByVal NewTitle As String)
    Protected Friend Event Addin_UseCustomFindReplace(ByRef e As Boolean)

#End Region

#Region "Handle Controller/Core Events"

    ''' <summary>
    ''' The controller's DataForAddin is exposed to add-ins under the name Addin_DataLoadRequest.
    ''' </summary>
    Private Sub _SOController_DataForAddin(ByVal e As SOIOLoadArgument) Handles _SOController.DataForAddin
        RaiseEvent Addin_DataLoadRequest(e)
    End Sub

    Private Sub _SOController_AfterAllLoadEventsComplete() Handles _SOController.AfterAllLoadEventsComplete
        RaiseEvent Addin_AfterAllLoadEventsComplete()
    End Sub

    Public Sub ReportStatus(ByVal NewStatustext As String)
        _SOController.ReportStatus(NewStatustext)
    End Sub

    ''' <summary>
    ''' The integer is passed through unchanged, and no range is enforced at this level.
    ''' </summary>
    Public Sub ReportProgress(ByVal e As Integer)
        _SOController.ReportProgress(e)
    End Sub

    ''' <summary>
    ''' A focus request aimed at the add-in surfaces as Addin_AfterAddinGotFocus.
    ''' </summary>
    Private Sub _SOController_OnAddinFocusRequestfromHost() Handles _SOController.OnAddinFocusRequestfromHost
        RaiseEvent Addin_AfterAddinGotFocus()
    End Sub

    ''' <summary>
    ''' A host focus request surfaces as Addin_BeforeHostGotFocus.
    ''' </summary>
    Private Sub _SOController_OnHostFocusRequestFromHost() Handles _SOController.OnHostFocusRequestFromHost
        RaiseEvent Addin_BeforeHostGotFocus()
    End Sub

    ' Not all versions of SO have License LicenseTypeMode set
    ' Prior Retail versions assumed Retail would always be retail and later versions could be developer mode.
    Private Sub _SOController_OnLicenseTypeModeSet(ByVal LicenseMode As Integer) Handles _SOController.OnLicenseTypeModeSet
        ' Intentionally Obscuring retail and Demo versions to make it more difficult for the Plugin/Plugin distribution stores.
        _LicenseMode = CType(LicenseMode, SOApplicationLicenseMode)
    End Sub

    ''' <summary>
    ''' CType from Integer to an enum does not check the value. An integer outside
    ''' SOApplicationLicenseType is stored as it is, so callers comparing LicenseType should not
    ''' assume one of the four members.
    ''' </summary>
    Private Sub _SOController_OnLicenseTypeSet(ByVal LicenseType As Integer) Handles _SOController.OnLicenseTypeSet
        ' Intentionally Obscuring Enterprise, Business, Basic and Viewer versions to make it more difficult for the Plugin/Plugin distribution stores.
        _LicenseType = CType(LicenseType, SOApplicationLicenseType)
    End Sub

    Private Sub _SOController_OnOptionCommandRequestForAddin(ByVal e As SOAppOptionsCommandEnum) Handles _SOController.OnOptionCommandRequestForAddin
        RaiseEvent Addin_OptionCommandRequest(e)
    End Sub

#End Region

#Region "IO/COM and Utility Object references"

    Public ReadOnly Property WebProxy() As System.Net.WebProxy
        Get
            Return _SOController.WebProxy
        End Get
    End Property

    Public Function GetApplicationVariable(ByVal e As SOApplicationVariable) As String
        Return _SOController.GetApplicationVariable(e)
    End Function

    ''' <summary>
    ''' This only ever marks the document dirty; nothing here clears the flag.
    ''' </summary>
    Public Sub IsDirty()
        _SOController.IsDirty = True
    End Sub

    ''' <summary>
    ''' Exposed as Object, so member access through it is late-bound. A misspelt member fails at run
    ''' time rather than at compile time.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Controller() As Object
        Get
            Return _SOController
        End Get
    End Property

    Public Property UserPreference(ByVal Setting As String, Optional ByVal DefaultValue As String = Nothing) As String
        Get
            ' The late-bound UserState.Setting result is converted to String. DefaultValue is only
            ' handed to the lookup and does not affect what is stored.
            Return CType((Me.Controller.UserState.Setting(Setting, DefaultValue)), String)
        End Get
        Set(ByVal Value As String)
            ' The setter ignores DefaultValue and writes Value under the given key.
            Controller.UserState.Setting(Setting) = Value
        End Set
    End Property

    Private _Utility As SOUtility

    ''' <summary>
    ''' These defaults stay in effect until the controller raises the licence type and mode events.
    ''' A host that never raises them leaves the add-in seeing Enterprise and Retail.
    ''' </summary>
    Private _LicenseType As SOApplicationLicenseType = SOApplicationLicenseType.soasLicenseType_Enterprise
    Private _LicenseMode As SOApplicationLicenseMode = SOApplicationLicenseMode.soasLicenseMode_Retail

    Public ReadOnly Property LicenseType() As SOApplicationLicenseType
        Get
            Return _LicenseType
        End Get
    End Property

    Public ReadOnly Property LicenseMode() As SOApplicationLicenseMode
        Get
            Return _LicenseMode
        End Get
    End Property

    Public ReadOnly Property Utility() As SOUtility
        Get
            ' Created on first access and then reused for the life of this instance; Data and IO
            ' follow the same rule.
            If _Utility Is Nothing Then
                _Utility = New SOUtility()
            End If
            Return _Utility
        End Get
    End Property

    Private _Data As SODataHelper
    Public ReadOnly Property Data() As SODataHelper
        Get
            If _Data Is Nothing Then
                _Data = New SODataHelper
            End If
            Return _Data
        End Get
    End Property

    Private _IO As SOSimpleIO
    Public ReadOnly Property IO() As SOSimpleIO
        Get
            If _IO Is Nothing Then
                _IO = New SOSimpleIO
            End If
            Return _IO
        End Get
    End Property

#End Region

#Region "Application Generated Events"

    Private Sub _SOController_OnPrintRequest(ByVal e As SOPrintArguments) Handles _SOController.OnPrintRequest
        RaiseEvent Addin_OnPrintRequest(e)
    End Sub

    Private Sub _SOController_SessionStart() Handles _SOController.SessionStart
        RaiseEvent Addin_SessionStart()
    End Sub

    Private Sub _SOController_SessionEnd() Handles _SOController.SessionEnd
        RaiseEvent Addin_SessionEnd()
    End Sub

    Private Sub _SOController_OnRequestDataSaveInAddin(ByVal e As SOIOSaveArgument) Handles _SOController.OnRequestDataSaveInAddin
        RaiseEvent Addin_DataSaveRequest(e)
    End Sub

    Private Sub _SOController_OnExportRequest(ByVal e As SOExportArgument) Handles _SOController.OnExportRequest
        RaiseEvent Addin_ExportRequest(e)
    End Sub

    Private Sub _SOController_OnExportBuildListRequest(ByVal e As SOFileIOInfoCollection) Handles _SOController.OnExportBuildListRequest
        RaiseEvent Addin_ExportBuildListRequest(e)
    End Sub

    Private Sub _SOController_AddinEnd() Handles _SOController.AddinEnd
        RaiseEvent Addin_AddinEnd()
    End Sub

    Private Sub _SOController_AddinStart() Handles _SOController.AddinStart
        RaiseEvent Addin_AddinStart()
    End Sub

    ' This should be private as it only is handled by the controller event.
    Private Sub _SOController_OnSetActiveNodeTitleRequest(ByVal NodeTitle As String, ByVal ForAddin As Boolean) Handles _SOController.OnSetActiveNodeTitleRequest
        ' Title changes not flagged for the add-in are dropped here and never raise
        ' Addin_TitleChange.
        If ForAddin Then
            RaiseEvent Addin_TitleChange(NodeTitle)
        End If
    End Sub

    ''' <summary>
    ''' Because e is ByRef, a handler that sets it changes the value the controller reads back. With
    ''' several handlers, the last assignment wins.
    ''' </summary>
    Private Sub _SOController_OnUseCustomFindReplace(ByRef e As Boolean) Handles _SOController.OnUseCustomFindReplace
        RaiseEvent Addin_UseCustomFindReplace(e)
    End Sub

    Private Sub _SOController_OnFindReplaceRequest(ByVal e As SOSearchCriteria) Handles _SOController.OnFindReplaceRequest
        RaiseEvent Addin_FindReplaceRequest(e)
    End Sub

    ''' <summary>
    ''' This is ByRef, like the find/replace flag, so a handler may replace the whole argument
    ''' object and the controller sees the replacement.
    ''' </summary>
    Private Sub _SOController_OnConfigure(ByRef e As SOAddinConfigurationArgument) Handles _SOController.OnConfigure
        RaiseEvent Addin_Configure(e)
    End Sub

    Private Sub _SOController_OnOutputRequest(ByVal e As SOOutputArgument) Handles _SOController.OnOutputRequest
        RaiseEvent Addin_OutputRequest(e)
    End Sub

#End Region

End Class
End Namespace
