Imports QuaneDex.Addin.Arguments
Imports QuaneDex.Addin.IO

' The host's part for the Password Bin add-in: it answers the add-in's requests, loads the file
' named on the command line, saves it from the File menu and shows the node title with a dirty mark.
'   PasswordBinHost.exe bin.xml
Public Class HostForm
    Inherits Form

    ''' <summary>
    ''' The same path is read in the constructor and written by SaveClick, so a save overwrites the
    ''' file that was loaded.
    ''' </summary>
    Private ReadOnly _File As String
    Private ReadOnly _Bin As New QuaneDex.Addins.SOPasswordBin
    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to the controller taken from the add-in in
    ''' the constructor.
    ''' </summary>
    Private WithEvents _Controller As SOController
    ''' <summary>
    ''' The host owns the title: the add-in reads it through TitleRequest and replaces it through
    ''' TitleSet.
    ''' </summary>
    Private _NodeTitle As String = "New node"
    Private _Dirty As Boolean
    Private _Status As New ToolStripStatusLabel

    Public Shared Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Application.Run(New HostForm(If(args.Length > 0, args(0), "PasswordBin.xml")))
    End Sub

    Public Sub New(ByVal file As String)
        _File = file
        Size = New Drawing.Size(820, 600)
        Dim menu As New MenuStrip
        Dim fileMenu As New ToolStripMenuItem("&File")
        fileMenu.DropDownItems.Add("&Save", Nothing, AddressOf SaveClick)
        fileMenu.DropDownItems.Add("E&xit", Nothing, Sub() Close())
        menu.Items.Add(fileMenu)
        Dim status As New StatusStrip
        status.Items.Add(_Status)
        _Bin.Dock = DockStyle.Fill
        Controls.Add(_Bin)
        Controls.Add(menu)
        Controls.Add(status)
        MainMenuStrip = menu

        ' The notifications run in a fixed order, add-in start, session start, data load and load
        ' complete; OnFormClosed sends the two end notices in reverse.
        _Controller = CType(_Bin.AddIn.Controller, SOController)
        _Controller.AddinStartNotify()
        _Controller.SessionStartNotify()
        Dim data As New DataSet
        ' With no file, an empty DataSet is still sent, so the add-in always receives a load
        ' before load complete.
        If IO.File.Exists(_File) Then data.ReadXml(_File)
        _Controller.SendToAddin(New SOIOLoadArgument With {.AddinData = data}, Nothing, False)
        _Controller.SessionLoadCompleteNotify()
        ShowTitle()
    End Sub

    Private Sub SaveClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim save As New SOIOSaveArgument
        ' The add-in fills the argument; on Cancel nothing is written and the dirty mark stays.
        _Controller.RequestDataSaveInAddin(save)
        If save.Cancel Then
            _Status.Text = "The add-in cancelled the save."
            Return
        End If
        ' WriteSchema stores the column types with the rows, so ReadXml in the constructor gets
        ' the same types back.
        save.AddinData.WriteXml(_File, XmlWriteMode.WriteSchema)
        _Dirty = False
        _Status.Text = "Saved to " & _File
        ShowTitle()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        _Controller.SessionEndNotify()
        _Controller.AddinEndNotify()
        MyBase.OnFormClosed(e)
    End Sub

    Private Sub ShowTitle()
        Text = _NodeTitle & If(_Dirty, " *", "") & " - Password Bin"
    End Sub

    ''' <summary>
    ''' The title is passed ByRef, so the handler answers the request by assigning it.
    ''' </summary>
    Private Sub TitleRequest(ByRef title As String) Handles _Controller.OnActiveNodeTitleRequest
        title = _NodeTitle
    End Sub

    ''' <summary>
    ''' The forAddin flag is not used; every set request changes the title shown.
    ''' </summary>
    Private Sub TitleSet(ByVal title As String, ByVal forAddin As Boolean) Handles _Controller.OnSetActiveNodeTitleRequest
        _NodeTitle = title
        ShowTitle()
    End Sub

    ''' <summary>
    ''' Only a successful SaveClick clears this mark again.
    ''' </summary>
    Private Sub AddinIsDirty() Handles _Controller.OnAddinIsDirty
        _Dirty = True
        ShowTitle()
    End Sub

    Private Sub StatusChange(ByVal text As String) Handles _Controller.OnAddinStatusChange
        _Status.Text = text
    End Sub

    ''' <summary>
    ''' Only logged to the debug output; the host acts on no command.
    ''' </summary>
    Private Sub CommandSupport(ByVal command As QuaneDex.Addin.Core.SOAddInExtensionBase.SOAppOptionsCommandEnum, ByVal supported As Boolean) Handles _Controller.OnOptionCommandSupportedForHost
        Debug.WriteLine(command.ToString & " " & supported)
    End Sub

    Private Sub AddinFocus() Handles _Controller.OnAddinFocus
        _Bin.Focus()
    End Sub
End Class
