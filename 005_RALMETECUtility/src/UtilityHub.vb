' UtilityHub gives one entry point to a set of helper objects: color, web control, date, icon,
' HTML, email, file and path. Each helper is created on first read and then kept. The Page and
' HttpContext passed to the two-argument constructor are copied into the email, file and path
' helpers at the moment those helpers are created, so they must be supplied before the first read.
' WebControlOperations turns controls, DataTables and posted form fields into HTML strings or
' hidden fields. Its rendering goes through an HtmlTextWriter that writes into an in-memory
' StringWriter/StringBuilder.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlTextWriter
Imports RALMETEC.Utility.Argument
Imports System.IO
Imports System.Text

Public Class UtilityHub

#Region " Declare "

    ''' <summary>
    ''' Only the two-argument constructor sets these fields. With the parameterless constructor both
    ''' stay Nothing, and Nothing is what the Email, File and Path helpers receive.
    ''' </summary>
    Private oPage As System.Web.UI.Page
    Private oContext As HttpContext

#End Region

#Region " Public Variable Objects "

    Private _Color As RALMETECColorOperations
    ''' <summary>
    ''' Lazy getter: the first read creates the helper and later reads return the same instance.
    ''' Setting Nothing makes the next read create a fresh one. The other plain helper properties
    ''' below follow the same pattern.
    ''' </summary>
    Public Shadows Property Color() As RALMETECColorOperations
        Get
            If Me._Color Is Nothing Then
                Me._Color = New RALMETECColorOperations
            End If
            Return Me._Color
        End Get
        Set(ByVal Value As RALMETECColorOperations)
            Me._Color = Value
        End Set
    End Property

    Private _WebControl As WebControlOperations
    Public Shadows Property WebControl() As WebControlOperations
        Get
            If Me._WebControl Is Nothing Then
                Me._WebControl = New WebControlOperations
            End If
            Return Me._WebControl
        End Get
        Set(ByVal Value As WebControlOperations)
            Me._WebControl = Value
        End Set
    End Property

    Private _Date As DateOperations
    Public Shadows Property [Date]() As DateOperations
        Get
            If Me._Date Is Nothing Then
                Me._Date = New DateOperations
            End If
            Return Me._Date
        End Get
        Set(ByVal Value As DateOperations)
            Me._Date = Value
        End Set
    End Property

    Private _Icon As IconOperations
    Public Shadows Property Icon() As IconOperations
        Get
            If Me._Icon Is Nothing Then
                Me._Icon = New IconOperations
            End If
            Return Me._Icon
        End Get
        Set(ByVal Value As IconOperations)
            Me._Icon = Value
        End Set
    End Property

    Private _HTML As HTMLOperations
    Public Shadows Property HTML() As HTMLOperations
        Get
            If Me._HTML Is Nothing Then
                Me._HTML = New HTMLOperations
            End If
            Return Me._HTML
        End Get
        Set(ByVal Value As HTMLOperations)
            Me._HTML = Value
        End Set
    End Property

    Private _Email As EmailClass
    Public Shadows Property [Email]() As EmailClass
        Get
            If Me._Email Is Nothing Then
                ' If the EmailClass constructor throws, the exception is discarded and _Email
                ' stays Nothing. The getter then returns Nothing, and the next read tries the
                ' construction again.
                Try
                    Me._Email = New EmailClass(Me.oContext)
                Catch
                End Try
            End If
            Return Me._Email
        End Get
        Set(ByVal Value As EmailClass)
            Me._Email = Value
        End Set
    End Property

    Private _File As FileOperations
    Public Shadows Property File() As FileOperations
        Get
            If Me._File Is Nothing Then
                Me._File = New FileOperations

                ' Each assignment has its own Try, so a failure setting the page does not stop the
                ' context from being set. The values are copied only here, on first creation, and
                ' never refreshed afterwards.
                Try
                    Me._File.PageObject = oPage
                Catch
                End Try
                Try
                    Me._File.ContextObject = oContext
                Catch
                End Try
            End If
            Return Me._File
        End Get
        Set(ByVal Value As FileOperations)
            Me._File = Value
        End Set
    End Property

    Private _Path As PathOperations
    Public Shadows Property Path() As PathOperations
        Get
            If Me._Path Is Nothing Then
                Me._Path = New PathOperations

                ' Same pattern as File: page and context are copied once, each in its own Try,
                ' when the helper is first created.
                Try
                    Me._Path.PageObject = oPage
                Catch
                End Try

                Try
                    Me._Path.ContextObject = oContext
                Catch
                End Try
            End If
            Return Me._Path
        End Get
        Set(ByVal Value As PathOperations)
            Me._Path = Value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Leaves oPage and oContext as Nothing. File and Path then get Nothing, and Email is
    ''' constructed with Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal p As System.Web.UI.Page, ByVal c As HttpContext)
        Me.oPage = p
        Me.oContext = c
    End Sub

#End Region

End Class

#Region " Web Control "

''' <summary>
''' Renders controls and DataTables to HTML strings and copies posted form fields into hidden
''' fields. The Like pattern "__*" in the form-field method matches any key that begins with two
''' underscores.
''' </summary>
Public Class WebControlOperations

#Region " Form Fields "

    ''' <summary>
    ''' Every posted field but the page's own state fields (named "__...") is registered again as a
    ''' hidden field of this page under the same name, HTML-encoded, and value.
    ''' </summary>
    Public Sub CaptureFormFieldsAndRenderHidden(ByVal p As Page, ByVal hiddenFieldName As String, ByVal hiddenFieldInitialValue As String)
        Dim s As String

        For Each s In p.Request.Form.Keys
            ' Like treats "__" literally and "*" as any run of characters. So "__VIEWSTATE" is
            ' skipped while "_x" and "name__" are copied. Only the key is HTML-encoded; the value
            ' is registered as posted.
            If Not s Like "__*" Then RenderHiddenFields(p, HttpUtility.HtmlEncode(s), p.Request.Form(s))
        Next

    End Sub

    Public Sub RenderHiddenFields(ByVal p As Page, ByVal FieldName As String, ByVal FieldValue As String)
        ' Any exception from RegisterHiddenField is swallowed, so a field that cannot be
        ' registered is left out silently.
        Try
            p.RegisterHiddenField(FieldName, FieldValue)
        Catch
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Pairs with HtmlTextWriterToString, which casts InnerWriter back to StringWriter. A writer
    ''' whose inner writer is not a StringWriter makes that cast throw InvalidCastException.
    ''' </summary>
    Public Function CreateNewHtmlTextWriter() As HtmlTextWriter
        Dim Output As HtmlTextWriter
        Dim sb As New StringBuilder
        Dim sw As New StringWriter(sb)
        Output = New HtmlTextWriter(sw)
        Return Output
    End Function

    Public Function HtmlTextWriterToString(ByVal Output As HtmlTextWriter) As String
        Dim sw As StringWriter = CType(Output.InnerWriter, StringWriter)
        Return sw.ToString()
    End Function

    ''' <summary>
    ''' Renders the control's full output into the in-memory buffer and returns it as a string.
    ''' Nothing is written to the response.
    ''' </summary>
    Public Function ControlToHTML(ByVal oControl As Control) As String
        Dim Output As HtmlTextWriter
        Dim sb As New StringBuilder
        Dim sw As New StringWriter(sb)
        Output = New HtmlTextWriter(sw)
        oControl.RenderControl(Output)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Because o is typed Object, RenderAbstract is resolved late at run time. If the member is
    ''' missing or throws, the error is swallowed and whatever was written so far is returned, which
    ''' is an empty string if nothing was written.
    ''' </summary>
    Public Function AbstractToHTML(ByVal o As Object) As String

        Dim Output As HtmlTextWriter
        Dim sb As New StringBuilder
        Dim sw As New StringWriter(sb)
        Output = New HtmlTextWriter(sw)

        Try
            o.RenderAbstract(Output)
        Catch
        End Try

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' When a sample grid is given, that instance itself is bound and rendered. Its ShowHeader and
    ''' DataSource are overwritten, but its other formatting carries into the output.
    ''' </summary>
    Public Function TableToHTMLGrid(ByVal t As DataTable, Optional ByVal ShowHeader As Boolean = False, Optional ByVal SampleControl As System.Web.UI.WebControls.DataGrid = Nothing) As String
        Dim dg As New System.Web.UI.WebControls.DataGrid
        If Not SampleControl Is Nothing Then
            dg = SampleControl
        End If
        With dg
            .ShowHeader = ShowHeader
            .DataSource = t
            .DataBind()
        End With
        Return Me.ControlToHTML(dg)
    End Function

    ''' <summary>
    ''' Hand-built table. Each style and attribute write happens before the matching RenderBeginTag,
    ''' so it lands on that tag. For example, 2 rows by 3 columns yield one table, 2 tr and 6 td
    ''' elements. A table with no rows yields just an empty table element.
    ''' </summary>
    Public Function TableToHTML(ByVal t As DataTable) As String

        Dim oInstance As New DataTableHelper

        Dim Output As HtmlTextWriter = CreateNewHtmlTextWriter()

        Dim iRow, iColumn As Integer

        With Output

            If oInstance.TableStyleExist(t) Then
                oInstance.WriteTableStyle(t, Output)
            End If

            If oInstance.AttributesExist(t, DataTableHelper.StyleType.Table, -1, -1) Then
                oInstance.WriteAttributes(t, DataTableHelper.StyleType.Table, Output, -1, -1)
            End If

            .RenderBeginTag(HtmlTextWriterTag.Table)

            For iRow = 0 To t.Rows.Count - 1

                If oInstance.TableTRStyleExist(t) Then
                    oInstance.WriteTRStyle(t, Output)
                End If

                If oInstance.AttributesExist(t, DataTableHelper.StyleType.TR, -1, -1) Then
                    oInstance.WriteAttributes(t, DataTableHelper.StyleType.TR, Output, -1, -1)
                End If

                .RenderBeginTag(HtmlTextWriterTag.Tr)

                For iColumn = 0 To t.Columns.Count - 1

                    ' Per-cell order: cell style, column style, then the general TD style,
                    ' followed by cell, column, row and all-columns attributes. All of these
                    ' attach to the td opened below.
                    If oInstance.TableCellStyleExist(t, iColumn, iRow) Then
                        oInstance.WriteCellStyle(t, Output, iColumn, iRow)
                    End If

                    If oInstance.TableColumnStyleExist(t, iColumn) Then
                        oInstance.WriteColumnStyle(t, Output, iColumn)
                    End If

                    If oInstance.TableTDStyleExist(t) Then
                        oInstance.WriteTDStyle(t, Output)
                    End If

                    If oInstance.AttributesExist(t, DataTableHelper.StyleType.Cell, iColumn, iRow) Then
                        oInstance.WriteAttributes(t, DataTableHelper.StyleType.Cell, Output, iColumn, iRow)
                    End If

                    If oInstance.AttributesExist(t, DataTableHelper.StyleType.Column, iColumn, -1) Then
                        oInstance.WriteAttributes(t, DataTableHelper.StyleType.Column, Output, iColumn, -1)
                    End If

                    If oInstance.AttributesExist(t, DataTableHelper.StyleType.Row, -1, iRow) Then
                        oInstance.WriteAttributes(t, DataTableHelper.StyleType.Row, Output, -1, iRow)
                    End If

                    If oInstance.AttributesExist(t, DataTableHelper.StyleType.Columns, -1, -1) Then
                        oInstance.WriteAttributes(t, DataTableHelper.StyleType.Columns, Output, -1, -1)
                    End If

                    .RenderBeginTag(HtmlTextWriterTag.Td)
                    ' Write(Object) outputs the value's string form without HTML encoding. A
                    ' DBNull cell therefore renders as an empty td.
                    .Write(t.Rows(iRow)(iColumn))

                    .RenderEndTag()

                Next

                .RenderEndTag()

            Next

            .RenderEndTag()
        End With

        ' Reads the buffered markup back through the StringWriter that CreateNewHtmlTextWriter set
        ' up.
        Return HtmlTextWriterToString(Output)
    End Function

    Public Function TableToHTMLDataList(ByVal oTable As DataTable, Optional ByVal RepeatColumns As Integer = 3, Optional ByVal SampleControl As DataList = Nothing) As String
        Dim oDataList As New DataList

        If Not SampleControl Is Nothing Then
            oDataList = SampleControl
        Else
            oDataList.Visible = True
            ' Visibility and table layout are only forced on the default list; a sample control
            ' keeps its own settings but RepeatColumns.
            oDataList.RepeatLayout = RepeatLayout.Table
        End If
        ' Applied to both the default and the sample list. With the default of 3, bound items are
        ' laid out three per row.
        oDataList.RepeatColumns = RepeatColumns

        oDataList.DataSource = oTable
        oDataList.DataBind()

        Return ControlToHTML(oDataList)
    End Function

End Class

#End Region
