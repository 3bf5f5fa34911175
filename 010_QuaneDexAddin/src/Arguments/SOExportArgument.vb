Imports QuaneDex.Addin.Core
Imports QuaneDex.Addin.IO.Export
Imports System.IO

Namespace Arguments

    ''' <summary>
    ''' Holds the user details carried inside SOOutputArgument. ToXML and FromXML write and read the
    ''' same three column names, so a renamed column must change in both.
    ''' </summary>
    Public Class SOUser
#Region "datamembers"
        Public FullName As String
        Public Email As String
        Public UniqueID As String
#End Region
#Region "serialization"
        Public Function ToXML() As String

            Dim dth As New QuaneDex.Addin.Data.SODataHelper
            Dim _ds As New DataSet
            Dim _dt As DataTable
            ' The table gets the DataSet's default name. FromXML reads it by position, not by
            ' name, so the name does not matter.
            _dt = _ds.Tables.Add()

            dth.WriteColumnValue(_dt, "FullName", FullName)
            dth.WriteColumnValue(_dt, "Email", Email)
            dth.WriteColumnValue(_dt, "UniqueID", UniqueID)

            Return _ds.GetXml()
        End Function


        Public Sub FromXML(ByVal DataSetXML As String)
            Dim dth As New QuaneDex.Addin.Data.SODataHelper
            Dim _ds As DataSet = dth.DataSetFromXml(DataSetXML)

            ' If the XML yields no table, Tables(0) throws, and nothing here catches it.
            Dim _dt As DataTable = _ds.Tables(0) 'this dataset has only one datatable
            'so we will just take the first table

            Me.FullName = dth.ReadColumnValue(_dt, "FullName")
            Me.Email = dth.ReadColumnValue(_dt, "Email")
            Me.UniqueID = dth.ReadColumnValue(_dt, "UniqueID")

        End Sub
#End Region
    End Class

    ''' <summary>
    ''' Holds the host's state for an output add-in. ToXML flattens it into one table row so the
    ''' whole argument can be passed as a single XML string.
    ''' </summary>
    Public Class SOOutputArgument

#Region "datamembers"
        Public AddinData As New System.Data.DataSet
        Public NodeAttributes As New SONodeAttributes
        Public User As New SOUser
        'the absolute path to where the current html I/O is stored, this will not end with \ or /
        'this should only exist when output addin (this property is meaningless to input addin)
        'and also when a dataset that carries HTML is involved!
        'complete path where the html file should be, including the "index.html" part
        'you should NOT save the index page to another location
        'all image assets should stay with the created output page
        'addin should NOT save output file to HTML folder (but actually, they could still do it if really need to)
        Public HTMLPath As String
        Public HTMLAssetsFolder As String 'read only
        'usually there should be a index.html, however, you could put any asset files here 
        'only if last core process is an output process
        'the system computer and domain name
        Public ComputerName As String
        Public Domain As String
        'this used to be under HTML I/O.  this is also the root path for the current dataset file. 
        'its the same as "HTML Path"
        Public FilePath As String
        'this is used to carry the icon of the data source to the HTML page
        'usually we could ignore this, or leave it as nothing.  if this is nothing, 
        'we should skip this control, or just don't draw it
        Public Icon16 As System.Drawing.Icon
        Public Icon32 As System.Drawing.Icon
#End Region

#Region "serialization"
        Public Function ToXML() As String

            Dim dth As New QuaneDex.Addin.Data.SODataHelper
            Dim _ds As New DataSet
            Dim _dt As DataTable
            ' The table name is only a label, since FromXML reads Tables(0) by position.
            _dt = _ds.Tables.Add("SOOutputArgument")

            ' Each nested object goes in as its own XML string in one column, so the outer
            ' document holds escaped XML text rather than nested elements.
            dth.WriteColumnValue(_dt, "AddinData", dth.Serialize(Me.AddinData))
            dth.WriteColumnValue(_dt, "NodeAttributes", Me.NodeAttributes.ToXML)
            dth.WriteColumnValue(_dt, "User", Me.User.ToXML)
            dth.WriteColumnValue(_dt, "HTMLPath", HTMLPath)
            dth.WriteColumnValue(_dt, "HTMLAssetsFolder", HTMLAssetsFolder)
            dth.WriteColumnValue(_dt, "ComputerName", ComputerName)
            dth.WriteColumnValue(_dt, "Domain", Domain)
            dth.WriteColumnValue(_dt, "FilePath", FilePath)

            ' A missing icon is written as an empty string, which FromXML reads back as no icon.
            Dim _iconstring As String = ""
            Dim _ms As New MemoryStream()

            If Not Me.Icon16 Is Nothing Then
                Me.Icon16.Save(_ms)
                _iconstring = Convert.ToBase64String(_ms.ToArray)
            End If
            dth.WriteColumnValue(_dt, "Icon16", _iconstring)

            _iconstring = ""
            ' The stream is reused for both icons. Cutting it back to zero also moves the position
            ' to 0, so Icon32's bytes are not appended after Icon16's.
            _ms.SetLength(0)
            If Not Me.Icon32 Is Nothing Then
                Me.Icon32.Save(_ms)
                _iconstring = Convert.ToBase64String(_ms.ToArray)
            End If
            dth.WriteColumnValue(_dt, "Icon32", _iconstring)

            Try
                _ms.Close()
                _ms = Nothing
            Catch

            End Try

            Return _ds.GetXml()
        End Function


        ''' <summary>
        ''' Reads columns by name, so their order need not match ToXML.
        ''' </summary>
        Public Sub FromXML(ByVal DataSetXML As String)
            Dim dth As New QuaneDex.Addin.Data.SODataHelper
            Dim _ds As DataSet = dth.DataSetFromXml(DataSetXML)

            Dim _dt As DataTable = _ds.Tables(0) 'this dataset has only one datatable
            'so we will just take the first table

            Me.AddinData = dth.DeSerialize(dth.ReadColumnValue(_dt, "AddinData"))
            Me.NodeAttributes.FromXML(dth.ReadColumnValue(_dt, "NodeAttributes"))
            Me.User.FromXML(dth.ReadColumnValue(_dt, "User"))
            HTMLPath = dth.ReadColumnValue(_dt, "HTMLPath")
            HTMLAssetsFolder = dth.ReadColumnValue(_dt, "HTMLAssetsFolder")
            Domain = dth.ReadColumnValue(_dt, "Domain")
            ComputerName = dth.ReadColumnValue(_dt, "ComputerName")
            FilePath = dth.ReadColumnValue(_dt, "FilePath")

            Dim _iconstring As String
            Dim _ms As MemoryStream
            'use a try catch so if Icon16 dont load the Icon 32 still loads fine.
            Try
                _iconstring = dth.ReadColumnValue(_dt, "Icon16")
                ' VB treats Nothing and an empty string as equal here, so both a missing and an
                ' empty column skip the decode and leave no icon.
                If Not _iconstring = Nothing Then
                    _ms = New MemoryStream(Convert.FromBase64String(_iconstring))
                    Me.Icon16 = New System.Drawing.Icon(_ms)
                    _ms.Close()
                    _ms = Nothing
                Else
                    Me.Icon16 = Nothing
                End If
            Catch

            End Try

            ' Has its own Try so that a bad Icon16 does not stop this one. On bad base64 or bad
            ' icon data the exception is swallowed and Icon32 keeps its previous value.
            Try
                _iconstring = dth.ReadColumnValue(_dt, "Icon32")
                If Not _iconstring = Nothing Then
                    _ms = New MemoryStream(Convert.FromBase64String(_iconstring))
                    Me.Icon32 = New System.Drawing.Icon(_ms)
                    _ms.Close()
                    _ms = Nothing
                Else
                    Me.Icon32 = Nothing
                End If
            Catch

            End Try


        End Sub
#End Region

        'this function is used so serialization and deserialization does not need to take place upon first run of an addin.
        Public Sub CopyFrom(ByVal Parameter As QuaneDex.Addin.Arguments.SOOutputArgument)
            ' Goes through the full XML round trip, so the rules above apply. For example, a
            ' Nothing icon in Parameter leaves this object with no icon.
            Me.FromXML(Parameter.ToXML)
        End Sub

    End Class

    Public Class SOIOLoadArgument
#Region "datamembers"
        'carries the addin data for the requested node
        Public AddinData As New System.Data.DataSet
        'this should be true if user can not save this node.  if this is True, then you shouldn't have
        'the save icon available
        Public [Readonly] As Boolean = False

#End Region

    End Class

    Public Class SOIOSaveArgument
#Region "datamembers"
        'carries the addin data for the requested node
        Public AddinData As New System.Data.DataSet
        'the old value should be set to False, addin should set this to True to cancel
        'basically ignores whatever the user is trying to save
        Public Cancel As Boolean = False
#End Region
    End Class

    Public Class SOIOHTMLRenderBase


        Public HTMLPagePath As String
        Public CentralPath As String
        'if accepts java script is set to true, you will receive a com callback and can detect the state support from dom
        '_text automatically caries the latest DOM value into COM, no need to post back
        'if accepts script is set to false, then you will NOT receive a callback.  post back is set to true in that case
        'this is set by the addin.  so if accepts script is set to false, then you can not request the data to be passed back
        'latest DOM data will be automatically carried INTO DOM
        Public AcceptsJavaScript As Boolean

        'as of QuaneDex v5.0, the LeftClickDown event of .row and the onclick of .cell  
        'is removed.  those caused too many server extensive process to happen when user merely 
        'clicks on the row or cell region.  the reason for SetFocus and modified there is that a few 
        'addins depends on them.  in v5, if you want to be notified when user clicks on a row or cell,
        'use the "clicked" on mouseup event.  if you acknowledge the "clicked" event that selects both 
        'the row and cell (excluding the tag just like normal)

    End Class

    Public Class SOIOHTMLRender
        Inherits SOIOHTMLRenderBase

        Public AddinData As New DataSet
        ''' <summary>
        ''' The control and its children are rendered into the StringBuilder, and the returned
        ''' string is that markup.
        ''' </summary>
        Public Function ControlToHTML(ByVal pControl As System.Web.UI.Control) As String

            Dim html As New System.Text.StringBuilder
            pControl.RenderControl(New System.Web.UI.HtmlTextWriter(New System.IO.StringWriter(html)))
            Return html.ToString

        End Function

        ''' <summary>
        ''' The StringBuilder behind the writer can only be reached through the writer's
        ''' InnerWriter.
        ''' </summary>
        Public Function CreateNewHtmlTextWriter() As System.Web.UI.HtmlTextWriter
            Return New System.Web.UI.HtmlTextWriter(New System.IO.StringWriter(New System.Text.StringBuilder))
        End Function

        ''' <summary>
        ''' Only HTMLPagePath and CentralPath are taken from the source. AcceptsJavaScript stays
        ''' False and AddinData starts empty.
        ''' </summary>
        Public Sub New(ByVal [In] As SOIOHTMLRenderBase)
            MyBase.New()
            With [In]
                Me.HTMLPagePath = .HTMLPagePath
                Me.CentralPath = .CentralPath
            End With
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

    End Class



    Public Class SOExportArgument

        Public CommandKey As String
        Public ExportProcessor As New SOExportProcessor
        Public TargetFilePath As String
        ''' <summary>
        ''' Starts False. Only a True value signals a cancelled or failed export.
        ''' </summary>
        Public CancelOrFailed As Boolean = False

    End Class


End Namespace
