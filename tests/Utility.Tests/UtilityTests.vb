Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports RALMETEC.Utility.Argument

' The hub's HTML, form, file and path helpers.
Public Class UtilityTests

    ''' <summary>
    ''' Two rows with two columns. In the rendered table the cells run Apples, 3, Pears, 5.
    ''' </summary>
    Private Shared Function Fruit() As DataTable
        Dim t As New DataTable
        t.Columns.Add("Fruit")
        t.Columns.Add("Count")
        t.Rows.Add("Apples", 3)
        t.Rows.Add("Pears", 5)
        Return t
    End Function

    <Fact>
    Public Sub TableToHTMLWritesTheStoredStylesAndAttributes()
        Dim t = Fruit()
        Dim h As New DataTableHelper
        h.AddTableStyle(t, New Style With {.BorderWidth = Unit.Pixel(2)})
        h.AddTRStyle(t, New Style With {.Height = Unit.Pixel(20)})
        h.AddTDStyle(t, New Style With {.Width = Unit.Pixel(90)})
        h.AddColumnStyle(t, New Style With {.BackColor = Drawing.Color.Red}, 1)
        h.AddColumnStyle(t, New Style With {.BackColor = Drawing.Color.Blue, .ForeColor = Drawing.Color.White}, 1)
        h.AddCellStyle(t, New Style With {.ForeColor = Drawing.Color.Green}, 0, 1)
        h.AddAttribute(t, HtmlTextWriterAttribute.Id, "fruit", DataTableHelper.StyleType.Table)
        h.AddAttribute(t, HtmlTextWriterAttribute.Class, "line", DataTableHelper.StyleType.TR)
        h.AddAttribute(t, HtmlTextWriterAttribute.Title, "five", DataTableHelper.StyleType.Cell, 1, 1)
        h.AddAttribute(t, HtmlTextWriterAttribute.Align, "right", DataTableHelper.StyleType.Column, 1)
        h.AddAttribute(t, HtmlTextWriterAttribute.Bgcolor, "gray", DataTableHelper.StyleType.Row, -1, 0)
        h.AddAttribute(t, HtmlTextWriterAttribute.Nowrap, "nowrap", DataTableHelper.StyleType.Columns)

        Dim html = New WebControlOperations().TableToHTML(t)
        ' Splits on "<", drops closing tags and keeps each tag's text up to ">". That gives table,
        ' tr, td Apples, td 3, tr, td Pears, td 5 at indexes 0 to 6.
        Dim tags = html.Split({"<"c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(s) Not s.StartsWith("/")).Select(Function(s) s.Substring(0, s.IndexOf(">"c)).Trim()).ToArray()
        ' A border width brings a solid border style with it.
        Assert.Equal("table Id=""fruit"" style=""border-width:2px;border-style:solid;""", tags(0))
        Assert.Equal("tr Class=""line"" style=""height:20px;""", tags(1))
        ' The Row attribute with -1 and 0 reaches only row 0's cells, and the Columns attribute
        ' reaches every cell.
        Assert.Equal("td Bgcolor=""gray"" Nowrap=""nowrap"" style=""width:90px;""", tags(2))
        ' The second column style fills only what the first left unset: BackColor stays Red and
        ' White is added as ForeColor. Column attributes are written before row ones.
        Assert.Equal("td Align=""right"" Bgcolor=""gray"" Nowrap=""nowrap"" style=""background-color:Red;color:White;width:90px;""", tags(3))
        ' AddCellStyle(t, style, 0, 1) took column 0 of row 1, the Pears cell, so the arguments
        ' run column then row.
        Assert.Equal("td Nowrap=""nowrap"" style=""color:Green;width:90px;""", tags(5))
        ' Cell attributes come before column attributes. The TD width is appended after the column
        ' and cell styles.
        Assert.Equal("td Title=""five"" Align=""right"" Nowrap=""nowrap"" style=""background-color:Red;color:White;width:90px;""", tags(6))
        Assert.Contains(">Pears</td>", html)
        ' A table with no columns or rows still gets its table tag, but no rows.
        Dim empty = New WebControlOperations().TableToHTML(New DataTable)
        Assert.StartsWith("<table>", empty)
        Assert.DoesNotContain("<tr", empty)
    End Sub

    Public Class Abstract
        Public Sub RenderAbstract(ByVal w As HtmlTextWriter)
            w.Write("<p>abstract</p>")
        End Sub
    End Class

    <Fact>
    Public Sub GridListControlAndAbstractRenderToHtml()
        Dim web As New WebControlOperations
        Dim grid = web.TableToHTMLGrid(Fruit(), True)
        Assert.Contains("<td>Fruit</td>", grid)
        Assert.Contains("<td>Pears</td>", grid)
        Assert.DoesNotContain("<td>Fruit</td>", web.TableToHTMLGrid(Fruit()))
        Dim list As New DataList With {.ItemTemplate = New CompiledTemplateBuilder(Sub(c) c.Controls.Add(New LiteralControl("item")))}
        ' Each of the two data rows renders the item template once.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(web.TableToHTMLDataList(Fruit(), 2, list), "item").Count)
        Assert.Equal("<span>hi</span>", web.ControlToHTML(New Label With {.Text = "hi"}))
        Assert.Equal("<p>abstract</p>", web.AbstractToHTML(New Abstract))
        Assert.Equal("", web.AbstractToHTML(New Object))
        Dim w = web.CreateNewHtmlTextWriter()
        w.RenderBeginTag(HtmlTextWriterTag.B) : w.Write("x") : w.RenderEndTag()
        Assert.Equal("<b>x</b>", web.HtmlTextWriterToString(w))
    End Sub

    ''' <summary>
    ''' Every helper property hands back the same instance on each read. File and Path carry the
    ''' page given to the hub.
    ''' </summary>
    <Fact>
    Public Sub HubCreatesEachHelperOnceAndHandsOnPageAndContext()
        Dim page As New Page
        Dim hub As New UtilityHub(page, Nothing)
        Assert.Same(hub.Color, hub.Color)
        Assert.Same(hub.WebControl, hub.WebControl)
        Assert.Same(hub.Date, hub.Date)
        Assert.Same(hub.Icon, hub.Icon)
        Assert.Same(hub.HTML, hub.HTML)
        Assert.Same(hub.Email, hub.Email)
        Assert.Same(page, hub.File.PageObject)
        Assert.Same(page, hub.Path.PageObject)
        Dim first = hub.File
        ' Clearing File makes the next read build a new helper, which still gets the hub's page.
        hub.File = Nothing
        Assert.NotSame(first, hub.File)
        Assert.Same(page, hub.File.PageObject)
    End Sub

    <Fact>
    Public Sub FileAndPathHelpersDoWhatTheInstallerAsks()
        Dim hub As New UtilityHub
        Dim root = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Assert.Equal(root & "\", hub.Path.EnsureValidFolderPath(root & "\\", False))
        Assert.Equal(root & "\", hub.Path.EnsureValidFolderPath(root & "/", False))
        Assert.False(hub.File.FolderExist(root))
        Dim folder = hub.Path.EnsureValidFolderPath(root, True)
        Assert.True(hub.File.FolderExist(folder))
        System.IO.File.WriteAllText(folder & "a.txt", "new")
        System.IO.File.WriteAllText(folder & "b.log", "log")
        Dim target = folder & "Copy\"
        hub.File.CreateFolder(target)
        System.IO.File.WriteAllText(target & "a.txt", "old")
        ' Without overwrite, the existing a.txt keeps "old", but the missing b.log is still
        ' copied.
        hub.File.CopyFolder(folder, target, False)
        Assert.Equal("old", System.IO.File.ReadAllText(target & "a.txt"))
        Assert.True(hub.File.FileExist(target & "b.log"))
        hub.File.CopyFolder(folder, target)
        Assert.Equal("new", System.IO.File.ReadAllText(target & "a.txt"))
        ' The target lies inside the source, yet the copy does not nest Copy inside Copy.
        Assert.False(hub.File.FolderExist(target & "Copy"))
        hub.File.DeleteFolderContents(target, "*.log")
        Assert.Equal({"a.txt"}, Directory.GetFiles(target).Select(Function(f) hub.File.GetFileInfo(f).Name).ToArray())
        hub.File.MoveFile(folder & "b.log", folder & "c.log")
        hub.File.DeleteFile(folder & "c.log")
        Assert.False(hub.File.FileExist(folder & "c.log"))
        hub.File.DeleteFolder(folder)
        ' Deleting a folder that is already gone raises no error.
        hub.File.DeleteFolder(folder)
        Assert.False(Directory.Exists(root))
    End Sub

    <Fact>
    Public Sub APostedFormComesBackAsHiddenFields()
        ' Walks up from the test assembly's folder until it finds the solution file, to locate the
        ' example site.
        Dim here = Path.GetDirectoryName(GetType(UtilityTests).Assembly.Location)
        Dim top = here
        While Not System.IO.File.Exists(Path.Combine(top, "QuaneDex.sln"))
            top = Path.GetDirectoryName(top)
        End While
        ' Port 0 lets the system pick a free port, which is released again for the server to take.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Dim server = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(here, "AspNetHost.exe") & """ """ & Path.Combine(top, "examples", "UtilityPage") & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            ' The host prints one line when it is ready, and the requests wait for that line.
            server.StandardOutput.ReadLine()
            Using client As New Net.WebClient
                client.Headers(Net.HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                ' In the form body "+" decodes to a space and %3Cb%3E decodes to "<b>".
                Dim page = client.UploadString("http://127.0.0.1:" & port & "/Default.aspx", "Note=hi+there&Color=red&%3Cb%3E=x")
                ' The posted field name comes back HTML-encoded.
                Assert.Contains("name=""&lt;b&gt;""", page)
                Assert.Contains("<input type=""hidden"" name=""Note"" id=""Note"" value=""hi there"" />", page)
                Assert.Contains("<input type=""hidden"" name=""Color"" id=""Color"" value=""red"" />", page)
                Assert.Contains("<td Title=""Five pears"">5</td>", page)
                ' A plain GET posts no form, so no hidden Note field is written.
                Assert.DoesNotContain("name=""Note"" id=", client.DownloadString("http://127.0.0.1:" & port & "/Default.aspx"))
            End Using
        Finally
            ' Kill runs in Finally so that the host process ends even when an assertion fails.
            server.Kill()
        End Try
    End Sub
End Class
