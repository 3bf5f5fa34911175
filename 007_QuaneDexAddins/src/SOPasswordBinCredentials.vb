''' <summary>
''' Holds name/value credential pairs in a single two-column DataSet table and moves them between
''' that table, a DataGridView and an encrypted XML string. The constructor builds the table and
''' seeds the Username and Password rows. SetDataGrid and FromDataGrid copy rows to and from the
''' grid by column position. DataToString and FromString handle the encrypted XML using the same
''' passphrase field.
''' </summary>
Public Class SOPasswordBinCredentials
#Region "Members"
    Private _pbc As System.Data.DataSet
#End Region

    Public Sub New()
      
        _pbc = New System.Data.DataSet
        SetupTables()
        Add("Username", "")
        Add("Password", "")
    End Sub

    Public Sub Clear()
        _pbc.Tables(0).Clear()
    End Sub

    Public Sub SetDataGrid(ByVal Grid As System.Windows.Forms.DataGridView)


        ' Grid cells 0 and 1 are filled from the table's Name and Value columns, so the grid needs
        ' at least two columns.
        Grid.Rows.Clear()
        Dim row As System.Data.DataRow
        Dim idx As Integer
        For Each row In _pbc.Tables(0).Rows

            idx = Grid.Rows.Add()
            With Grid.Rows(idx)
                .Cells(0).Value = row.Item(0)
                .Cells(1).Value = row.Item(1)
            End With
        Next

    End Sub

    Public Sub FromDataGrid(ByVal Grid As System.Windows.Forms.DataGridView)
        Clear()
        Dim row As System.Windows.Forms.DataGridViewRow
        Dim name, value As String
        ' The grid's blank new row gives Nothing cells, and CStr turns these into "", so Add skips
        ' that row.
        For Each row In Grid.Rows
            ' A row whose cells fail conversion is silently dropped instead of aborting the copy.
            Try

                name = ""
                value = ""
                If row.Cells(0).Value IsNot DBNull.Value Then name = CStr(row.Cells(0).Value)
                If row.Cells(1).Value IsNot DBNull.Value Then value = CStr(row.Cells(1).Value)
                Add(name, value)
            Catch
            End Try

        Next

    End Sub

    Private _Passphrase As String = "YOUR_ENCRYPTION_KEY"
    Public Sub FromString(ByVal s As String)
        Dim Crypto As New EncryptionLib.EncryptionClass
        Dim sr As New System.IO.StringReader(Crypto.UnEncrypt(s, _Passphrase))
        ' Rows are cleared only after decryption succeeds, so the loaded XML replaces the current
        ' rows instead of adding to them.
        Clear()
        _pbc.ReadXml(sr)
    End Sub


    Friend Function DataToString() As String
        Dim Crypto As New EncryptionLib.EncryptionClass

        Return Crypto.Encrypt(_pbc.GetXml(), _Passphrase)

    End Function

    Public Sub Add(ByVal Name As String, ByVal value As String)
        ' In VB, a string equals Nothing when it is empty, so only rows with both parts empty are
        ' skipped; ("Password", "") is kept.
        If Name = Nothing And value = Nothing Then Exit Sub
       
        Dim row As System.Data.DataRow
        row = _pbc.Tables(0).NewRow()

        row.Item(0) = Name
        row.Item(1) = value

        _pbc.Tables(0).Rows.Add(row)

    End Sub
    Public Property Data() As System.Data.DataSet
        Get
            ' The setter can install a DataSet with no tables, so the schema is rebuilt on read.
            If _pbc.Tables.Count = 0 Then SetupTables()

            Return _pbc
        End Get
        Set(ByVal s As System.Data.DataSet)
            _pbc = s
        End Set
    End Property

#Region "Methods"

    Private Sub SetupTables()
        If _pbc.Tables.Count = 0 Then

            _pbc.Tables.Add()
            With _pbc.Tables(0)
                .Columns.Add("Name")
                .Columns.Add("Value")
            End With
        End If
    End Sub

#End Region
End Class
