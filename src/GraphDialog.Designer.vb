<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphDialog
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphDialog))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.GraphMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GraphOptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RevealCorrectAnswerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyGraphToPresentationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseGraphToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseFormTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Super2d3dGraph = New Super2d3dGraphLibrary.Super2d3dGraph
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GraphMenuToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip.TabIndex = 48
        Me.MenuStrip.Text = "MenuStrip"
        '
        'GraphMenuToolStripMenuItem
        '
        Me.GraphMenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GraphOptionsToolStripMenuItem, Me.RevealCorrectAnswerToolStripMenuItem, Me.CopyToClipboardToolStripMenuItem, Me.CopyGraphToPresentationToolStripMenuItem, Me.CloseGraphToolStripMenuItem})
        Me.GraphMenuToolStripMenuItem.Name = "GraphMenuToolStripMenuItem"
        Me.GraphMenuToolStripMenuItem.Size = New System.Drawing.Size(85, 20)
        Me.GraphMenuToolStripMenuItem.Text = "Graph menu"
        '
        'GraphOptionsToolStripMenuItem
        '
        Me.GraphOptionsToolStripMenuItem.Name = "GraphOptionsToolStripMenuItem"
        Me.GraphOptionsToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.GraphOptionsToolStripMenuItem.Text = "Graph options..."
        '
        'RevealCorrectAnswerToolStripMenuItem
        '
        Me.RevealCorrectAnswerToolStripMenuItem.Name = "RevealCorrectAnswerToolStripMenuItem"
        Me.RevealCorrectAnswerToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+R"
        Me.RevealCorrectAnswerToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.RevealCorrectAnswerToolStripMenuItem.Text = "Reveal correct answer"
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.ShortcutKeyDisplayString = "Ctrl+C"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy graph to clipboard"
        '
        'CopyGraphToPresentationToolStripMenuItem
        '
        Me.CopyGraphToPresentationToolStripMenuItem.Name = "CopyGraphToPresentationToolStripMenuItem"
        Me.CopyGraphToPresentationToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.CopyGraphToPresentationToolStripMenuItem.Text = "Copy graph to presentation"
        '
        'CloseGraphToolStripMenuItem
        '
        Me.CloseGraphToolStripMenuItem.Name = "CloseGraphToolStripMenuItem"
        Me.CloseGraphToolStripMenuItem.Size = New System.Drawing.Size(245, 22)
        Me.CloseGraphToolStripMenuItem.Text = "Close graph"
        '
        'CloseFormTimer
        '
        '
        'Super2d3dGraph
        '
        Me.Super2d3dGraph.AutoRefresh = False
        Me.Super2d3dGraph.BackStyle = CType(0, Super2d3dGraphLibrary.STYLEBACKGROUND)
        Me.Super2d3dGraph.BorderColor = System.Drawing.Color.White
        Me.Super2d3dGraph.BubbleMaxRadius = 100
        Me.Super2d3dGraph.BuiltinDialogAllowed = True
        Me.Super2d3dGraph.BuiltinDialogLanguage = CType(0, Super2d3dGraphLibrary.LANGUAGE)
        Me.Super2d3dGraph.Calculation = CType(0, Super2d3dGraphLibrary.CALCULATION)
        Me.Super2d3dGraph.CastShadows = True
        Me.Super2d3dGraph.ChartInnerRectangle = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.Super2d3dGraph.CompositeMode = False
        Me.Super2d3dGraph.DataTableBackColor = System.Drawing.Color.White
        Me.Super2d3dGraph.DataTableColor = System.Drawing.Color.Black
        Me.Super2d3dGraph.DataTableFont = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.DataTableLastIndex = 0
        Me.Super2d3dGraph.DataTableStartIndex = 0
        Me.Super2d3dGraph.DataTableText = "Data Table"
        Me.Super2d3dGraph.Depth = 30
        Me.Super2d3dGraph.GanttSetToday = New Date(2011, 11, 1, 19, 9, 58, 15)
        Me.Super2d3dGraph.GanttSetTodayLabel = "Today"
        Me.Super2d3dGraph.GaugeBackStyle = Nothing
        Me.Super2d3dGraph.GaugeBigTickStyle = Nothing
        Me.Super2d3dGraph.GaugeBorderStyle = Nothing
        Me.Super2d3dGraph.GaugeCentralCircleBackStyle = Nothing
        Me.Super2d3dGraph.GaugeCentralCircleBorderStyle = Nothing
        Me.Super2d3dGraph.GaugeCentralCircleRadius = Nothing
        Me.Super2d3dGraph.GaugeMarginFactor = 0.1!
        Me.Super2d3dGraph.GaugeNeedleStyle = Nothing
        Me.Super2d3dGraph.GaugeSmallTickStyle = Nothing
        Me.Super2d3dGraph.GridBackgroundImage = Nothing
        Me.Super2d3dGraph.GridBackgroundImageTransparency = 0
        Me.Super2d3dGraph.HoleSize = 40
        Me.Super2d3dGraph.HotSpotBackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Super2d3dGraph.HotSpotColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Super2d3dGraph.HotSpotDateTimeFormat = "d"
        Me.Super2d3dGraph.HotSpotNumericFormat = "N"
        Me.Super2d3dGraph.HotSpotsEnabled = False
        Me.Super2d3dGraph.HotSpotShowCross = False
        Me.Super2d3dGraph.HotSpotTooltips = Nothing
        Me.Super2d3dGraph.Image = CType(resources.GetObject("Super2d3dGraph.Image"), System.Drawing.Bitmap)
        Me.Super2d3dGraph.ItemColors = Nothing
        Me.Super2d3dGraph.ItemsHighlight = Nothing
        Me.Super2d3dGraph.ItemsLegend = Nothing
        Me.Super2d3dGraph.LegendAlignment = CType(0, Super2d3dGraphLibrary.STYLEALIGNMENT)
        Me.Super2d3dGraph.LegendBackColor = System.Drawing.Color.White
        Me.Super2d3dGraph.LegendColor = System.Drawing.Color.Black
        Me.Super2d3dGraph.LegendFont = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.LegendText = ""
        Me.Super2d3dGraph.LicenseeIdentifier = "LICENSEE_ID_PLACEHOLDER"
        Me.Super2d3dGraph.Location = New System.Drawing.Point(0, 24)
        Me.Super2d3dGraph.MarginBottom = 20
        Me.Super2d3dGraph.MarginLeft = 20
        Me.Super2d3dGraph.MarginRight = 20
        Me.Super2d3dGraph.MarginTop = 20
        Me.Super2d3dGraph.MarkHighest = False
        Me.Super2d3dGraph.MarkLowest = False
        Me.Super2d3dGraph.Name = "Super2d3dGraph"
        Me.Super2d3dGraph.PointSize = 4
        Me.Super2d3dGraph.PointStyle = CType(0, Super2d3dGraphLibrary.STYLEPOINT)
        Me.Super2d3dGraph.Quality = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        Me.Super2d3dGraph.Resolution = 72
        Me.Super2d3dGraph.Series = Nothing
        Me.Super2d3dGraph.SeriesBorderStyle = Nothing
        Me.Super2d3dGraph.SeriesColor = Nothing
        Me.Super2d3dGraph.SeriesFillStyle = Nothing
        Me.Super2d3dGraph.SeriesLegend = Nothing
        Me.Super2d3dGraph.SeriesLineStyle = Nothing
        Me.Super2d3dGraph.SeriesPictures = Nothing
        Me.Super2d3dGraph.SeriesPointSize = Nothing
        Me.Super2d3dGraph.SeriesPointStyle = Nothing
        Me.Super2d3dGraph.ShadowColored = False
        Me.Super2d3dGraph.ShadowOffset = 5
        Me.Super2d3dGraph.ShadowSmooth = True
        Me.Super2d3dGraph.ShowDataTable = True
        Me.Super2d3dGraph.ShowDividersX = False
        Me.Super2d3dGraph.ShowDividersZ = True
        Me.Super2d3dGraph.ShowItemsLegend = False
        Me.Super2d3dGraph.ShowLegend = True
        Me.Super2d3dGraph.ShowLegendInDataTable = True
        Me.Super2d3dGraph.ShowPoints = True
        Me.Super2d3dGraph.ShowSolidColors = False
        Me.Super2d3dGraph.ShowSurface = True
        Me.Super2d3dGraph.ShowValues = True
        Me.Super2d3dGraph.ShowValuesMax = System.Double.MaxValue
        Me.Super2d3dGraph.ShowValuesMin = System.Double.MinValue
        Me.Super2d3dGraph.ShowXAxis = False
        Me.Super2d3dGraph.ShowYAxis = False
        Me.Super2d3dGraph.ShowZAxis = True
        Me.Super2d3dGraph.Size = New System.Drawing.Size(784, 537)
        Me.Super2d3dGraph.SlantX = 30.0!
        Me.Super2d3dGraph.SlantY = 30.0!
        Me.Super2d3dGraph.Style = CType(1, Super2d3dGraphLibrary.STYLE2D3D)
        Me.Super2d3dGraph.TabIndex = 49
        Me.Super2d3dGraph.Thickness = 5.0!
        Me.Super2d3dGraph.Title = "Title"
        Me.Super2d3dGraph.TitleColor = System.Drawing.Color.Black
        Me.Super2d3dGraph.TitleFont = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.ValuesAlignment = System.Drawing.StringAlignment.Far
        Me.Super2d3dGraph.ValuesBackColor = System.Drawing.Color.White
        Me.Super2d3dGraph.ValuesCaptions = New String() {My.Resources.Resources.Logo}
        Me.Super2d3dGraph.ValuesColor = System.Drawing.Color.Black
        Me.Super2d3dGraph.ValuesFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.ValuesFormat = "N"
        Me.Super2d3dGraph.ValuesLocationStyle = CType(0, Super2d3dGraphLibrary.STYLECAPTIONLOCATION)
        Me.Super2d3dGraph.ValuesStyle = CType(1, Super2d3dGraphLibrary.STYLECAPTION)
        Me.Super2d3dGraph.WallsBackColorPrincipal = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Super2d3dGraph.WallsBackColorSecondary = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(148, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Super2d3dGraph.WallsBackStyle = CType(0, Super2d3dGraphLibrary.STYLEWALLBACKGROUND)
        Me.Super2d3dGraph.WallStyle = CType(0, Super2d3dGraphLibrary.STYLEWALLS)
        Me.Super2d3dGraph.XAxisAngle = 0.3141593!
        Me.Super2d3dGraph.XAxisColor = System.Drawing.Color.Black
        Me.Super2d3dGraph.XAxisDividersCount = CType(0, Long)
        Me.Super2d3dGraph.XAxisHeight = 1000
        Me.Super2d3dGraph.XAxisLabelsRotated = False
        Me.Super2d3dGraph.XAxisLabelsRotated90 = False
        Me.Super2d3dGraph.XAxisNumericFormat = "N"
        Me.Super2d3dGraph.XAxisScaleMaximum = 0.0!
        Me.Super2d3dGraph.XAxisScaleMaximumDateTime = New Date(CType(0, Long))
        Me.Super2d3dGraph.XAxisScaleMinimum = 0.0!
        Me.Super2d3dGraph.XAxisScaleMinimumDateTime = New Date(CType(0, Long))
        Me.Super2d3dGraph.XAxisScaleMode = CType(0, Super2d3dGraphLibrary.SCALEMODE)
        Me.Super2d3dGraph.XAxisTickLength = 5
        Me.Super2d3dGraph.XAxisTitle = My.Resources.Resources.Logo
        Me.Super2d3dGraph.XAxisTitleFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.XAxisValuesFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.YAxisAngle = 0.6283185!
        Me.Super2d3dGraph.YAxisColor = System.Drawing.Color.Black
        Me.Super2d3dGraph.YAxisDividersCount = CType(10, Long)
        Me.Super2d3dGraph.YAxisIndicators = Nothing
        Me.Super2d3dGraph.YAxisLabelsRotated = False
        Me.Super2d3dGraph.YAxisLeftWidth = 0
        Me.Super2d3dGraph.YAxisLocation = CType(0, Super2d3dGraphLibrary.STYLEYAXISLOCATION)
        Me.Super2d3dGraph.YAxisNumericFormat = "N"
        Me.Super2d3dGraph.YAxisRightWidth = 0
        Me.Super2d3dGraph.YAxisScaleMaximum = 0.0!
        Me.Super2d3dGraph.YAxisScaleMinimum = 0.0!
        Me.Super2d3dGraph.YAxisScaleMode = CType(0, Super2d3dGraphLibrary.SCALEMODE)
        Me.Super2d3dGraph.YAxisShowDividers = True
        Me.Super2d3dGraph.YAxisTickLength = 5
        Me.Super2d3dGraph.YAxisTitle = My.Resources.Resources.Logo
        Me.Super2d3dGraph.YAxisTitleFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.YAxisValuesFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.ZAxisAngle = 0.0!
        Me.Super2d3dGraph.ZAxisColor = System.Drawing.Color.Black
        Me.Super2d3dGraph.ZAxisDividersCount = CType(0, Long)
        Me.Super2d3dGraph.ZAxisNumericFormat = "N"
        Me.Super2d3dGraph.ZAxisScaleMaximum = 0.0!
        Me.Super2d3dGraph.ZAxisScaleMinimum = 0.0!
        Me.Super2d3dGraph.ZAxisScaleMode = CType(0, Super2d3dGraphLibrary.SCALEMODE)
        Me.Super2d3dGraph.ZAxisShowDividers = True
        Me.Super2d3dGraph.ZAxisTickLength = 5
        Me.Super2d3dGraph.ZAxisTitle = My.Resources.Resources.Logo
        Me.Super2d3dGraph.ZAxisTitleFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Super2d3dGraph.ZAxisValuesFont = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'GraphDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Super2d3dGraph)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.MinimizeBox = False
        Me.Name = "GraphDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Graphics"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents GraphMenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GraphOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RevealCorrectAnswerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseGraphToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyGraphToPresentationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseFormTimer As System.Windows.Forms.Timer
    Friend WithEvents Super2d3dGraph As Super2d3dGraphLibrary.Super2d3dGraph
End Class
