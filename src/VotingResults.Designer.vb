<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VotingResults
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VotingResults))
        Me.lblNR = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToggleVotingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SimulateVotingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnscreenKeypadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RandomKeypressesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadKeypressesFromBackupfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PlotResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransposedBarChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PieChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.VotingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ScoreTimer = New System.Windows.Forms.Timer(Me.components)
        Me.StartDelayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNR
        '
        Me.lblNR.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNR.Location = New System.Drawing.Point(0, 24)
        Me.lblNR.Name = "lblNR"
        Me.lblNR.Size = New System.Drawing.Size(200, 32)
        Me.lblNR.TabIndex = 0
        Me.lblNR.Text = "0"
        Me.lblNR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "Csv files|*.csv|All files|*.*"
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(200, 24)
        Me.MenuStrip.TabIndex = 1
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'MenuToolStripMenuItem
        '
        Me.MenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToggleVotingToolStripMenuItem, Me.SimulateVotingToolStripMenuItem, Me.ViewResultsToolStripMenuItem, Me.PlotResultsToolStripMenuItem, Me.ClearResultsToolStripMenuItem})
        Me.MenuToolStripMenuItem.Image = CType(resources.GetObject("MenuToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        Me.MenuToolStripMenuItem.Size = New System.Drawing.Size(104, 20)
        Me.MenuToolStripMenuItem.Text = "&Voting menu"
        '
        'ToggleVotingToolStripMenuItem
        '
        Me.ToggleVotingToolStripMenuItem.Image = CType(resources.GetObject("ToggleVotingToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ToggleVotingToolStripMenuItem.Name = "ToggleVotingToolStripMenuItem"
        Me.ToggleVotingToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ToggleVotingToolStripMenuItem.Text = "&Stop voting"
        '
        'SimulateVotingToolStripMenuItem
        '
        Me.SimulateVotingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnscreenKeypadToolStripMenuItem, Me.RandomKeypressesToolStripMenuItem, Me.LoadKeypressesFromBackupfileToolStripMenuItem})
        Me.SimulateVotingToolStripMenuItem.Name = "SimulateVotingToolStripMenuItem"
        Me.SimulateVotingToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.SimulateVotingToolStripMenuItem.Text = "&Simulate voting"
        '
        'OnscreenKeypadToolStripMenuItem
        '
        Me.OnscreenKeypadToolStripMenuItem.Name = "OnscreenKeypadToolStripMenuItem"
        Me.OnscreenKeypadToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.OnscreenKeypadToolStripMenuItem.Text = "&On-screen keypad..."
        '
        'RandomKeypressesToolStripMenuItem
        '
        Me.RandomKeypressesToolStripMenuItem.Name = "RandomKeypressesToolStripMenuItem"
        Me.RandomKeypressesToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+R"
        Me.RandomKeypressesToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.RandomKeypressesToolStripMenuItem.Text = "100 &random keypresses"
        '
        'LoadKeypressesFromBackupfileToolStripMenuItem
        '
        Me.LoadKeypressesFromBackupfileToolStripMenuItem.Name = "LoadKeypressesFromBackupfileToolStripMenuItem"
        Me.LoadKeypressesFromBackupfileToolStripMenuItem.Size = New System.Drawing.Size(260, 22)
        Me.LoadKeypressesFromBackupfileToolStripMenuItem.Text = "&Load keypresses from backup-file..."
        '
        'ViewResultsToolStripMenuItem
        '
        Me.ViewResultsToolStripMenuItem.Name = "ViewResultsToolStripMenuItem"
        Me.ViewResultsToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ViewResultsToolStripMenuItem.Text = "&View statistics..."
        '
        'PlotResultsToolStripMenuItem
        '
        Me.PlotResultsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BarChartToolStripMenuItem, Me.TransposedBarChartToolStripMenuItem, Me.PieChartToolStripMenuItem})
        Me.PlotResultsToolStripMenuItem.Name = "PlotResultsToolStripMenuItem"
        Me.PlotResultsToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.PlotResultsToolStripMenuItem.Text = "&Plot results"
        '
        'BarChartToolStripMenuItem
        '
        Me.BarChartToolStripMenuItem.Image = CType(resources.GetObject("BarChartToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BarChartToolStripMenuItem.Name = "BarChartToolStripMenuItem"
        Me.BarChartToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.BarChartToolStripMenuItem.Text = "&Column chart..."
        '
        'TransposedBarChartToolStripMenuItem
        '
        Me.TransposedBarChartToolStripMenuItem.Image = CType(resources.GetObject("TransposedBarChartToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TransposedBarChartToolStripMenuItem.Name = "TransposedBarChartToolStripMenuItem"
        Me.TransposedBarChartToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.TransposedBarChartToolStripMenuItem.Text = "&Bar chart..."
        '
        'PieChartToolStripMenuItem
        '
        Me.PieChartToolStripMenuItem.Image = CType(resources.GetObject("PieChartToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PieChartToolStripMenuItem.Name = "PieChartToolStripMenuItem"
        Me.PieChartToolStripMenuItem.Size = New System.Drawing.Size(156, 22)
        Me.PieChartToolStripMenuItem.Text = "&Pie chart..."
        '
        'ClearResultsToolStripMenuItem
        '
        Me.ClearResultsToolStripMenuItem.Name = "ClearResultsToolStripMenuItem"
        Me.ClearResultsToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ClearResultsToolStripMenuItem.Text = "&Clear results..."
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "Greenlight.gif")
        Me.ImageList.Images.SetKeyName(1, "Redlight.gif")
        '
        'ProgressBar
        '
        Me.ProgressBar.BackColor = System.Drawing.SystemColors.Control
        Me.ProgressBar.ForeColor = System.Drawing.Color.Lime
        Me.ProgressBar.Location = New System.Drawing.Point(2, 55)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(196, 13)
        Me.ProgressBar.Step = 5
        Me.ProgressBar.TabIndex = 2
        '
        'VotingTimer
        '
        Me.VotingTimer.Interval = 1000
        '
        'StartDelayTimer
        '
        Me.StartDelayTimer.Interval = 1000
        '
        'VotingResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(200, 70)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.lblNR)
        Me.Controls.Add(Me.MenuStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(10, 10)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VotingResults"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Brinofen"
        Me.TopMost = True
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNR As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents MenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToggleVotingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlotResultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BarChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransposedBarChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PieChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SimulateVotingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnscreenKeypadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RandomKeypressesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadKeypressesFromBackupfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents VotingTimer As System.Windows.Forms.Timer
    Friend WithEvents ScoreTimer As System.Windows.Forms.Timer
    Friend WithEvents StartDelayTimer As System.Windows.Forms.Timer
End Class
