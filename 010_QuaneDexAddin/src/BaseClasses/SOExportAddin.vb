' Base class for export add-ins. It owns an SOAddInExtensionExportImport, forwards each of that
' object's events unchanged through its own events of the same names, and reports its type as an
' export add-in. AddinInformation and Configure are Overridable. Reading the AddIn property first
' stamps the controller's AddinKey with AddinInformation.UniqueGUID, so the key comes from
' whichever AddinInformation override is in effect.
Imports System.Windows.Forms
Imports QuaneDex.Addin.Core
Imports QuaneDex.Addin.Interfaces

Namespace BaseClasses

    Public Class SOExportAddin
        Implements QuaneDex.Addin.Interfaces.SOAddInExtensionExportImportInterface, QuaneDex.Addin.Interfaces.SOAddInExtensionCommonInterface, QuaneDex.Addin.Interfaces.SOAddInConfigurationInterface


        Public Event Addin_ExportBuildListRequest(ByVal e As QuaneDex.Addin.IO.Export.SOFileIOInfoCollection)
        Public Event Addin_Configure(ByRef e As QuaneDex.Addin.Arguments.SOAddinConfigurationArgument)
        Public Event Addin_SessionStart()
        Public Event Addin_AddinEnd()
        Public Event Addin_AddinStart()
        Public Event Addin_SessionEnd()
        Public Event Addin_ExportRequest(ByVal e As QuaneDex.Addin.Arguments.SOExportArgument)

        ''' <summary>
        ''' WithEvents makes the Handles clauses below follow whatever object is assigned, including
        ''' one set through the AddIn property, so forwarding keeps working after replacement.
        ''' </summary>
        Private WithEvents _SOAddInExtension As New Core.SOAddInExtensionExportImport

        Public Overridable ReadOnly Property AddinInformation() As QuaneDex.Addin.Core.SOAddinClassInfo Implements QuaneDex.Addin.Interfaces.SOAddInExtensionCommonInterface.AddinInformation
            Get
                ' Returns a new default info object on every read, so unless overridden the
                ' AddinKey is whatever UniqueGUID a fresh SOAddinClassInfo holds.
                Return New QuaneDex.Addin.Core.SOAddinClassInfo
            End Get
        End Property

        Public ReadOnly Property AddinType() As QuaneDex.Addin.Interfaces.SOAddinType Implements QuaneDex.Addin.Interfaces.SOAddInExtensionCommonInterface.AddinType
            Get
                Return QuaneDex.Addin.Interfaces.SOAddinType.SOAddin_Export
            End Get
        End Property

        Public Property AddIn() As QuaneDex.Addin.Core.SOAddInExtensionExportImport Implements QuaneDex.Addin.Interfaces.SOAddInExtensionExportImportInterface.AddIn
            Get
                Try
                    ' If the cast to SOController or the info lookup fails, the message is shown
                    ' and the extension is still returned without the key set.
                    CType(_SOAddInExtension.Controller, QuaneDex.Addin.IO.SOController).AddinKey = Me.AddinInformation.UniqueGUID
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
                Return _SOAddInExtension
            End Get

            Set(ByVal Value As QuaneDex.Addin.Core.SOAddInExtensionExportImport)
                _SOAddInExtension = Value
            End Set
        End Property

        Private Sub _SOAddInExtension_Addin_ExportRequest(ByVal e As QuaneDex.Addin.Arguments.SOExportArgument) _
        Handles _SOAddInExtension.Addin_ExportRequest
            RaiseEvent Addin_ExportRequest(e)
        End Sub

        Private Sub _SOAddInExtension_Addin_ExportBuildListRequest(ByVal e As QuaneDex.Addin.IO.Export.SOFileIOInfoCollection) Handles _SOAddInExtension.Addin_ExportBuildListRequest
            RaiseEvent Addin_ExportBuildListRequest(e)
        End Sub

        Private Sub _SOAddInExtension_Addin_SessionStart() Handles _SOAddInExtension.Addin_SessionStart
            RaiseEvent Addin_SessionStart()
        End Sub

        Private Sub _SOAddInExtension_Addin_SessionEnd() Handles _SOAddInExtension.Addin_SessionEnd
            RaiseEvent Addin_SessionEnd()
        End Sub

        Private Sub _SOAddInExtension_Addin_AddinEnd() Handles _SOAddInExtension.Addin_AddinEnd
            RaiseEvent Addin_AddinEnd()
        End Sub

        Private Sub _SOAddInExtension_Addin_AddinStart() Handles _SOAddInExtension.Addin_AddinStart
            RaiseEvent Addin_AddinStart()
        End Sub

        ''' <summary>
        ''' Does nothing unless overridden.
        ''' </summary>
        Public Overridable Sub Configure() Implements QuaneDex.Addin.Interfaces.SOAddInConfigurationInterface.Configure
        End Sub

        ''' <summary>
        ''' e is ByRef, so a handler of the forwarded event can replace the argument and the change
        ''' reaches the extension that raised it.
        ''' </summary>
        Private Sub _SOAddInExtension_Addin_Configure(ByRef e As QuaneDex.Addin.Arguments.SOAddinConfigurationArgument) Handles _SOAddInExtension.Addin_Configure
            RaiseEvent Addin_Configure(e)
        End Sub
    End Class


End Namespace
