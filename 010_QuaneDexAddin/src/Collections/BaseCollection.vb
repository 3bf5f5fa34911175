' Stores objects by string key or position on NameObjectCollectionBase, where lookups that fail
' return Nothing rather than throwing and removals ignore failures. Exist depends on that Nothing
' result, so an entry stored as Nothing reads as absent.
Option Strict On
Option Explicit On 

Namespace Collections

Public Class BaseCollection
    Inherits System.Collections.Specialized.NameObjectCollectionBase
    Default Public Overridable ReadOnly Property Item(ByVal Key As String) As Object
        Get
            Try
                ' When several entries share a key, BaseGet returns the first of them.
                Return MyBase.BaseGet(Key)
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    Default Public Overridable ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            Try
                Return MyBase.BaseGet(Index)
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    Public Overridable Function Exist(ByVal Key As String) As Boolean
        ' An entry whose value is Nothing also counts as missing here.
        Return Item(Key) Is Nothing = False
    End Function

    Public Overridable Function Exist(ByVal Index As Integer) As Boolean
        Return Item(Index) Is Nothing = False
    End Function

    Public Overridable Sub Add(ByVal oObject As Object, ByVal Index As Integer)
        ' Replaces the entry already at Index; an index outside 0 to Count-1 throws, so this
        ' overload never appends.
        MyBase.BaseSet(Index, oObject)
    End Sub

    Public Overridable Sub Add(ByVal oObject As Object, ByVal sKey As String)
        ' Overwrites the first entry with this key, or adds a new entry when none has it.
        MyBase.BaseSet(sKey, oObject)
    End Sub

    ''' <summary>
    ''' Every call adds another entry under the same empty key; the string indexer finds only the
    ''' first of them.
    ''' </summary>
    Public Overridable Sub Add(ByVal oObject As Object)
        MyBase.BaseAdd("", oObject)
    End Sub

    Public Sub Remove(ByVal Key As String)
        Try
            MyBase.BaseRemove(Key)
        Catch
        End Try
    End Sub

    Public Sub Remove(ByVal Index As Integer)
        Try
            MyBase.BaseRemoveAt(Index)
        Catch
        End Try
    End Sub

    Public Sub New()

    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator
        ' Enumerates an array of the values, so changing the collection during the loop does not
        ' disturb it.
        Return Me.BaseGetAllValues.GetEnumerator()
    End Function

    Public Sub Clear()
        MyBase.BaseClear()
    End Sub
End Class

End Namespace
