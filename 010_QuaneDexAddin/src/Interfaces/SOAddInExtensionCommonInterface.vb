Imports QuaneDex.Addin.Core

Namespace Interfaces

    ''' <summary>
    ''' Both properties are read-only, so the host can only query the add-in's information and type.
    ''' </summary>
    Public Interface SOAddInExtensionCommonInterface

        ReadOnly Property AddinInformation() As SOAddinClassInfo

        ReadOnly Property AddinType() As SOAddinType

    End Interface


    Public Interface SOAddInExtensionInputOutputInterface

        'AddIn should not be a Write property of the property owner

        Property AddIn() As SOAddInExtensionExportImport

    End Interface

    Public Interface SOAddInExtensionExportImportInterface
        'AddIn should not be a Write property of the property owner
        Property AddIn() As SOAddInExtensionExportImport
    End Interface

    Public Interface SOAddInExtensionWorkspaceInterface
        'AddIn should not be a Write property of the property owner

        Property AddIn() As SOAddInExtensionWorkspace

    End Interface

    Public Interface SOAddInExtensionOutputInterface
        'AddIn should not be a Write property of the property owner

        Property AddIn() As SOAddInExtensionOutput

    End Interface

    ''' <summary>
    ''' The values are spaced 1000 apart and do not follow declaration order of any other list.
    ''' </summary>
    Public Enum SOAddinType
        SOAddin_DoesNotExist = 0
        SOAddin_Workspace = 1000
        SOAddin_Export = 2000
        SOAddin_Import = 3000
        SOAddin_InputOutput = 4000
        SOAddin_NodeOutput = 5000
    End Enum

End Namespace
