Imports RALMETEC.Components.HTMLEditor

' The HTML editor control in a form, showing the HTML file named on the command line:
'   HTMLEditor.exe page.htm
Public Class EditorForm
    Inherits Form

    Private ReadOnly Editor As New HTMLEditorControl With {.Dock = DockStyle.Fill}

    Public Shared Sub Main(ByVal args() As String)
        ' With no argument, Nothing is passed, so the title gets no file suffix and the
        ' constructor skips navigation.
        Application.Run(New EditorForm(If(args.Length > 0, args(0), Nothing)))
    End Sub

    Public Sub New(ByVal file As String)
        Text = "HTML Editor" & If(file Is Nothing, "", " - " & file)
        Size = New Drawing.Size(800, 600)
        Dim menu As New MenuStrip
        Dim fileMenu As New ToolStripMenuItem("&File")
        ' Each menu entry is a lambda over the single Editor field, so every command acts on the
        ' one control in this form.
        fileMenu.DropDownItems.Add("&Save As...", Nothing, Sub() Editor.SaveHTML())
        fileMenu.DropDownItems.Add("Print Pre&view", Nothing, Sub() Editor.PrintPreview())
        fileMenu.DropDownItems.Add("&Print", Nothing, Sub() Editor.Print())
        Dim editMenu As New ToolStripMenuItem("&Edit")
        editMenu.DropDownItems.Add("&Undo", Nothing, Sub() Editor.Context.Undo())
        editMenu.DropDownItems.Add("Select &All", Nothing, Sub() Editor.Context.SelectAll())
        editMenu.DropDownItems.Add("&Find", Nothing, Sub() Editor.Find())
        Dim formatMenu As New ToolStripMenuItem("F&ormat")
        formatMenu.DropDownItems.Add("&Bold", Nothing, Sub() Editor.Format.Bold())
        ' Word count and date/time have no methods of their own and are reached through
        ' ExcuteCommand with an enum value, each opening a dialog of the editor's.
        formatMenu.DropDownItems.Add("&Word Count", Nothing, Sub() Editor.Format.ExcuteCommand(HTMLBaseOperator.EnumAdvancedMenuCommands.Word_Count))
        formatMenu.DropDownItems.Add("Insert &Date and Time", Nothing, Sub() Editor.Format.ExcuteCommand(HTMLBaseOperator.EnumAdvancedMenuCommands.Time_Date))
        menu.Items.AddRange({fileMenu, editMenu, formatMenu})
        ' The editor is added before the menu; Windows Forms docks the last-added control first,
        ' so the strip takes the top edge and the editor fills the rest.
        Controls.Add(Editor)
        Controls.Add(menu)
        MainMenuStrip = menu

        ' SessionStart must come before Navigate so a document exists to receive the file;
        ' GetFullPath resolves a relative name against the working directory.
        Editor.SessionStart()
        If file IsNot Nothing Then Editor.HTMLController.Navigate(IO.Path.GetFullPath(file))
    End Sub
End Class
