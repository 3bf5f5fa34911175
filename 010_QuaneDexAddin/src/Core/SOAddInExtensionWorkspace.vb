' Gives the workspace extension its public members, most of which forward directly to the
' inherited Controller for title, focus, node links, option support, file-saved notices and
' document settings. The printer, spell-check and automation helpers are built on first read and
' then cached, so later reads return the same instance.
Imports QuaneDex.Addin.Utility
Imports QuaneDex.Addin.IO
Imports System.Web.HttpUtility
Imports QuaneDex.Addin.Arguments
Imports System.ComponentModel

Namespace Core
Public Class SOAddInExtensionWorkspace
    Inherits SOAddInExtensionBase
    ''' <summary>
    ''' Each backing field stays Nothing until its property getter first runs.
    ''' </summary>
    Private WithEvents _Printer As SOPrint
    Private _SpellCheck As SOSpellCheck
    Private _Automation As Automation.SOWorkspaceAutomation

    Public Sub SendNewFileSavedNotice(ByVal NewFilePath As String)
        'NOTE: evil late binding call below is necessary to avoid ClassInterface.None V.Net 2005 bug 
        '   (See "How To Create a C++ Component That Calls a Visual Basic .NET Component" - 331300)
        Controller.SendNewFileSavedNotice(NewFilePath)
    End Sub
    Public Sub SupportsOptionCommand(ByVal e As SOAppOptionsCommandEnum, ByVal IsSupported As Boolean)
        ' If soaOptionsCMD_NONE arrives with IsSupported True, the flag is forced to False before
        ' it is passed on, so the none value is never reported as supported.
        If e = SOAppOptionsCommandEnum.soaOptionsCMD_NONE Then IsSupported = False
        Controller.SupportsOptionCommand(e, IsSupported)
    End Sub
    Public Property Printer() As SOPrint
        Get
            ' Assigning Nothing through the setter makes the next read build a fresh SOPrint.
            If _Printer Is Nothing Then
                Me._Printer = New SOPrint
            End If
            Return _Printer
        End Get
        Set(value As SOPrint)
            Me._Printer = value
        End Set
    End Property

    Public Property SpellCheck() As SOSpellCheck
        Get
            If _SpellCheck Is Nothing Then
                Me._SpellCheck = New SOSpellCheck
            End If
            Return _SpellCheck
        End Get
        Set(value As SOSpellCheck)
            Me._SpellCheck = value
        End Set
    End Property

    ''' <summary>
    ''' The helper receives this extension in its constructor, and there is no setter, so one
    ''' instance serves for the lifetime of this object.
    ''' </summary>
    Public ReadOnly Property Automation() As Automation.SOWorkspaceAutomation
        Get
            If _Automation Is Nothing Then
                _Automation = New Automation.SOWorkspaceAutomation(Me)
            End If
            Return _Automation
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the active node's title through the controller, not a value stored here.
    ''' </summary>
    Public Property Title() As String
        Get
            Return Controller.GetActiveNodeTitle()
        End Get
        Set(ByVal value As String)
            Controller.SetActiveNodeTitle(value, False)
        End Set
    End Property
    Public Sub SetFocus()
        Controller.SetFocus()
    End Sub
    Public Function OpenNodeLink(ByVal e As SONodeLinkArgument) As Boolean
        ' IsActive starts True; the controller's handler sets it ByRef to the outcome.
        Dim IsActive As Boolean = True
        Controller.OpenNodeLink(e, IsActive)
        Return IsActive
    End Function
    ''' <summary>
    ''' Same pass-through as the output extension: DefaultValue only affects reads.
    ''' </summary>
    Public Property DocumentPreference(ByVal Setting As String, Optional ByVal DefaultValue As String = Nothing) As String
        Get
            Return Controller.DocumentState.Setting(Setting, DefaultValue)
        End Get
        Set(ByVal value As String)
            Controller.DocumentState.Setting(Setting) = value
        End Set
    End Property

End Class
End Namespace
