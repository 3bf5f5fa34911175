Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports RALMETEC.Utility
Imports RALMETEC.Utility.Argument

' Renders a small table with a table style, a column style and a cell attribute stored by
' DataTableHelper, and re-posts the fields of a posted form as hidden fields.
Public Class DefaultPage
    Inherits Page

    Protected TableHtml As Literal

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim hub As New UtilityHub(Me, Context)

        Dim t As New DataTable
        t.Columns.Add("Fruit")
        t.Columns.Add("Count")
        t.Rows.Add("Apples", 3)
        t.Rows.Add("Pears", 5)
        Dim helper As New DataTableHelper
        helper.AddTableStyle(t, New Style With {.BorderStyle = BorderStyle.Solid, .BorderWidth = Unit.Pixel(1)})
        Dim firstColumn As New Style With {.BackColor = Drawing.Color.LightYellow}
        firstColumn.Font.Bold = True
        helper.AddColumnStyle(t, firstColumn, 0)
        helper.AddAttribute(t, HtmlTextWriterAttribute.Title, "Five pears", DataTableHelper.StyleType.Cell, 1, 1)
        TableHtml.Text = hub.WebControl.TableToHTML(t)

        If Request.HttpMethod = "POST" Then hub.WebControl.CaptureFormFieldsAndRenderHidden(Me, Nothing, Nothing)
    End Sub
End Class
