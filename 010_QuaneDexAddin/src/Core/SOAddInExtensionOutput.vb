' Exposes per-document settings by passing reads and writes straight through to the controller's
' document state.
Imports System.Web.HttpUtility
Namespace Core
Public Class SOAddInExtensionOutput
    Inherits SOAddInExtensionBase

    ''' <summary>
    ''' The getter hands DefaultValue on to the store, while the setter ignores it.
    ''' </summary>
    Public Property DocumentPreference(ByVal Setting As String, Optional ByVal DefaultValue As String = Nothing) As String
        Get
            Return Controller.DocumentState.Setting(Setting, DefaultValue)
        End Get
        Set(value As String)
            Controller.DocumentState.Setting(Setting) = value
        End Set
    End Property

End Class
End Namespace
