Partial Class SOPasswordBin
    Inherits QuaneDex.Addin.BaseClasses.SOWorkSpaceAddin

    Friend WithEvents MenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditLink As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Setting As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents vValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SOPasswordBin))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuItemAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemPriority = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemPriorityHigh = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemPriorityNormal = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemPriorityLow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSortBy = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSortByDescending = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSortByAscending = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemSortByNone = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSortByName = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSortByPriority = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemSortByCheck = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemSortByResort = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemCut = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolBar1 = New System.Windows.Forms.ToolStrip
        Me.btnNew = New System.Windows.Forms.ToolStripButton
        Me.btnEditLink = New System.Windows.Forms.ToolStripButton
        Me.btnRemove = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.btnsep = New System.Windows.Forms.ToolStripButton
        Me.btnView = New System.Windows.Forms.ToolStripButton
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Subject = New System.Windows.Forms.Label
        Me.MenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Setting = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.vValue = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Label1 = New System.Windows.Forms.Label
        Me.ContextMenu1.SuspendLayout()
        Me.ToolBar1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ContextMenu1
        '
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemAdd, Me.MenuItemEdit, Me.MenuItem5, Me.MenuItemPriority, Me.MenuItemSortBy, Me.ToolStripSeparator1, Me.MenuItemCut, Me.MenuItemCopy, Me.MenuItemPaste, Me.MenuItemDelete, Me.MenuItem1, Me.MenuItemSelectAll})
        Me.ContextMenu1.Name = "ContextMenu1"
        Me.ContextMenu1.Size = New System.Drawing.Size(122, 220)
        '
        'MenuItemAdd
        '
        Me.MenuItemAdd.Name = "MenuItemAdd"
        Me.MenuItemAdd.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemAdd.Text = "Add Item"
        '
        'MenuItemEdit
        '
        Me.MenuItemEdit.Name = "MenuItemEdit"
        Me.MenuItemEdit.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemEdit.Text = "Edit"
        '
        'MenuItem5
        '
        Me.MenuItem5.Name = "MenuItem5"
        Me.MenuItem5.Size = New System.Drawing.Size(118, 6)
        '
        'MenuItemPriority
        '
        Me.MenuItemPriority.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemPriorityHigh, Me.MenuItemPriorityNormal, Me.MenuItemPriorityLow})
        Me.MenuItemPriority.Name = "MenuItemPriority"
        Me.MenuItemPriority.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemPriority.Text = "Priority"
        Me.MenuItemPriority.Visible = False
        '
        'MenuItemPriorityHigh
        '
        Me.MenuItemPriorityHigh.Name = "MenuItemPriorityHigh"
        Me.MenuItemPriorityHigh.Size = New System.Drawing.Size(110, 22)
        Me.MenuItemPriorityHigh.Text = "High"
        '
        'MenuItemPriorityNormal
        '
        Me.MenuItemPriorityNormal.Name = "MenuItemPriorityNormal"
        Me.MenuItemPriorityNormal.Size = New System.Drawing.Size(110, 22)
        Me.MenuItemPriorityNormal.Text = "Normal"
        '
        'MenuItemPriorityLow
        '
        Me.MenuItemPriorityLow.Name = "MenuItemPriorityLow"
        Me.MenuItemPriorityLow.Size = New System.Drawing.Size(110, 22)
        Me.MenuItemPriorityLow.Text = "Low"
        '
        'MenuItemSortBy
        '
        Me.MenuItemSortBy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemSortByDescending, Me.MenuItemSortByAscending, Me.ToolStripSeparator2, Me.MenuItemSortByNone, Me.MenuItemSortByName, Me.MenuItemSortByPriority, Me.MenuItemSortByCheck, Me.ToolStripSeparator3, Me.MenuItemSortByResort})
        Me.MenuItemSortBy.Name = "MenuItemSortBy"
        Me.MenuItemSortBy.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemSortBy.Text = "Sort"
        Me.MenuItemSortBy.Visible = False
        '
        'MenuItemSortByDescending
        '
        Me.MenuItemSortByDescending.Name = "MenuItemSortByDescending"
        Me.MenuItemSortByDescending.Size = New System.Drawing.Size(134, 22)
        Me.MenuItemSortByDescending.Text = "Descending"
        '
        'MenuItemSortByAscending
        '
        Me.MenuItemSortByAscending.Name = "MenuItemSortByAscending"
        Me.MenuItemSortByAscending.Size = New System.Drawing.Size(134, 22)
        Me.MenuItemSortByAscending.Text = "Ascending"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(131, 6)
        '
        'MenuItemSortByNone
        '
        Me.MenuItemSortByNone.Name = "MenuItemSortByNone"
        Me.MenuItemSortByNone.Size = New System.Drawing.Size(134, 22)
        Me.MenuItemSortByNone.Text = "None"
        '
        'MenuItemSortByName
        '
        Me.MenuItemSortByName.Name = "MenuItemSortByName"
        Me.MenuItemSortByName.Size = New System.Drawing.Size(134, 22)
        Me.MenuItemSortByName.Text = "By Name"
        '
        'MenuItemSortByPriority
        '
        Me.MenuItemSortByPriority.Name = "MenuItemSortByPriority"
        Me.MenuItemSortByPriority.Size = New System.Drawing.Size(134, 22)
        Me.MenuItemSortByPriority.Text = "By Priority"
        '
        'MenuItemSortByCheck
        '
        Me.MenuItemSortByCheck.Name = "MenuItemSortByCheck"
        Me.MenuItemSortByCheck.Size = New System.Drawing.Size(134, 22)
        Me.MenuItemSortByCheck.Text = "By Check"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(131, 6)
        '
        'MenuItemSortByResort
        '
        Me.MenuItemSortByResort.Name = "MenuItemSortByResort"
        Me.MenuItemSortByResort.Size = New System.Drawing.Size(134, 22)
        Me.MenuItemSortByResort.Text = "Resort"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(118, 6)
        '
        'MenuItemCut
        '
        Me.MenuItemCut.Name = "MenuItemCut"
        Me.MenuItemCut.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemCut.Text = "Cut"
        '
        'MenuItemCopy
        '
        Me.MenuItemCopy.Name = "MenuItemCopy"
        Me.MenuItemCopy.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemCopy.Text = "Copy"
        '
        'MenuItemPaste
        '
        Me.MenuItemPaste.Name = "MenuItemPaste"
        Me.MenuItemPaste.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemPaste.Text = "Paste"
        '
        'MenuItemDelete
        '
        Me.MenuItemDelete.Name = "MenuItemDelete"
        Me.MenuItemDelete.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemDelete.Text = "Delete"
        '
        'MenuItem1
        '
        Me.MenuItem1.Name = "MenuItem1"
        Me.MenuItem1.Size = New System.Drawing.Size(118, 6)
        '
        'MenuItemSelectAll
        '
        Me.MenuItemSelectAll.Name = "MenuItemSelectAll"
        Me.MenuItemSelectAll.Size = New System.Drawing.Size(121, 22)
        Me.MenuItemSelectAll.Text = "Select All"
        '
        'MenuItem3
        '
        Me.MenuItem3.Name = "MenuItem3"
        Me.MenuItem3.Size = New System.Drawing.Size(32, 19)
        Me.MenuItem3.Text = "-"
        '
        'MenuItem4
        '
        Me.MenuItem4.Name = "MenuItem4"
        Me.MenuItem4.Size = New System.Drawing.Size(32, 19)
        Me.MenuItem4.Text = "-"
        '
        'ToolBar1
        '
        Me.ToolBar1.AutoSize = False
        Me.ToolBar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnEditLink, Me.btnRemove, Me.ToolStripButton2, Me.btnsep, Me.btnView})
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolBar1.ShowItemToolTips = False
        Me.ToolBar1.Size = New System.Drawing.Size(808, 28)
        Me.ToolBar1.TabIndex = 8
        Me.ToolBar1.Visible = False
        '
        'btnNew
        '
        Me.btnNew.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnNew.Size = New System.Drawing.Size(121, 28)
        Me.btnNew.Tag = "New"
        Me.btnNew.Text = "Add Password Group"
        '
        'btnEditLink
        '
        Me.btnEditLink.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEditLink.Image = CType(resources.GetObject("btnEditLink.Image"), System.Drawing.Image)
        Me.btnEditLink.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditLink.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnEditLink.Name = "btnEditLink"
        Me.btnEditLink.Size = New System.Drawing.Size(110, 28)
        Me.btnEditLink.Text = "Edit Password Group"
        Me.btnEditLink.Visible = False
        '
        'btnRemove
        '
        Me.btnRemove.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnRemove.Size = New System.Drawing.Size(142, 28)
        Me.btnRemove.Tag = "Remove"
        Me.btnRemove.Text = "Remove Password Group"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.ToolStripButton2.Size = New System.Drawing.Size(84, 25)
        Me.ToolStripButton2.Tag = "ClearChecks"
        Me.ToolStripButton2.Text = "Clear Checks"
        Me.ToolStripButton2.Visible = False
        '
        'btnsep
        '
        Me.btnsep.Name = "btnsep"
        Me.btnsep.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnsep.Size = New System.Drawing.Size(23, 25)
        Me.btnsep.Visible = False
        '
        'btnView
        '
        Me.btnView.Name = "btnView"
        Me.btnView.Padding = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnView.Size = New System.Drawing.Size(77, 25)
        Me.btnView.Tag = "View"
        Me.btnView.Text = "Large Icons"
        Me.btnView.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.AllowDrop = True
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(64, 8)
        Me.TextBox1.MaxLength = 49
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(256, 22)
        Me.TextBox1.TabIndex = 10
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(808, 36)
        Me.Panel1.TabIndex = 11
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(328, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(480, 36)
        Me.Panel2.TabIndex = 12
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TextBox1)
        Me.Panel3.Controls.Add(Me.Subject)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(328, 36)
        Me.Panel3.TabIndex = 13
        '
        'Subject
        '
        Me.Subject.ForeColor = System.Drawing.Color.Black
        Me.Subject.Location = New System.Drawing.Point(8, 8)
        Me.Subject.Name = "Subject"
        Me.Subject.Size = New System.Drawing.Size(48, 20)
        Me.Subject.TabIndex = 11
        Me.Subject.Text = "Subject :"
        Me.Subject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MenuItem2
        '
        Me.MenuItem2.Name = "MenuItem2"
        Me.MenuItem2.Size = New System.Drawing.Size(152, 22)
        Me.MenuItem2.Text = "-"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Setting, Me.vValue, Me.Column1})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 59)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.ShowCellErrors = False
        Me.DataGridView1.ShowRowErrors = False
        Me.DataGridView1.Size = New System.Drawing.Size(808, 493)
        Me.DataGridView1.StandardTab = True
        Me.DataGridView1.TabIndex = 0
        '
        'Setting
        '
        Me.Setting.FillWeight = 40.0!
        Me.Setting.HeaderText = "Name"
        Me.Setting.MaxInputLength = 255
        Me.Setting.MinimumWidth = 100
        Me.Setting.Name = "Setting"
        Me.Setting.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'vValue
        '
        Me.vValue.FillWeight = 40.0!
        Me.vValue.HeaderText = "Value"
        Me.vValue.MaxInputLength = 255
        Me.vValue.MinimumWidth = 100
        Me.vValue.Name = "vValue"
        Me.vValue.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.ActiveBorder
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ActiveBorder
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(5)
        Me.Label1.Size = New System.Drawing.Size(69, 23)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Credentials"
        '
        'SOPasswordBin
        '
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "SOPasswordBin"
        Me.Size = New System.Drawing.Size(808, 552)
        Me.ContextMenu1.ResumeLayout(False)
        Me.ToolBar1.ResumeLayout(False)
        Me.ToolBar1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents CommonDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItemCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnsep As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnView As System.Windows.Forms.ToolStripButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Subject As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents MenuItemAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPriority As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPriorityHigh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPriorityNormal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemPriorityLow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSortBy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSortByPriority As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSortByName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSortByCheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSortByResort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSortByAscending As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSortByDescending As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemSortByNone As System.Windows.Forms.ToolStripMenuItem
End Class
