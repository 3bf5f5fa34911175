Imports System.Data
Imports Microsoft
Imports QuaneDex.Addin.Utility
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Data

    ''' <summary>
    ''' Stores export settings as extended properties: the export table name on the DataSet, and the
    ''' key column and excluded column list on the table. Column types survive XML through a one-row
    ''' SOSYS_ table.
    ''' </summary>
    Public Class SODataHelper
        ''' <summary>
        ''' Holds a comma-separated list of excluded column names on the table, for example
        ''' "Notes,Id".
        ''' </summary>
        Private ColumnsDropped As String = "ColumnsDropped"
        Private SelectedExportTable As String = "SelectedExportTable"
        Private PrimaryKey As String = "PrimaryKey"

        'When a DataSet gets serialized as XML, it does not preserve 
        'the column data types which we sometimes convert the strings to temporarily 
        'during data analysis. These data types are important because when we persist
        'a data object to the database, we need to know the data types of the columns
        'so we can create the appropriate tables.
        'This data provider serializes and deserializes the dataset as xml.
        'We need a way to re-establish the datatype info when we come back from a
        'persistent medium that does not support the level of datatype info that we support.
        'An additional table has to be added that contains the datatype settings of the 
        'other table as follows:
        '   
        'SOSYS_<table name> -> table with single row, column names are all the same as the table itself
        '                   -> column values contain the data type number of each column
        Public Function DataSetToXml(ByVal d As DataSet) As String
            Return d.GetXml
        End Function

        Public Function DataSetFromXml(ByVal xml As String) As DataSet
            Dim d As DataSet
            d = New DataSet
            d.ReadXml(New System.IO.StringReader(xml))
            Return d
        End Function

        ''' <summary>
        ''' Adds the system table to the caller's DataSet itself. It is added only when some column
        ''' of the export table carries an embedded DType, and it is always added as the last table,
        ''' which is where DeSerialize looks for it.
        ''' </summary>
        Public Function Serialize(ByVal d As DataSet) As String

            Dim t As DataTable
            t = GetSelectedExportTable(d)
            If HasEmbeddedDataType(t) = True Then
                Dim tSys As DataTable 'system table to hold datatype definitions
                tSys = CreateNewSystemTable(t)
                tSys = ConvertDTypeToColumn(t, tSys)
                ' A system table from an earlier call is replaced, not added again.
                If d.Tables.Contains(tSys.TableName) Then d.Tables.Remove(tSys.TableName)
                d.Tables.Add(tSys)
            End If

            Return d.GetXml

        End Function

        ''' <summary>
        ''' Target is rebuilt: every column is added untyped under the source column's name, and one
        ''' row holds each source column's type number.
        ''' </summary>
        Private Function ConvertDTypeToColumn(ByVal Source As DataTable, ByVal Target As DataTable) As DataTable
            Dim d As DataColumn
            Target.Columns.Clear()
            Target.Rows.Clear()

            For Each d In Source.Columns
                Target.Columns.Add(d.ColumnName)
            Next

            Dim dr As DataRow
            dr = Target.NewRow
            For Each d In Source.Columns
                dr(d.ColumnName) = CInt(ConvertDataType(d))
            Next

            Target.Rows.Add(dr)
            Return Target
        End Function

        Private Function CreateNewSystemTable(ByVal t As DataTable) As DataTable
            Dim sys As DataTable
            sys = New DataTable
            ' VB's = Nothing comparison is also true for an empty name, so an unnamed table gets
            ' the fixed name.
            If t.TableName = Nothing Then
                sys.TableName = "SOSYS_DataTable"
            Else
                sys.TableName = "SOSYS_" & t.TableName
            End If
            Return sys
        End Function

        Public Function DeSerialize(ByVal xml As String) As DataSet

            Dim d As DataSet
            d = New DataSet
            'The system table, if present, is removed 
            'before the dataset is returned
            Try
                d.ReadXml(New System.IO.StringReader(xml))
                Dim dc As DataColumn
                Dim dt As DataTable
                Dim TName As String
                ' Only the last table is checked, and the prefix may appear anywhere in its name.
                ' Replace strips every occurrence to find the data table.
                If d.Tables(d.Tables.Count - 1).TableName.IndexOf("SOSYS_") > -1 Then
                    TName = d.Tables(d.Tables.Count - 1).TableName.Replace("SOSYS_", "")
                    dt = d.Tables(d.Tables.Count - 1)
                    ' A column that holds rows cannot change its type, so the types go on an empty
                    ' copy of the schema, which then reads the data again.
                    d = d.Clone()
                    For Each dc In d.Tables(TName).Columns
                        ' The type numbers come back from XML as text and are converted to the
                        ' enum before being mapped to a .NET type.
                        dc.DataType = ConvertDataType(CType(dt.Rows(0).Item(dc.ColumnName), SODataTypeEnum))
                    Next
                    d.Tables.Remove(d.Tables(d.Tables.Count - 1).TableName)
                    d.ReadXml(New System.IO.StringReader(xml), XmlReadMode.IgnoreSchema)
                End If

            Catch
            End Try

            Return d
        End Function


        ''' <summary>
        ''' The double conversion normalises the column to the type it would be restored as. Memo
        ''' and unknown types fall to String, so those columns are searched too. Quotes are doubled
        ''' for the filter literal, and the wildcards * and % and brackets are bracketed, for example
        ''' O'Neil gives "( [Name] LIKE '%O''Neil%' )".
        ''' </summary>
        Private Function BuildFindExpression(ByRef c As DataColumn, ByVal e As SOSearchCriteria) As String
            Dim dt As String = ConvertDataType(ConvertDataType(c)).ToString
            If dt = "System.String" Then
                Return "( [" & c.ColumnName & "] LIKE '%" & Regex.Replace(Replace(e.FindExpression, "'", "''"), "[\[\]*%]", "[$0]") & "%' )"
            Else
                ' Returning Nothing tells the callers to leave this column out of the filter.
                Return Nothing
                'Can easily be extended here to allow for search
                'of numerical columns
            End If
        End Function

        Private Function BuildFindExpression(ByRef c As DataColumn, ByVal Expression As String) As String
            Return BuildFindExpression(c, New SOSearchCriteria(Expression))
        End Function


        Public Function Find(ByVal FindIn As String, ByVal Expression As String) As CaptureCollection
            'Creates the search criteria from the supplied text
            Return Find(FindIn, New SOSearchCriteria(Expression))
        End Function


        Public Function Find(ByVal FindIn As String, ByVal e As SOSearchCriteria) As CaptureCollection

            'Also works a expression matching function
            If e Is Nothing = True Or FindIn = Nothing Then
                Return New Regex("n").Match("q").Captures
            End If

            Dim m As Match = Match.Empty
            Dim r As Regex

            If e.FindWholeWordOnly = True Then
                ' Whole-word mode compares the entire text with the entire expression and ignores
                ' word boundaries. The result is signalled as one capture or none.
                If String.Compare(FindIn, e.FindExpression, Not e.MatchCase) = 0 Then
                    Return New Regex("MATCH").Match("MATCH").Captures
                Else
                    Return New Regex("MATCH").Match("NONE").Captures
                End If
            Else

                'See if the string in FindIn matches any one of the words 
                'of the expression

                ' Each word is matched as plain text, and doubled spaces give no empty word.
                For Each s As String In e.FindExpression.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)

                    If e.MatchCase Then
                        r = New Regex(Regex.Escape(s))
                    Else
                        r = New Regex(Regex.Escape(s), RegexOptions.IgnoreCase)
                    End If

                    m = r.Match(FindIn)
                    ' The first word that matches wins. If none matches, m is the last failed
                    ' match and its captures are empty.
                    If m.Success = True Then Exit For

                Next
            End If
            Return m.Captures

        End Function

        Public Function Find(ByVal t As DataTable, ByVal e As SOSearchCriteria) As DataRow()

            'Builds a filter on all columns (OR'd together)
            Try
                Dim sfil As String
                Dim sf As String
                For Each dc As DataColumn In t.Columns
                    'Builds a sql query that looks at all columns
                    'one column at a time, the spaces permit for search
                    'for word permutations, each word is treated as  single
                    'phrase or expression with wild cards on both side of it.
                    'that is what sf is -> for Single Filter
                    If e.FindWholeWordOnly = True Then
                        sf = BuildFindExpression(dc, e.FindExpression)
                        If sf Is Nothing = False Then
                            If sfil Is Nothing Then
                                sfil = sf
                            Else
                                sfil &= " OR " & sf
                            End If
                        End If
                    Else
                        For Each s As String In e.FindExpression.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                            sf = BuildFindExpression(dc, s)
                            If sf Is Nothing = False Then
                                If sfil Is Nothing Then
                                    sfil = sf
                                Else
                                    sfil &= " OR " & sf
                                End If
                            End If
                        Next
                    End If
                Next

                'Select all qualifying rows of the table; with no text column nothing qualifies
                If sfil Is Nothing Then Return New DataRow() {}
                Try
                    Return t.Select(sfil)
                Catch
                    Return Nothing
                End Try

            Catch
                Return Nothing
            End Try

        End Function

        Public Function Find(ByVal t As DataTable, ByVal Expression As String) As DataRow()
            ' An empty expression also returns Nothing without searching.
            If Expression = Nothing Or t Is Nothing = True Then
                Return Nothing
            Else
                Return Find(t, New SOSearchCriteria(Expression))
            End If
        End Function

        Public Function ConvertDataType(ByVal e As DataColumn) As SODataTypeEnum

            Try
                ' An embedded DType takes precedence over the column's actual DataType. A value
                ' that cannot be converted gives sodtEnumUnKnown.
                If HasEmbeddedDataType(e) = True Then
                    Return CType(GetExtendedProperties(e, "DType"), SODataTypeEnum)
                Else
                    Return ConvertDataType(e.DataType)
                End If
            Catch
                Return SODataTypeEnum.sodtEnumUnKnown
            End Try

        End Function

        Public Function ConvertDataType(ByVal e As System.Type) As SODataTypeEnum
            'Please note that types not listed here, such as Guid, are mapped to memo
            Select Case e.ToString
                Case "System.Single" : Return SODataTypeEnum.sodtEnumSingle
                Case "System.Double" : Return SODataTypeEnum.sodtEnumDouble
                Case "System.Int32", "System.Integer" : Return SODataTypeEnum.sodtEnumInteger
                ' Int64 and Int16 become Decimal, so after a round trip through the enum an Int64
                ' column is restored as System.Decimal.
                Case "System.Decimal", "System.Int64", "System.Int16" : Return SODataTypeEnum.sodtEnumDecimal
                Case "System.Boolean" : Return SODataTypeEnum.sodtEnumBoolean
                Case "System.DateTime" : Return SODataTypeEnum.sodtEnumDateTime
                Case "System.String" : Return SODataTypeEnum.sodtEnumString
                Case Else : Return SODataTypeEnum.sodtEnumMemo
            End Select
        End Function

        Public Function ConvertDataType(ByVal e As SODataTypeEnum) As System.Type

            Dim s As String
            ' Currency and Decimal both map to System.Decimal. Memo, String, unknown and any other
            ' value map to System.String.
            Select Case e
                Case SODataTypeEnum.sodtEnumBoolean : s = "Boolean"
                Case SODataTypeEnum.sodtEnumCurrency : s = "Decimal"
                Case SODataTypeEnum.sodtEnumDateTime : s = "DateTime"
                Case SODataTypeEnum.sodtEnumSingle : s = "Single"
                Case SODataTypeEnum.sodtEnumDouble : s = "Double"
                Case SODataTypeEnum.sodtEnumDecimal : s = "Decimal"
                Case SODataTypeEnum.sodtEnumInteger : s = "Int32"
                Case Else : s = "String"
            End Select
            Return System.Type.GetType("System." & s, False, True)

        End Function

        Public Function CreateColumn(ByVal ColumnName As String) As DataColumn
            Return CreateColumn(ColumnName, System.Type.GetType("System.String"))
        End Function


        ''' <summary>
        ''' Returns Nothing instead of throwing when the column cannot be constructed.
        ''' </summary>
        Public Function CreateColumn(ByVal ColumnName As String, ByVal e As System.Type) As DataColumn
            Try
                Return New DataColumn(ColumnName, e)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Function HasEmbeddedDataType(ByVal t As DataTable) As Boolean
            Dim c As DataColumn
            For Each c In t.Columns
                If HasEmbeddedDataType(c) = True Then Return True
            Next
            Return False
        End Function

        Public Function HasEmbeddedDataType(ByVal c As DataColumn) As Boolean
            Return GetExtendedProperties(c, "DType") Is Nothing = False
        End Function

        ''' <summary>
        ''' The DType property is what marks the column as having an embedded type. Failures of
        ''' either step are ignored and the column is still returned, untyped if the type could not
        ''' be set.
        ''' </summary>
        Public Function CreateColumn(ByVal ColumnName As String, ByVal e As SODataTypeEnum) As DataColumn

            'What this function does is to create a new column, and then
            'store the data type number in the extended properties 

            Dim c As DataColumn
            'please note that sodtEnumMemo is created as a string column
            c = New DataColumn(ColumnName)
            Try
                SetExtendedProperties(c, "DType", CType(e, Integer).ToString)
            Catch
            End Try

            Try
                c.DataType = ConvertDataType(e)
                Return c
            Catch
                Return c
            End Try

        End Function

        Public Function ColumnExist(ByVal t As DataTable, ByVal c As String) As Boolean
            Try
                Return t.Columns(c) Is Nothing = False
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Names are matched exactly and case-sensitively against the comma list. A missing list or
        ''' any error means the column is exportable.
        ''' </summary>
        Public Function ColumnIsExportable(ByVal t As DataTable, ByVal c As DataColumn) As Boolean

            Dim ex As String 'Dropped columns list

            Try
                ex = CType(t.ExtendedProperties.Item(ColumnsDropped), String)
            Catch
            End Try

            Try
                If ex = Nothing Then Return True Else Return Array.IndexOf(ex.Split(","c), c.ColumnName) = -1
            Catch
                Return True
            End Try

        End Function

        ''' <summary>
        ''' The late-bound ExtendedProperties call works on DataSet, DataTable and DataColumn. A
        ''' missing key or an object without the property gives Nothing.
        ''' </summary>
        Private Function GetExtendedProperties(ByVal o As Object, ByVal Setting As String) As String
            Dim v As Object
            Try
                v = o.ExtendedProperties.Item(Setting)
            Catch
            End Try
            Try
                Return CType(v, String)
            Catch
                Return Nothing
            End Try
        End Function

        Private Function SetExtendedProperties(ByVal o As Object, ByVal Setting As String, ByVal Value As String) As Boolean
            Try
                ' The key is added when absent and overwritten otherwise. Any failure returns
                ' False instead of throwing.
                If o.ExtendedProperties.Item(Setting) = Nothing Then
                    o.ExtendedProperties.Add(Setting, Value)
                Else
                    o.ExtendedProperties.Item(Setting) = Value
                End If
                Return True
            Catch
                Return False
            End Try
        End Function


        ''' <summary>
        ''' The column's existence is not checked. A name already in the list is not added again, so
        ''' marking "Notes" twice leaves "Notes" unchanged.
        ''' </summary>
        Public Function MarkColumnAsNonExportable(ByVal t As DataTable, ByVal DataColumnName As String) As Boolean
            'Marks a column that should not be exported

            Dim ex As String 'Dropped columns list
            Try
                ex = CType(t.ExtendedProperties.Item(ColumnsDropped), String)
            Catch
            End Try

            If ex = Nothing Then
                'ignore the error that could have been caused by the lack of
                'Column list
                ex = DataColumnName
            Else
                If Array.IndexOf(ex.Split(","c), DataColumnName) <= -1 Then
                    ex = ex & "," & DataColumnName
                End If
            End If

            Return SetExtendedProperties(t, ColumnsDropped, ex)
        End Function

        Public Function MarkColumnAsNonExportable(ByVal t As DataTable, ByVal c As DataColumn) As Boolean
            Return MarkColumnAsNonExportable(t, c.ColumnName)
        End Function

        ''' <summary>
        ''' Only an existing column is stored, and it replaces any earlier key.
        ''' </summary>
        Public Function MarkColumnAsPrimaryKey(ByVal t As DataTable, ByVal ColumnName As String) As Boolean
            Try
                'There is a single primary key
                If t.Columns(ColumnName) Is Nothing = False Then

                    'Store the primary key column name on the table
                    Return SetExtendedProperties(t, PrimaryKey, ColumnName)

                End If
                Return False
            Catch
                Return False
            End Try
        End Function

        Public Function MarkExportTable(ByVal TableName As String, ByVal d As DataSet) As Boolean
            'Determines what table is to be rendered as the object
            Try
                If d.Tables(TableName) Is Nothing = False Then
                    Return SetExtendedProperties(d, SelectedExportTable, TableName)
                Else
                    Return False
                End If
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Columns are removed from the table inside the caller's DataSet, not from a copy.
        ''' </summary>
        Public Function GetSelectedExportTableWithColumnsDropped(ByVal d As DataSet) As DataTable
            Dim t As DataTable
            t = GetSelectedExportTable(d)
            If t Is Nothing = False AndAlso t.ExtendedProperties(ColumnsDropped) Is Nothing = False Then
                DropNonExportableColumns(t)
            End If
            Return t
        End Function

        Public Function GetPrimaryKeyColumnName(ByVal t As DataTable) As String
            Dim s As String
            Try

                s = CType(t.ExtendedProperties(PrimaryKey), String)
                ' Without a stored key the first column is used. A table with no columns yields
                ' Nothing.
                If s Is Nothing Then s = t.Columns(0).ColumnName
                Return s

            Catch
                Return Nothing
            End Try

        End Function

        Public Function GetSelectedExportTable(ByVal d As DataSet) As DataTable
            Dim t As DataTable
            Try
                t = d.Tables(CType(d.ExtendedProperties(SelectedExportTable), String))
            Catch
            End Try
            Try
                ' Falls back to the first table when no table is marked or the marked name no
                ' longer exists. A DataSet with no tables gives Nothing.
                If t Is Nothing = True Then Return d.Tables(0) Else Return t
            Catch
                Return Nothing
            End Try
        End Function


        Public Function AppendRows(ByVal t As DataTable, ByVal r As DataRowCollection) As Boolean
            Try
                Dim d As DataRow
                For Each d In r
                    ' Values are copied by position through ItemArray, so the source column order
                    ' must match t. Rows added before a failure stay in t.
                    t.Rows.Add(d.ItemArray)
                Next
                Return True
            Catch
                Return False
            End Try
        End Function

        Public Function WriteColumnValue(ByVal t As DataTable, ByVal ColumnName As String, ByVal Value As Object) As Object
            Return WriteColumnValue(t, ColumnName, Value, SODataTypeEnum.sodtEnumString)
        End Function

        ''' <summary>
        ''' Uses the table as a one-row settings store. A missing column is created with an embedded
        ''' type and row 0 is created on demand. A Boolean is returned boxed as Object.
        ''' </summary>
        Public Function WriteColumnValue(ByVal t As DataTable, ByVal ColumnName As String, ByVal Value As Object, ByVal DataType As SODataTypeEnum) As Object

            Try

                If t.Columns(ColumnName) Is Nothing = True Then
                    t.Columns.Add(CreateColumn(ColumnName, DataType))
                End If

                If t.Rows.Count = 0 Then
                    Dim nr As DataRow = t.NewRow
                    t.Rows.Add(nr)
                End If
                t.Rows(0).Item(ColumnName) = Value
                Return True

            Catch
                Return False
            End Try

        End Function

        Public Function ReadColumnValue(ByVal t As DataTable, ByVal ColumnName As String) As Object
            Return ReadColumnValue(t, ColumnName, Nothing)
        End Function

        Public Function ReadColumnValue(ByVal t As DataTable, ByVal ColumnName As String, ByVal DefaultValue As Object) As Object

            Try

                ' A column that exists but was never set holds DBNull, which is not Nothing, so
                ' DBNull is returned instead of the default.
                Dim v As Object = t.Rows(0)(ColumnName)
                If v Is Nothing Then v = DefaultValue
                Return v

            Catch
                Return DefaultValue
            End Try

        End Function

        Public Function GetOrCreateTable(ByVal d As DataSet, ByVal TableName As String) As DataTable
            Try
                If d.Tables(TableName) Is Nothing Then
                    d.Tables.Add(New DataTable(TableName))
                End If
                Return d.Tables(TableName)
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Any failure, including a missing list, falls through and returns Nothing.
        ''' </summary>
        Private Function GetDroppedColumnList(ByVal t As DataTable) As String()
            Try
                Return CStr(t.ExtendedProperties(ColumnsDropped)).Split(","c)
            Catch
            End Try
        End Function

        Public Function DropNonExportableColumns(ByVal t As DataTable) As Boolean

            Try

                If t.Columns.Count = 0 Then
                    Return False
                End If

                Dim ns As String
                Dim nsArray As String() = GetDroppedColumnList(t)
                ' Listed names that are not columns are skipped. The list itself stays on the
                ' table.
                If Not nsArray Is Nothing Then
                    If nsArray.Length > 0 Then
                        For Each ns In nsArray
                            Try
                                t.Columns.Remove(ns)
                            Catch
                            End Try
                        Next
                    End If
                End If

                Return True

            Catch
                Return False
            End Try

        End Function

        Public Function RemoveNonAlphaNumeric(ByVal Text As String, Optional ByVal ReplaceWith As String = "_") As String
            Try
                ' Trimming first keeps outer spaces from becoming replacements. For example, "
                ' Order #1 " gives "Order__1".
                Text = Text.Trim
            Catch
            End Try
            Try
                ' Every character outside ASCII letters and digits is replaced on its own,
                ' accented letters included. A Nothing text ends up returning Nothing.
                Return Regex.Replace(Text, "[^a-zA-Z0-9]", ReplaceWith)
            Catch
            End Try
        End Function


    End Class

End Namespace
