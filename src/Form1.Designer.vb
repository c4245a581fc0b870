<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Versions = New System.Windows.Forms.ColumnHeader()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Version = New System.Windows.Forms.ColumnHeader()
        Me.Path = New System.Windows.Forms.ColumnHeader()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartPCRuntimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartWindowsClientToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UninstallThisVersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripStatusVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripLabelVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripLabelProject = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripLabelAutoStart = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Versions
        '
        Me.Versions.Width = 250
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Version, Me.Path})
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Calibri", 14.0!)
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(514, 534)
        Me.ListView1.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Version
        '
        Me.Version.Text = "Version"
        Me.Version.Width = 120
        '
        'Path
        '
        Me.Path.Text = "Path"
        Me.Path.Width = 460
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectProjectToolStripMenuItem, Me.StartPCRuntimeToolStripMenuItem, Me.StartWindowsClientToolStripMenuItem, Me.UninstallThisVersionToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(289, 108)
        '
        'SelectProjectToolStripMenuItem
        '
        Me.SelectProjectToolStripMenuItem.Image = My.Resources.Resources.open_file
        Me.SelectProjectToolStripMenuItem.Name = "SelectProjectToolStripMenuItem"
        Me.SelectProjectToolStripMenuItem.Size = New System.Drawing.Size(288, 26)
        Me.SelectProjectToolStripMenuItem.Text = "Open project with this version"
        '
        'StartPCRuntimeToolStripMenuItem
        '
        Me.StartPCRuntimeToolStripMenuItem.Image = My.Resources.Resources.hmi
        Me.StartPCRuntimeToolStripMenuItem.Name = "StartPCRuntimeToolStripMenuItem"
        Me.StartPCRuntimeToolStripMenuItem.Size = New System.Drawing.Size(288, 26)
        Me.StartPCRuntimeToolStripMenuItem.Text = "Start PC Runtime"
        '
        'StartWindowsClientToolStripMenuItem
        '
        Me.StartWindowsClientToolStripMenuItem.Image = My.Resources.Resources.hmiclient
        Me.StartWindowsClientToolStripMenuItem.Name = "StartWindowsClientToolStripMenuItem"
        Me.StartWindowsClientToolStripMenuItem.Size = New System.Drawing.Size(288, 26)
        Me.StartWindowsClientToolStripMenuItem.Text = "Start Windows Client"
        '
        'UninstallThisVersionToolStripMenuItem
        '
        Me.UninstallThisVersionToolStripMenuItem.Image = My.Resources.Resources.Uninstall
        Me.UninstallThisVersionToolStripMenuItem.Name = "UninstallThisVersionToolStripMenuItem"
        Me.UninstallThisVersionToolStripMenuItem.Size = New System.Drawing.Size(288, 26)
        Me.UninstallThisVersionToolStripMenuItem.Text = "Uninstall this version"
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "JMobile project files|*.jpr"
        '
        'ToolStripStatusVersion
        '
        Me.ToolStripStatusVersion.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusVersion.Name = "ToolStripStatusVersion"
        Me.ToolStripStatusVersion.Size = New System.Drawing.Size(93, 21)
        Me.ToolStripStatusVersion.Text = "00.00.00.000"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(169, 21)
        Me.ToolStripStatusLabel1.Text = "ProjectNameQWERTY.jpr"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Maximum = 30
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 20)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabelVersion, Me.ToolStripStatusVersion, Me.ToolStripLabelProject, Me.ToolStripStatusLabel1, Me.ToolStripLabelAutoStart, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 534)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(514, 26)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripLabelVersion
        '
        Me.ToolStripLabelVersion.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ToolStripLabelVersion.Name = "ToolStripLabelVersion"
        Me.ToolStripLabelVersion.Size = New System.Drawing.Size(65, 21)
        Me.ToolStripLabelVersion.Text = "Version:"
        '
        'ToolStripLabelProject
        '
        Me.ToolStripLabelProject.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ToolStripLabelProject.Name = "ToolStripLabelProject"
        Me.ToolStripLabelProject.Size = New System.Drawing.Size(61, 21)
        Me.ToolStripLabelProject.Text = "Project:"
        '
        'ToolStripLabelAutoStart
        '
        Me.ToolStripLabelAutoStart.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ToolStripLabelAutoStart.Name = "ToolStripLabelAutoStart"
        Me.ToolStripLabelAutoStart.Size = New System.Drawing.Size(78, 21)
        Me.ToolStripLabelAutoStart.Text = "AutoStart:"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 560)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "MainFormLocation", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = My.MySettings.Default.MainFormLocation
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Versions As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Version As System.Windows.Forms.ColumnHeader
    Friend WithEvents Path As System.Windows.Forms.ColumnHeader
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripStatusVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripLabelVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripLabelProject As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripLabelAutoStart As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SelectProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartPCRuntimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartWindowsClientToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UninstallThisVersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
