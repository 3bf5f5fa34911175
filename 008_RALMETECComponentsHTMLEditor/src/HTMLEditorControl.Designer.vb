Option Strict On
Option Explicit On 

Partial Class HTMLEditorControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents AxFenneVoControl1 As AxObdeRio.AxFenneVoControl
    Friend WithEvents Timer_NavigateURl As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(HTMLEditorControl))
        Me.AxFenneVoControl1 = New AxObdeRio.AxFenneVoControl
        Me.Timer_NavigateURl = New System.Windows.Forms.Timer(Me.components)
        CType(Me.AxFenneVoControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxFenneVoControl1
        '
        Me.AxFenneVoControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxFenneVoControl1.Enabled = True
        Me.AxFenneVoControl1.Location = New System.Drawing.Point(0, 0)
        Me.AxFenneVoControl1.Name = "AxFenneVoControl1"
        Me.AxFenneVoControl1.OcxState = CType(resources.GetObject("AxFenneVoControl1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxFenneVoControl1.Size = New System.Drawing.Size(544, 396)
        Me.AxFenneVoControl1.TabIndex = 0
        '
        'HTMLEditorControl
        '
        Me.Controls.Add(Me.AxFenneVoControl1)
        Me.Name = "HTMLEditorControl"
        Me.Size = New System.Drawing.Size(544, 396)
        CType(Me.AxFenneVoControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
