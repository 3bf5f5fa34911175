' Keyed collection of SOFileIOInfo entries stored under their command key, with typed lookups by
' position or by key.
Option Strict On
Option Explicit On 

Namespace IO.Export
Public Class SOFileIOInfoCollection
    Inherits QuaneDex.Addin.Collections.BaseCollection

    Public Overloads Sub Add(ByVal Title As String, ByVal CommandKey As String, ByVal Extension As String, ByVal Description As String)
        Me.Add(New SOFileIOInfo(Title, CommandKey, Extension, Description))
    End Sub
    Public Overloads Sub Add(ByVal Title As String, ByVal CommandKey As String, ByVal Extension As String)
        Me.Add(New SOFileIOInfo(Title, CommandKey, Extension))
    End Sub
    Public Overloads Sub Add(ByVal o As SOFileIOInfo)
        ' Entries that fail IsValid, or whose command key Exist reports, are dropped silently, so
        ' the first registration of a key wins; a Nothing argument throws on o.CommandKey.
        If Me.Exist(o.CommandKey) = False And o.IsValid Then
            'Doesn't exist, add it
            MyBase.Add(o, o.CommandKey)
        End If
    End Sub
    Default Public Overloads ReadOnly Property [Item](ByVal Index As Integer) As SOFileIOInfo
        Get
            Return DirectCast(MyBase.Item(Index), SOFileIOInfo)
        End Get
    End Property
    Default Public Overloads ReadOnly Property [Item](ByVal Key As String) As SOFileIOInfo
        Get
            Dim r As Object
            ' The result is cast directly, so a stored object of another type would throw
            ' InvalidCastException.
            r = MyBase.Item(Key)
            Return DirectCast(r, SOFileIOInfo)
        End Get
    End Property
End Class
End Namespace
