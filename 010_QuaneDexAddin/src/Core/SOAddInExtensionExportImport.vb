' Declares an extension type that adds nothing beyond what SOAddInExtensionBase provides.
Namespace Core
Public Class SOAddInExtensionExportImport
    Inherits SOAddInExtensionBase
End Class
End Namespace
