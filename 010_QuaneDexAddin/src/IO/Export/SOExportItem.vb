' Plain data holder for one exported node: its table data, keys, titles, icons and tree-layout
' hints. The export enumerator creates an empty instance on each Current call, and event handlers
' fill in its fields.
Option Strict On
Option Explicit On 

Imports QuaneDex.Addin.Arguments
Imports System.Windows.Forms.HtmlDocument
Imports System.Drawing

Namespace IO.Export
Public Class SOExportItem
    Public NodeData As System.Data.DataTable
    Public NodeKey As String
    Public NodeTitle As String
    Public AddinKey As String
    Public AddinTitle As String
    Public ParentKey As String
    Public HasChildren As Boolean
    Public HasNextSibling As Boolean
    Public NodeIcon32 As System.Drawing.Icon
    Public NodeIcon16 As System.Drawing.Icon
    Public NodeIconKeyName As String
    Public Expanded As Boolean
    Public IndentLevel As Integer


End Class

End Namespace
