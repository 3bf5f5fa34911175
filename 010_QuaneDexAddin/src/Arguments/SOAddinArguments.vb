' Plain argument and data-carrier types that are passed between add-in code and its host. One type
' is a title/key pair for linking nodes. Another is a node attribute record that round-trips
' through a single-table DataSet as XML. A third is a set of print-page arguments tagged with
' whether they serve printing or preview, and the last holds flags returned from a configuration
' request. ToXML and FromXML depend on SODataHelper writing and reading the same column names, so
' a field renamed on one side must be renamed on the other.
Imports System.Drawing
Imports System.Drawing.Printing

Namespace Arguments


    Public Class SONodeLinkArgument
        Public NodeTitle As String
        Public NodeKey As String

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Title As String, ByVal Key As String)
            MyBase.New()
            NodeTitle = Title
            NodeKey = Key
        End Sub
    End Class


    Public Class SONodeAttributes
        Public Title As String
        Public Key As String
        Public ParentKey As String
        Public Category As String
        Public Rank As Integer
        Public TimesAccessed As Integer
        Public Notes As String

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds a DataSet with one unnamed table and lets SODataHelper.WriteColumnValue add one
        ''' column per field, then returns the DataSet's XML text.
        ''' </summary>
        Public Function ToXML() As String
            Dim dh As New Data.SODataHelper
            Dim ds As New DataSet()
            Dim dt As DataTable = ds.Tables.Add()
            dh.WriteColumnValue(dt, "Title", Title)
            dh.WriteColumnValue(dt, "ParentKey", ParentKey)
            dh.WriteColumnValue(dt, "Key", Key)
            dh.WriteColumnValue(dt, "Category", Category)
            dh.WriteColumnValue(dt, "Rank", Rank)
            dh.WriteColumnValue(dt, "TimesAccessed", TimesAccessed)
            dh.WriteColumnValue(dt, "Notes", Notes)
            Return ds.GetXml()
        End Function

        ''' <summary>
        ''' Only the first table of the parsed DataSet is read, and each field is fetched by the
        ''' same column name ToXML wrote. CType turns a Nothing result into 0 for Rank and
        ''' TimesAccessed and into Nothing for the string fields.
        ''' </summary>
        Public Sub FromXML(ByVal XMLConfig As String)
            Dim dh As New Data.SODataHelper
            Dim ds As DataSet = dh.DataSetFromXml(XMLConfig)
            Dim dt As DataTable = ds.Tables(0)
            Title = CType(dh.ReadColumnValue(dt, "Title"), String)
            Key = CType(dh.ReadColumnValue(dt, "Key"), String)
            ParentKey = CType(dh.ReadColumnValue(dt, "ParentKey"), String)
            Category = CType(dh.ReadColumnValue(dt, "Category"), String)
            Rank = CType(dh.ReadColumnValue(dt, "Rank"), Integer)
            TimesAccessed = CType(dh.ReadColumnValue(dt, "TimesAccessed"), Integer)
            Notes = CType(dh.ReadColumnValue(dt, "Notes"), String)
        End Sub
    End Class


    ''' <summary>
    ''' Carries an existing page event's drawing context plus a Text payload and whether the page is
    ''' for printing or preview. Both constructors set Mode, and it cannot change afterwards.
    ''' </summary>
    Public Class SOPrintArguments
        Inherits PrintPageEventArgs

        Private _Text As String
        Private _Mode As PrintMode = PrintMode.NoneSet

        Public Enum PrintMode
            NoneSet = 1
            Printing = 10
            PrintPreview = 20
        End Enum

        Public ReadOnly Property Mode() As PrintMode
            Get
                Return _Mode
            End Get
        End Property

        Public Property Text() As String
            Get
                Return _Text
            End Get
            Set(ByVal Value As String)
                _Text = Value
            End Set
        End Property

        ''' <summary>
        ''' Copies only the graphics, both bounds and the page settings from e. HasMorePages and
        ''' Cancel on the new object start fresh and are not written back to e.
        ''' </summary>
        Public Sub New(ByVal e As PrintPageEventArgs, ByVal m As PrintMode)
            MyBase.New(e.Graphics, e.MarginBounds, e.PageBounds, e.PageSettings)
            _Mode = m
        End Sub

        Public Sub New(ByVal g As Graphics, ByVal MarginBounds As Rectangle, ByVal PageBounds As Rectangle, ByVal p As PageSettings, ByVal m As PrintMode)
            MyBase.New(g, MarginBounds, PageBounds, p)
            _Mode = m
        End Sub
    End Class


    ''' <summary>
    ''' Flags a configuration handler fills in; a new instance starts with all three False.
    ''' </summary>
    Public Class SOAddinConfigurationArgument
        Public Cancel As Boolean
        Public ApplyToDocument As Boolean
        Public ApplyToNode As Boolean

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

End Namespace
