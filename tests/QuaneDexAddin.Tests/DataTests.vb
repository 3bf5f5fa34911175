' The data helper, search, argument XML and the default HTML render.
Public Class DataTests

    Private Shared Function People() As DataSet
        ' CreateColumn attaches one of the helper's data types to a column; Notes gets none.
        Dim h As New SODataHelper
        Dim ds As New DataSet("Doc")
        Dim t = ds.Tables.Add("People")
        t.Columns.Add(h.CreateColumn("Name", SODataTypeEnum.sodtEnumString))
        t.Columns.Add(h.CreateColumn("Age", SODataTypeEnum.sodtEnumInteger))
        t.Columns.Add(h.CreateColumn("Born", SODataTypeEnum.sodtEnumDateTime))
        t.Columns.Add(h.CreateColumn("Notes"))
        t.Rows.Add("Ann O'Neil", 41, #1/2/1985#, "likes tea")
        t.Rows.Add("Bob", 7, #3/4/2019#, "plays chess")
        Return ds
    End Function

    <Fact>
    Public Sub SerializeKeepsColumnTypesThroughTheSystemTable()
        Dim h As New SODataHelper
        Dim ds = People()
        ' Serialize runs twice; the result still carries the types table and deserialises to the
        ' People table alone.
        h.Serialize(ds)
        Dim xml = h.Serialize(ds)
        ' Column types travel in a table named after the data table, and DeSerialize consumes it,
        ' so one table comes back.
        Assert.Contains("SOSYS_People", xml)
        Dim back = h.DeSerialize(xml)
        Assert.Equal(1, back.Tables.Count)
        Dim t = back.Tables("People")
        ' Typed columns return as Integer and DateTime, while the untyped Notes column returns as
        ' String.
        Assert.Equal(GetType(Integer), t.Columns("Age").DataType)
        Assert.Equal(GetType(DateTime), t.Columns("Born").DataType)
        Assert.Equal(GetType(String), t.Columns("Notes").DataType)
        Assert.Equal(41, t.Rows(0)("Age"))
        Assert.Equal(#3/4/2019#, t.Rows(1)("Born"))
    End Sub

    <Fact>
    Public Sub ColumnTypesMapBothWays()
        Dim h As New SODataHelper
        ' Memo is stored as a String column, yet the type attached to the column gives Memo back;
        ' Long maps to Decimal, Guid to Memo and Currency to Decimal.
        Assert.Equal(SODataTypeEnum.sodtEnumMemo, h.ConvertDataType(h.CreateColumn("Memo", SODataTypeEnum.sodtEnumMemo)))
        Assert.Equal(GetType(String), h.CreateColumn("Memo", SODataTypeEnum.sodtEnumMemo).DataType)
        Assert.Equal(SODataTypeEnum.sodtEnumDecimal, h.ConvertDataType(GetType(Long)))
        Assert.Equal(SODataTypeEnum.sodtEnumMemo, h.ConvertDataType(GetType(Guid)))
        Assert.Equal(GetType(Decimal), h.ConvertDataType(SODataTypeEnum.sodtEnumCurrency))
        Assert.False(h.HasEmbeddedDataType(New DataColumn("Plain")))
    End Sub

    <Fact>
    Public Sub ExportMarksChooseTheTableItsKeyAndItsColumns()
        Dim h As New SODataHelper
        Dim ds = People()
        Dim other = ds.Tables.Add("Other")
        ' Without a mark the first table, People, is the export table; marking a missing table
        ' returns False and changes nothing.
        Assert.Same(ds.Tables("People"), h.GetSelectedExportTable(ds))
        Assert.False(h.MarkExportTable("Missing", ds))
        Assert.True(h.MarkExportTable("Other", ds))
        Assert.Same(other, h.GetSelectedExportTable(ds))

        Dim t = ds.Tables("People")
        ' Without a mark the key column is the first one, Name; a missing column is refused and
        ' Age is accepted.
        Assert.Equal("Name", h.GetPrimaryKeyColumnName(t))
        Assert.False(h.MarkColumnAsPrimaryKey(t, "Missing"))
        Assert.True(h.MarkColumnAsPrimaryKey(t, "Age"))
        Assert.Equal("Age", h.GetPrimaryKeyColumnName(t))

        h.MarkColumnAsNonExportable(t, "Notes")
        h.MarkColumnAsNonExportable(t, t.Columns("Born"))
        h.MarkColumnAsNonExportable(t, "Notes")
        ' Dropped names go into the "ColumnsDropped" extended property as a comma list, by name or
        ' column, without repeats.
        Assert.Equal("Notes,Born", t.ExtendedProperties("ColumnsDropped"))
        Assert.False(h.ColumnIsExportable(t, t.Columns("Notes")))
        Assert.True(h.ColumnIsExportable(t, t.Columns("Name")))
        h.MarkExportTable("People", ds)
        Dim exported = h.GetSelectedExportTableWithColumnsDropped(ds)
        ' The exported table lacks the dropped columns and keeps the order of the rest.
        Assert.Equal({"Name", "Age"}, exported.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
    End Sub

    <Fact>
    Public Sub SettingsTablesAndRowsHelpers()
        Dim h As New SODataHelper
        Dim ds As New DataSet
        Dim t = h.GetOrCreateTable(ds, "Settings")
        ' A second call returns the same table instead of adding one.
        Assert.Same(t, h.GetOrCreateTable(ds, "Settings"))
        Assert.True(h.WriteColumnValue(t, "Count", 3, SODataTypeEnum.sodtEnumInteger))
        h.WriteColumnValue(t, "Name", "first")
        h.WriteColumnValue(t, "Name", "second")
        ' Values sit in one row; a second write to Name overwrites it, and a missing column reads
        ' back as the given default.
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal(3, h.ReadColumnValue(t, "Count"))
        Assert.Equal("second", h.ReadColumnValue(t, "Name"))
        Assert.Equal("none", h.ReadColumnValue(t, "Missing", "none"))

        Dim source = People().Tables(0)
        Dim target = source.Clone()
        Assert.True(h.AppendRows(target, source.Rows))
        Assert.Equal(2, target.Rows.Count)
        ' Appending into a table with no columns returns False.
        Assert.False(h.AppendRows(New DataTable, source.Rows))
        ' The text is trimmed and every other non-alphanumeric character becomes "_" or the given
        ' replacement: " Order #1 " gives "Order__1".
        Assert.Equal("Order__1", h.RemoveNonAlphaNumeric(" Order #1 "))
        Assert.Equal("a-b", h.RemoveNonAlphaNumeric("a b", "-"))
    End Sub

    <Fact>
    Public Sub FindMatchesWordsOrWholeTextWithCaseRules()
        Dim h As New SODataHelper
        ' A criteria string is split into words and any word may match, ignoring case; the match
        ' holds the text as found, "Tea".
        Assert.Equal("Tea", h.Find("Tea for two", "coffee tea").Item(0).Value)
        ' MatchCase rejects "Tea"; FindWholeWordOnly needs the whole text to match, so only "tea
        ' FOR two" succeeds.
        Assert.Equal(0, h.Find("Tea for two", New SOSearchCriteria("tea") With {.MatchCase = True}).Count)
        Assert.Equal(0, h.Find("Tea for two", New SOSearchCriteria("tea")With {.FindWholeWordOnly = True}).Count)
        Assert.Equal(1, h.Find("Tea for two", New SOSearchCriteria("tea FOR two") With {.FindWholeWordOnly = True}).Count)
        Assert.Equal(0, h.Find(CStr(Nothing), "tea").Count)
        ' Characters such as "+" and "(" are matched as plain text; doubled spaces give no empty
        ' word, so "coffee  milk" finds nothing.
        Assert.Equal("+b", h.Find("a+b (c)", "+b (c").Item(0).Value)
        Assert.Equal(0, h.Find("Tea", "coffee  milk").Count)

        Dim t = People().Tables(0)
        t.Columns.Add("Pet Name")
        ' A row matches when any column matches; the extra empty "Pet Name" column does not
        ' disturb the search.
        Assert.Equal({"Bob"}, h.Find(t, "chess").Select(Function(r) CStr(r("Name"))).ToArray())
        Assert.Equal(2, h.Find(t, "chess O'Neil").Length)
        Assert.Empty(h.Find(t, New SOSearchCriteria("chess tea") With {.FindWholeWordOnly = True}))
        ' Empty criteria return Nothing, while "te*a" finds no row because "*" is matched
        ' literally.
        Assert.Null(h.Find(t, ""))
        Assert.Empty(h.Find(t, "te*a"))
    End Sub

    <Fact>
    Public Sub OutputArgumentKeepsEverythingThroughXml()
        Dim arg As New SOOutputArgument With {.HTMLPath = "/tmp/out/index.html", .HTMLAssetsFolder = "/tmp/out", .FilePath = "/tmp/doc",
            .ComputerName = "pc", .Domain = "home", .Icon16 = SystemIcons.Information, .Icon32 = SystemIcons.Warning}
        arg.AddinData = People()
        arg.NodeAttributes = New SONodeAttributes With {.Title = "Node", .Key = "K", .ParentKey = "P", .Category = "C", .Rank = 2, .TimesAccessed = 5, .Notes = "n"}
        arg.User = New SOUser With {.FullName = "Ann", .Email = "ann@example.com", .UniqueID = "U1"}

        Dim copy As New SOOutputArgument
        ' CopyFrom carries paths, names, data with its column types, node attributes, user and
        ' icons.
        copy.CopyFrom(arg)
        Assert.Equal({"/tmp/out/index.html", "/tmp/out", "/tmp/doc", "pc", "home"}, {copy.HTMLPath, copy.HTMLAssetsFolder, copy.FilePath, copy.ComputerName, copy.Domain})
        Assert.Equal(GetType(Integer), copy.AddinData.Tables("People").Columns("Age").DataType)
        Assert.Equal({"Node", "K", "P", "C", "n"}, {copy.NodeAttributes.Title, copy.NodeAttributes.Key, copy.NodeAttributes.ParentKey, copy.NodeAttributes.Category, copy.NodeAttributes.Notes})
        Assert.Equal(5, copy.NodeAttributes.TimesAccessed)
        Assert.Equal({"Ann", "ann@example.com", "U1"}, {copy.User.FullName, copy.User.Email, copy.User.UniqueID})
        Assert.NotNull(copy.Icon16)
        Assert.Equal(SystemIcons.Warning.Width, copy.Icon32.Width)
    End Sub

    <Fact>
    Public Sub SimpleIOWritesReadsAndDeletes()
        Dim simple As New SOSimpleIO
        Dim path = System.IO.Path.GetTempFileName()
        ' The default encoding keeps "é"; with ASCII, "ascii" takes five bytes and replaces the
        ' earlier content.
        Assert.True(simple.WriteFile(path, "héllo"))
        Assert.Equal("héllo", simple.ReadFile(path))
        Assert.True(simple.WriteFile(path, "ascii", System.Text.Encoding.ASCII))
        Assert.Equal(5, New System.IO.FileInfo(path).Length)
        simple.DeleteFile(path)
        Assert.False(System.IO.File.Exists(path))
        ' A missing file reads as Nothing, and a write into a missing folder returns False.
        Assert.Null(simple.ReadFile(path))
        Assert.False(simple.WriteFile("/no/such/folder/x.txt", "x"))
    End Sub

    <Fact>
    Public Sub DefaultRenderWritesTheExportTableLessDroppedColumns()
        Dim h As New SODataHelper
        Dim render As New SOIOHTMLRender With {.HTMLPagePath = System.IO.Path.GetTempFileName()}
        render.AddinData = People()
        h.MarkColumnAsNonExportable(render.AddinData.Tables(0), "Notes")
        ' The default render writes the export table to HTMLPagePath as a page with a header row,
        ' leaving out dropped columns.
        Call New SOWorkSpaceAddin().Addin_RenderHTML(render)
        Dim page = New SOSimpleIO().ReadFile(render.HTMLPagePath)
        Assert.StartsWith("<!DOCTYPE html", page)
        Assert.Contains("Ann O'Neil", page)
        Assert.Contains("<td>Age</td>", page)
        Assert.DoesNotContain("chess", page)
        System.IO.File.Delete(render.HTMLPagePath)
    End Sub
End Class
