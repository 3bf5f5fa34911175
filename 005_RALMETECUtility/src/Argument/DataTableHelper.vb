' Keeps rendering settings for a DataTable inside its ExtendedProperties, so they travel with the
' data to the code that emits HTML. Each entry is keyed by a StyleType name plus optional column
' and row indices, where -1 means absent. Styles sit under that key and attribute collections
' under the same key prefixed with "ATT". The Add and Get methods fill entries, the Exist methods
' test them, and the Write methods queue them on an HtmlTextWriter, which applies them to the next
' tag it begins.
Imports System.Web.UI


Namespace Argument


Public Class DataTableHelper


    ''' <summary>
    ''' Only the member name, via ToString, goes into keys; the numbers do not follow declaration
    ''' order, with Row as 6 and Columns as 7.
    ''' </summary>
    Enum StyleType
        Table = 1
        TD = 2
        TR = 3
        Cell = 4
        Column = 5
        Columns = 7
        Row = 6
    End Enum

    Function GetKeyName(ByVal i As StyleType) As String
        Return GetKeyName(i, -1, -1)
    End Function

    ''' <summary>
    ''' The key is the enum name plus whichever indices are not -1. For example, Cell with column 2
    ''' and row 5 gives "CellC_2_R_5", Row with row 4 gives "RowR_4", and Table alone gives "Table".
    ''' A real index of -1 cannot be told from an omitted one.
    ''' </summary>
    Function GetKeyName(ByVal i As StyleType, ByVal Column As Integer, ByVal row As Integer) As String
        If Column = -1 And row <> -1 Then
            Return i.ToString & "R_" & row
        ElseIf Column <> -1 And row = -1 Then
            Return i.ToString & "C_" & Column
        ElseIf Column <> -1 And row <> -1 Then
            Return i.ToString & "C_" & Column & "_R_" & row
        Else
            Return i.ToString
        End If

    End Function

    Function GetColumnStyleKey(ByVal Column As Integer) As String
        Return GetKeyName(StyleType.Column, Column, -1)
    End Function

    Function GetTDStyleKey() As String
        Return GetKeyName(StyleType.TD)
    End Function
    Function GetTRStyleKey() As String
        Return GetKeyName(StyleType.TR)
    End Function

    Function GetTableStyleKey() As String
        Return GetKeyName(StyleType.Table)

    End Function

    Function GetCellStyleKey(ByVal Column As Integer, ByVal Row As Integer) As String
        Return GetKeyName(StyleType.Cell, Column, Row)
    End Function

    ''' <summary>
    ''' This returns True only when the "ATT" entry holds an AttributeCollection. Because
    ''' GetAttributes creates an empty collection on first access, it also returns True after a mere
    ''' read.
    ''' </summary>
    Function AttributesExist(ByRef t As DataTable, ByVal i As StyleType, Optional ByVal Column As Integer = -1, Optional ByVal Row As Integer = -1) As Boolean
        With t.ExtendedProperties
            If .Item(GetAttributesKeyName(GetKeyName(i, Column, Row))) Is Nothing Then
                Return False
            Else
                Return TypeOf .Item(GetAttributesKeyName(GetKeyName(i, Column, Row))) Is AttributeCollection
            End If
        End With
    End Function
    Function TableCellStyleExist(ByRef t As DataTable, ByVal Column As Integer, ByVal Row As Integer) As Boolean
        Return StyleExist(t, GetCellStyleKey(Column, Row))
    End Function

    Function TableColumnStyleExist(ByRef t As DataTable, ByVal c As Integer) As Boolean
        Return StyleExist(t, GetColumnStyleKey(c))
    End Function

    Function TableTDStyleExist(ByRef t As DataTable) As Boolean
        Return StyleExist(t, GetTDStyleKey)
    End Function

    Function TableTRStyleExist(ByRef t As DataTable) As Boolean
        Return StyleExist(t, GetTRStyleKey)
    End Function


    Function TableStyleExist(ByRef t As DataTable) As Boolean
        Return StyleExist(t, GetTableStyleKey)
    End Function

    ''' <summary>
    ''' A missing key reads as Nothing, so both a missing entry and one holding a non-Style object
    ''' count as absent.
    ''' </summary>
    Function StyleExist(ByRef t As DataTable, ByVal Key As String) As Boolean
        With t.ExtendedProperties
            If .Item(Key) Is Nothing Then
                Return False
            Else
                Return TypeOf .Item(Key) Is WebControls.Style
            End If
        End With
    End Function

    ''' <summary>
    ''' A missing key yields Nothing, which WriteStyle skips, so writing an unset style emits
    ''' nothing.
    ''' </summary>
    Sub WriteColumnStyle(ByRef t As DataTable, ByVal o As HtmlTextWriter, ByVal Column As Integer)
        WriteStyle(t.ExtendedProperties.Item(GetColumnStyleKey(Column)), o)
    End Sub

    Sub WriteCellStyle(ByRef t As DataTable, ByVal o As HtmlTextWriter, ByVal Column As Integer, ByVal Row As Integer)
        WriteStyle(t.ExtendedProperties.Item(GetCellStyleKey(Column, Row)), o)

    End Sub

    Sub WriteTableStyle(ByRef t As DataTable, ByVal o As HtmlTextWriter)
        WriteStyle(t.ExtendedProperties.Item(GetTableStyleKey), o)
    End Sub

    Sub WriteTRStyle(ByRef t As DataTable, ByVal o As HtmlTextWriter)
        WriteStyle(t.ExtendedProperties.Item(GetTRStyleKey), o)
    End Sub

    Sub WriteTDStyle(ByRef t As DataTable, ByVal o As HtmlTextWriter)
        WriteStyle(t.ExtendedProperties.Item(GetTDStyleKey), o)
    End Sub

    Sub WriteStyle(ByVal s As WebControls.Style, ByVal o As HtmlTextWriter)
        If s Is Nothing Then Exit Sub
        s.AddAttributesToRender(o)
    End Sub


    ''' <summary>
    ''' Each stored name and value is queued on the writer; nothing appears until the writer begins
    ''' its next tag.
    ''' </summary>
    Sub WriteAttributes(ByVal s As AttributeCollection, ByVal o As HtmlTextWriter)
        If s Is Nothing Then Exit Sub
        Dim Key As String
        For Each Key In s.Keys
            o.AddAttribute(Key, s.Item(Key))
        Next
    End Sub

    ''' <summary>
    ''' This goes through GetAttributes, so writing an unset key first stores an empty collection
    ''' under it.
    ''' </summary>
    Function WriteAttributes(ByRef t As DataTable, ByVal I As StyleType, ByVal o As HtmlTextWriter, Optional ByVal Column As Integer = -1, Optional ByVal Row As Integer = -1)
        WriteAttributes(GetAttributes(t, GetKeyName(I, Column, Row)), o)
    End Function


    Sub AddColumnStyle(ByRef t As DataTable, ByVal s As WebControls.Style, ByVal Column As Integer)
        AddStyle(t, s, GetColumnStyleKey(Column))
    End Sub

    Sub AddCellStyle(ByRef t As DataTable, ByVal s As WebControls.Style, ByVal Column As Integer, ByVal Row As Integer)
        AddStyle(t, s, GetCellStyleKey(Column, Row))
    End Sub

    Sub AddTableStyle(ByRef t As DataTable, ByVal s As WebControls.Style)
        AddStyle(t, s, GetTableStyleKey)
    End Sub

    Sub AddTDStyle(ByRef t As DataTable, ByVal s As WebControls.Style)
        AddStyle(t, s, GetTDStyleKey)
    End Sub

    Sub AddTRStyle(ByRef t As DataTable, ByVal s As WebControls.Style)
        AddStyle(t, s, GetTRStyleKey)
    End Sub

    ''' <summary>
    ''' A missing or non-Style entry is replaced with an empty Style before merging. MergeWith
    ''' leaves properties already set untouched, so for each property the first value added under a
    ''' key wins and later calls only fill gaps.
    ''' </summary>
    Private Sub AddStyle(ByRef t As DataTable, ByVal s As WebControls.Style, ByVal Key As String)
        With t.ExtendedProperties
            If Not StyleExist(t, Key) Then
                .Remove(Key)
                .Add(Key, New WebControls.Style)

            End If
            DirectCast(.Item(Key), WebControls.Style).MergeWith(s)
        End With

    End Sub
    ''' <summary>
    ''' The attribute name is the enum member's name, for example "Class".
    ''' </summary>
    Sub AddAttribute(ByRef T As DataTable, ByVal Key As HtmlTextWriterAttribute, ByVal Value As String, ByVal I As StyleType, Optional ByVal Column As Integer = -1, Optional ByVal Row As Integer = -1)
        GetAttributes(T, GetKeyName(I, Column, Row)).Add(Key.ToString, Value)
    End Sub

    Function GetAttributes(ByRef t As DataTable, ByVal I As StyleType, Optional ByVal Column As Integer = -1, Optional ByVal Row As Integer = -1) As AttributeCollection
        Return GetAttributes(t, GetKeyName(I, Column, Row))
    End Function
    ''' <summary>
    ''' The prefix keeps attribute entries apart from style entries built from the same base key.
    ''' </summary>
    Private Function GetAttributesKeyName(ByVal Key As String) As String
        Return "ATT" & Key
    End Function
    Function GetAttributes(ByRef t As DataTable, ByVal Key As String) As AttributeCollection

        If t.ExtendedProperties.Item(GetAttributesKeyName(Key)) Is Nothing Then
            ' A StateBag created with True ignores case, so attribute names that differ only by
            ' case share one entry.
            t.ExtendedProperties.Item(GetAttributesKeyName(Key)) = New AttributeCollection(New StateBag(True))
        End If
        Return DirectCast(t.ExtendedProperties.Item(GetAttributesKeyName(Key)), AttributeCollection)
    End Function

End Class


End Namespace
