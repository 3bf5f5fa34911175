' Presents an export run as an enumerable whose items come from event handlers rather than from
' stored data. A loop calls MoveNext, which raises OnMoveNext so a handler can supply the key that
' follows the previous one. Current then raises OnCurrent with that key and a fresh SOExportItem
' for the handler to fill. The processor relays these events to its own subscribers. It answers
' Count, PercentageComplete and HTML rendering the same way, by raising events whose arguments
' handlers set.
Option Strict On
Option Explicit On 

Imports QuaneDex.Addin.Arguments
Imports System.ComponentModel
Imports System.Windows.Forms.HtmlDocument

Namespace IO.Export
Public Class SOExportProcessor
    Implements IEnumerable

    Public Event OnCountRequest(ByRef ItemsCount As Integer)
    Public Event OnReset()
    Public Event OnRenderHTMLRequest(ByVal e As SOIOHTMLRender)
    Public Event OnMoveNext(ByVal PreviousKey As String, ByRef NewCurrentKey As String)

    ''' <summary>
    ''' -1 means not yet known; Count asks handlers, then caches any value they set other than -1,
    ''' including zero.
    ''' </summary>
    Private _Count As Integer = -1

    Private WithEvents iEnum As New SOExportProcessorEnumerator

    Public Event OnCurrent(ByVal Key As String, ByVal ItemValue As SOExportItem)
    Public Event OnPercentComplete(ByRef Percent As Integer)
    Public ReadOnly Property Count() As Integer
        Get
            If _Count = -1 Then
                RaiseEvent OnCountRequest(_Count)
            End If
            Return _Count
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' The same enumerator instance is returned every time, so two loops over one processor
        ' share a position.
        Return iEnum
    End Function
    Private Sub iEnum_OnCurrent(ByVal Key As String, ByVal e As SOExportItem) Handles iEnum.OnCurrent
        ' Exceptions from handlers are swallowed, so the item is returned as far as it was filled.
        Try
            RaiseEvent OnCurrent(Key, e)
        Catch
        End Try
    End Sub

    Private Sub iEnum_OnMoveNext(ByVal PreviousKey As String, ByRef NewCurrentKey As String) Handles iEnum.OnMoveNext
        Try
            RaiseEvent OnMoveNext(PreviousKey, NewCurrentKey)
        Catch
        End Try
    End Sub

    Private Sub iEnum_OnReset() Handles iEnum.OnReset
        RaiseEvent OnReset()
    End Sub

    Public ReadOnly Property PercentageComplete() As Integer
        Get
            Dim i As Integer
            ' Stays 0 if no handler sets it.
            RaiseEvent OnPercentComplete(i)
            Return i
        End Get
    End Property
    Public Function RenderHtmlFromAddin(ByVal e As SOIOHTMLRenderBase) As SOIOHTMLRender
        Dim r As New SOIOHTMLRender(e)
        Try
            RaiseEvent OnRenderHTMLRequest(r)
        Catch
        End Try
        Return r
    End Function

End Class
Friend Class SOExportProcessorEnumerator
    Implements System.Collections.IEnumerator


    Public Event OnReset()
    Private CurrentKey As String = Nothing


    Public ReadOnly Property [Current]() As Object Implements System.Collections.IEnumerator.Current
        Get
            Dim e As New SOExportItem
            Try
                RaiseEvent OnCurrent(CurrentKey, e)
            Catch
            End Try

            Return e
        End Get
    End Property
    Public Event OnMoveNext(ByVal PreviousKey As String, ByRef NewCurrentKey As String)
    Public Event OnCurrent(ByVal Key As String, ByVal ItemValue As SOExportItem)
    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        ' If no handler assigns NewKey, it stays Nothing and iteration ends; an empty key also
        ' ends it, because VB treats Nothing and "" as equal in this comparison.
        Dim NewKey As String
        Try
            RaiseEvent OnMoveNext(CurrentKey, NewKey)
        Catch
        End Try

        CurrentKey = NewKey

        Return NewKey <> Nothing
    End Function
    Public Sub Reset() Implements System.Collections.IEnumerator.Reset

        ' Clearing the key makes the next MoveNext ask handlers for the first key, passing
        ' PreviousKey as Nothing.
        CurrentKey = Nothing
        RaiseEvent OnReset()
    End Sub
End Class
End Namespace
