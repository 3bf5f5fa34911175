Imports System.Web

''' <summary>
''' Colour helpers of the hub; no member is in use yet.
''' </summary>
Public Class RALMETECColorOperations
End Class

''' <summary>
''' Date helpers of the hub; no member is in use yet.
''' </summary>
Public Class DateOperations
End Class

''' <summary>
''' Icon helpers of the hub; no member is in use yet.
''' </summary>
Public Class IconOperations
End Class

''' <summary>
''' HTML helpers of the hub; no member is in use yet.
''' </summary>
Public Class HTMLOperations
End Class

''' <summary>
''' E-mail helper of the hub, bound to the request context it was created for.
''' </summary>
Public Class EmailClass

    Private oContext As HttpContext

    Public Sub New(ByVal c As HttpContext)
        oContext = c
    End Sub

End Class
