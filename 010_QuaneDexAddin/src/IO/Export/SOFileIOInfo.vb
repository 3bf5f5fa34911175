' Describes one export file type: a title, a command key, an extension and an optional
' description. The Extension setter makes input start with a dot, so one getter returns the stored
' value and the other strips the dots. IsValid requires the title, command key and extension to be
' set.
Option Strict On
Option Explicit On 

Namespace IO.Export
Public Class SOFileIOInfo
    Private _Title As String
    Private _CommandKey As String
    Private _Extension As String
    Private _Description As String

    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property
    Public Function GetExtensionWithDot() As String
        Return _Extension
    End Function
    Public Function GetExtensionNoDot() As String
        Dim r As String
        Try
            ' Removes every dot, not only the leading one: ".tar.gz" gives "targz"; a Nothing
            ' extension leaves r as Nothing.
            r = _Extension.Replace(".", "")
        Catch
        End Try
        Return r
    End Function
    Public Function IsValid() As Boolean
        ' And evaluates all three tests without short-circuiting, which is harmless here because
        ' none of them can throw.
        Return _Title IsNot Nothing And _CommandKey IsNot Nothing And _Extension IsNot Nothing
    End Function

    Public Property Extension() As String
        Get
            Return _Extension
        End Get
        Set(ByVal Value As String)
            ' Example: "csv" becomes ".csv", while ".csv" and Nothing are stored unchanged.
            If Value IsNot Nothing AndAlso Value.StartsWith(".") = False Then
                Value = "." & Value
            End If

            _Extension = Value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
        End Set
    End Property
    Public Property CommandKey() As String
        Get
            Return _CommandKey
        End Get
        Set(ByVal Value As String)
            _CommandKey = Value
        End Set
    End Property
    Public Sub New(ByVal iTitle As String, ByVal iCommandKey As String, ByVal iExtension As String, ByVal iDescription As String)
        Me.CommandKey = iCommandKey
        Me.Title = iTitle
        Me.Extension = iExtension
        Me.Description = iDescription
    End Sub
    Public Sub New(ByVal iTitle As String, ByVal iCommandKey As String, ByVal iExtension As String)
        Me.CommandKey = iCommandKey
        Me.Title = iTitle
        Me.Extension = iExtension
    End Sub

    Public Sub New()

    End Sub
End Class
End Namespace
