Option Explicit On

Partial Class AuthorDialog
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuthorDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ButtonFlipColors = New System.Windows.Forms.Button
        Me.ButtonVariousColors = New System.Windows.Forms.Button
        Me.ButtonGreenToRedScale = New System.Windows.Forms.Button
        Me.ButtonAlternatingBlue = New System.Windows.Forms.Button
        Me.ButtonBlueScale = New System.Windows.Forms.Button
        Me.ButtonAllBlue = New System.Windows.Forms.Button
        Me.checkHideCorrectAnswer = New System.Windows.Forms.CheckBox
        Me.radioCorrect10 = New System.Windows.Forms.RadioButton
        Me.radioCorrect9 = New System.Windows.Forms.RadioButton
        Me.radioCorrect8 = New System.Windows.Forms.RadioButton
        Me.radioCorrect7 = New System.Windows.Forms.RadioButton
        Me.radioCorrect6 = New System.Windows.Forms.RadioButton
        Me.radioCorrect5 = New System.Windows.Forms.RadioButton
        Me.radioCorrect4 = New System.Windows.Forms.RadioButton
        Me.radioCorrect3 = New System.Windows.Forms.RadioButton
        Me.radioCorrect2 = New System.Windows.Forms.RadioButton
        Me.radioCorrect1 = New System.Windows.Forms.RadioButton
        Me.buttonColor10 = New System.Windows.Forms.Button
        Me.buttonColor9 = New System.Windows.Forms.Button
        Me.buttonColor8 = New System.Windows.Forms.Button
        Me.buttonColor7 = New System.Windows.Forms.Button
        Me.buttonColor6 = New System.Windows.Forms.Button
        Me.buttonColor5 = New System.Windows.Forms.Button
        Me.buttonColor4 = New System.Windows.Forms.Button
        Me.buttonColor3 = New System.Windows.Forms.Button
        Me.buttonColor2 = New System.Windows.Forms.Button
        Me.buttonColor1 = New System.Windows.Forms.Button
        Me.checkCorrectAnswer = New System.Windows.Forms.CheckBox
        Me.txtAnswer10 = New System.Windows.Forms.TextBox
        Me.txtAnswer9 = New System.Windows.Forms.TextBox
        Me.txtAnswer8 = New System.Windows.Forms.TextBox
        Me.txtAnswer7 = New System.Windows.Forms.TextBox
        Me.txtAnswer6 = New System.Windows.Forms.TextBox
        Me.txtAnswer5 = New System.Windows.Forms.TextBox
        Me.txtAnswer4 = New System.Windows.Forms.TextBox
        Me.txtAnswer3 = New System.Windows.Forms.TextBox
        Me.txtAnswer2 = New System.Windows.Forms.TextBox
        Me.txtAnswer1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.lblCorrect = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.checkGroupAssignment = New System.Windows.Forms.CheckBox
        Me.txtQuestionWeight = New System.Windows.Forms.TextBox
        Me.comboAnswers = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtQuestion = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblWeighting = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CheckShowWeighted = New System.Windows.Forms.CheckBox
        Me.GroupPlot = New System.Windows.Forms.GroupBox
        Me.radioPlotPercentageValues = New System.Windows.Forms.RadioButton
        Me.radioPlotAbsoluteValues = New System.Windows.Forms.RadioButton
        Me.groupByGroup = New System.Windows.Forms.GroupBox
        Me.textByGroupRef = New System.Windows.Forms.TextBox
        Me.radioKeyPadAnswer = New System.Windows.Forms.RadioButton
        Me.radioCurrentGroupAssignment = New System.Windows.Forms.RadioButton
        Me.labelByGroupRef = New System.Windows.Forms.Label
        Me.checkByGroup = New System.Windows.Forms.CheckBox
        Me.checkAutogenerate = New System.Windows.Forms.CheckBox
        Me.comboChartType = New System.Windows.Forms.ComboBox
        Me.LabelChartType = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupUseTimeControl = New System.Windows.Forms.GroupBox
        Me.textTimeStep = New System.Windows.Forms.TextBox
        Me.labelTimeStep = New System.Windows.Forms.Label
        Me.textScoreStep = New System.Windows.Forms.TextBox
        Me.labelScoreStep = New System.Windows.Forms.Label
        Me.textEndScore = New System.Windows.Forms.TextBox
        Me.labelEndScore = New System.Windows.Forms.Label
        Me.textStartScore = New System.Windows.Forms.TextBox
        Me.CheckUseTimeControl = New System.Windows.Forms.CheckBox
        Me.LabelStartScore = New System.Windows.Forms.Label
        Me.GroupAdvanced = New System.Windows.Forms.GroupBox
        Me.CheckAdvanceSlide = New System.Windows.Forms.CheckBox
        Me.LabelDurationTime = New System.Windows.Forms.Label
        Me.LabelDelayTime = New System.Windows.Forms.Label
        Me.textDurationTime = New System.Windows.Forms.TextBox
        Me.textDelayTime = New System.Windows.Forms.TextBox
        Me.CheckDurationTime = New System.Windows.Forms.CheckBox
        Me.CheckDelayStart = New System.Windows.Forms.CheckBox
        Me.checkAllowChanges = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupPlot.SuspendLayout()
        Me.groupByGroup.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupUseTimeControl.SuspendLayout()
        Me.GroupAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(350, 492)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'ColorDialog
        '
        Me.ColorDialog.AnyColor = True
        Me.ColorDialog.Color = System.Drawing.Color.Blue
        Me.ColorDialog.FullOpen = True
        Me.ColorDialog.SolidColorOnly = True
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "Brinofennu.gif")
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Controls.Add(Me.TabPage2)
        Me.TabControl.Controls.Add(Me.TabPage3)
        Me.TabControl.Location = New System.Drawing.Point(12, 12)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(481, 474)
        Me.TabControl.TabIndex = 49
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ButtonFlipColors)
        Me.TabPage1.Controls.Add(Me.ButtonVariousColors)
        Me.TabPage1.Controls.Add(Me.ButtonGreenToRedScale)
        Me.TabPage1.Controls.Add(Me.ButtonAlternatingBlue)
        Me.TabPage1.Controls.Add(Me.ButtonBlueScale)
        Me.TabPage1.Controls.Add(Me.ButtonAllBlue)
        Me.TabPage1.Controls.Add(Me.checkHideCorrectAnswer)
        Me.TabPage1.Controls.Add(Me.radioCorrect10)
        Me.TabPage1.Controls.Add(Me.radioCorrect9)
        Me.TabPage1.Controls.Add(Me.radioCorrect8)
        Me.TabPage1.Controls.Add(Me.radioCorrect7)
        Me.TabPage1.Controls.Add(Me.radioCorrect6)
        Me.TabPage1.Controls.Add(Me.radioCorrect5)
        Me.TabPage1.Controls.Add(Me.radioCorrect4)
        Me.TabPage1.Controls.Add(Me.radioCorrect3)
        Me.TabPage1.Controls.Add(Me.radioCorrect2)
        Me.TabPage1.Controls.Add(Me.radioCorrect1)
        Me.TabPage1.Controls.Add(Me.buttonColor10)
        Me.TabPage1.Controls.Add(Me.buttonColor9)
        Me.TabPage1.Controls.Add(Me.buttonColor8)
        Me.TabPage1.Controls.Add(Me.buttonColor7)
        Me.TabPage1.Controls.Add(Me.buttonColor6)
        Me.TabPage1.Controls.Add(Me.buttonColor5)
        Me.TabPage1.Controls.Add(Me.buttonColor4)
        Me.TabPage1.Controls.Add(Me.buttonColor3)
        Me.TabPage1.Controls.Add(Me.buttonColor2)
        Me.TabPage1.Controls.Add(Me.buttonColor1)
        Me.TabPage1.Controls.Add(Me.checkCorrectAnswer)
        Me.TabPage1.Controls.Add(Me.txtAnswer10)
        Me.TabPage1.Controls.Add(Me.txtAnswer9)
        Me.TabPage1.Controls.Add(Me.txtAnswer8)
        Me.TabPage1.Controls.Add(Me.txtAnswer7)
        Me.TabPage1.Controls.Add(Me.txtAnswer6)
        Me.TabPage1.Controls.Add(Me.txtAnswer5)
        Me.TabPage1.Controls.Add(Me.txtAnswer4)
        Me.TabPage1.Controls.Add(Me.txtAnswer3)
        Me.TabPage1.Controls.Add(Me.txtAnswer2)
        Me.TabPage1.Controls.Add(Me.txtAnswer1)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.lblCorrect)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.checkGroupAssignment)
        Me.TabPage1.Controls.Add(Me.txtQuestionWeight)
        Me.TabPage1.Controls.Add(Me.comboAnswers)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.txtQuestion)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.lblWeighting)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(473, 448)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ButtonFlipColors
        '
        Me.ButtonFlipColors.Location = New System.Drawing.Point(387, 416)
        Me.ButtonFlipColors.Name = "ButtonFlipColors"
        Me.ButtonFlipColors.Size = New System.Drawing.Size(41, 22)
        Me.ButtonFlipColors.TabIndex = 109
        Me.ButtonFlipColors.Text = "Flip"
        Me.ButtonFlipColors.UseVisualStyleBackColor = True
        '
        'ButtonVariousColors
        '
        Me.ButtonVariousColors.BackColor = System.Drawing.Color.Blue
        Me.ButtonVariousColors.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButtonVariousColors.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonVariousColors.Image = CType(resources.GetObject("ButtonVariousColors.Image"), System.Drawing.Image)
        Me.ButtonVariousColors.Location = New System.Drawing.Point(317, 417)
        Me.ButtonVariousColors.Name = "ButtonVariousColors"
        Me.ButtonVariousColors.Size = New System.Drawing.Size(64, 19)
        Me.ButtonVariousColors.TabIndex = 108
        Me.ButtonVariousColors.UseVisualStyleBackColor = True
        '
        'ButtonGreenToRedScale
        '
        Me.ButtonGreenToRedScale.BackColor = System.Drawing.Color.Blue
        Me.ButtonGreenToRedScale.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButtonGreenToRedScale.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonGreenToRedScale.Image = CType(resources.GetObject("ButtonGreenToRedScale.Image"), System.Drawing.Image)
        Me.ButtonGreenToRedScale.Location = New System.Drawing.Point(177, 417)
        Me.ButtonGreenToRedScale.Name = "ButtonGreenToRedScale"
        Me.ButtonGreenToRedScale.Size = New System.Drawing.Size(64, 19)
        Me.ButtonGreenToRedScale.TabIndex = 107
        Me.ButtonGreenToRedScale.UseVisualStyleBackColor = True
        '
        'ButtonAlternatingBlue
        '
        Me.ButtonAlternatingBlue.BackColor = System.Drawing.Color.Blue
        Me.ButtonAlternatingBlue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButtonAlternatingBlue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAlternatingBlue.Image = CType(resources.GetObject("ButtonAlternatingBlue.Image"), System.Drawing.Image)
        Me.ButtonAlternatingBlue.Location = New System.Drawing.Point(247, 417)
        Me.ButtonAlternatingBlue.Name = "ButtonAlternatingBlue"
        Me.ButtonAlternatingBlue.Size = New System.Drawing.Size(64, 19)
        Me.ButtonAlternatingBlue.TabIndex = 106
        Me.ButtonAlternatingBlue.UseVisualStyleBackColor = True
        '
        'ButtonBlueScale
        '
        Me.ButtonBlueScale.BackColor = System.Drawing.Color.Blue
        Me.ButtonBlueScale.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButtonBlueScale.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonBlueScale.Image = CType(resources.GetObject("ButtonBlueScale.Image"), System.Drawing.Image)
        Me.ButtonBlueScale.Location = New System.Drawing.Point(107, 417)
        Me.ButtonBlueScale.Name = "ButtonBlueScale"
        Me.ButtonBlueScale.Size = New System.Drawing.Size(64, 19)
        Me.ButtonBlueScale.TabIndex = 105
        Me.ButtonBlueScale.UseVisualStyleBackColor = True
        '
        'ButtonAllBlue
        '
        Me.ButtonAllBlue.BackColor = System.Drawing.Color.Blue
        Me.ButtonAllBlue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButtonAllBlue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAllBlue.Image = CType(resources.GetObject("ButtonAllBlue.Image"), System.Drawing.Image)
        Me.ButtonAllBlue.Location = New System.Drawing.Point(37, 417)
        Me.ButtonAllBlue.Name = "ButtonAllBlue"
        Me.ButtonAllBlue.Size = New System.Drawing.Size(64, 19)
        Me.ButtonAllBlue.TabIndex = 104
        Me.ButtonAllBlue.UseVisualStyleBackColor = True
        '
        'checkHideCorrectAnswer
        '
        Me.checkHideCorrectAnswer.AutoSize = True
        Me.checkHideCorrectAnswer.Enabled = False
        Me.checkHideCorrectAnswer.Location = New System.Drawing.Point(37, 118)
        Me.checkHideCorrectAnswer.Name = "checkHideCorrectAnswer"
        Me.checkHideCorrectAnswer.Size = New System.Drawing.Size(121, 17)
        Me.checkHideCorrectAnswer.TabIndex = 5
        Me.checkHideCorrectAnswer.Text = "Hide correct answer"
        Me.checkHideCorrectAnswer.UseVisualStyleBackColor = True
        '
        'radioCorrect10
        '
        Me.radioCorrect10.AutoSize = True
        Me.radioCorrect10.Enabled = False
        Me.radioCorrect10.Location = New System.Drawing.Point(436, 393)
        Me.radioCorrect10.Name = "radioCorrect10"
        Me.radioCorrect10.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect10.TabIndex = 35
        Me.radioCorrect10.UseVisualStyleBackColor = True
        Me.radioCorrect10.Visible = False
        '
        'radioCorrect9
        '
        Me.radioCorrect9.AutoSize = True
        Me.radioCorrect9.Enabled = False
        Me.radioCorrect9.Location = New System.Drawing.Point(436, 367)
        Me.radioCorrect9.Name = "radioCorrect9"
        Me.radioCorrect9.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect9.TabIndex = 32
        Me.radioCorrect9.UseVisualStyleBackColor = True
        Me.radioCorrect9.Visible = False
        '
        'radioCorrect8
        '
        Me.radioCorrect8.AutoSize = True
        Me.radioCorrect8.Enabled = False
        Me.radioCorrect8.Location = New System.Drawing.Point(436, 341)
        Me.radioCorrect8.Name = "radioCorrect8"
        Me.radioCorrect8.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect8.TabIndex = 29
        Me.radioCorrect8.UseVisualStyleBackColor = True
        Me.radioCorrect8.Visible = False
        '
        'radioCorrect7
        '
        Me.radioCorrect7.AutoSize = True
        Me.radioCorrect7.Enabled = False
        Me.radioCorrect7.Location = New System.Drawing.Point(436, 315)
        Me.radioCorrect7.Name = "radioCorrect7"
        Me.radioCorrect7.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect7.TabIndex = 26
        Me.radioCorrect7.UseVisualStyleBackColor = True
        Me.radioCorrect7.Visible = False
        '
        'radioCorrect6
        '
        Me.radioCorrect6.AutoSize = True
        Me.radioCorrect6.Enabled = False
        Me.radioCorrect6.Location = New System.Drawing.Point(436, 289)
        Me.radioCorrect6.Name = "radioCorrect6"
        Me.radioCorrect6.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect6.TabIndex = 23
        Me.radioCorrect6.UseVisualStyleBackColor = True
        Me.radioCorrect6.Visible = False
        '
        'radioCorrect5
        '
        Me.radioCorrect5.AutoSize = True
        Me.radioCorrect5.Enabled = False
        Me.radioCorrect5.Location = New System.Drawing.Point(436, 263)
        Me.radioCorrect5.Name = "radioCorrect5"
        Me.radioCorrect5.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect5.TabIndex = 20
        Me.radioCorrect5.UseVisualStyleBackColor = True
        Me.radioCorrect5.Visible = False
        '
        'radioCorrect4
        '
        Me.radioCorrect4.AutoSize = True
        Me.radioCorrect4.Enabled = False
        Me.radioCorrect4.Location = New System.Drawing.Point(436, 237)
        Me.radioCorrect4.Name = "radioCorrect4"
        Me.radioCorrect4.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect4.TabIndex = 17
        Me.radioCorrect4.UseVisualStyleBackColor = True
        Me.radioCorrect4.Visible = False
        '
        'radioCorrect3
        '
        Me.radioCorrect3.AutoSize = True
        Me.radioCorrect3.Enabled = False
        Me.radioCorrect3.Location = New System.Drawing.Point(436, 211)
        Me.radioCorrect3.Name = "radioCorrect3"
        Me.radioCorrect3.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect3.TabIndex = 14
        Me.radioCorrect3.UseVisualStyleBackColor = True
        Me.radioCorrect3.Visible = False
        '
        'radioCorrect2
        '
        Me.radioCorrect2.AutoSize = True
        Me.radioCorrect2.Enabled = False
        Me.radioCorrect2.Location = New System.Drawing.Point(436, 187)
        Me.radioCorrect2.Name = "radioCorrect2"
        Me.radioCorrect2.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect2.TabIndex = 11
        Me.radioCorrect2.UseVisualStyleBackColor = True
        Me.radioCorrect2.Visible = False
        '
        'radioCorrect1
        '
        Me.radioCorrect1.AutoSize = True
        Me.radioCorrect1.Enabled = False
        Me.radioCorrect1.Location = New System.Drawing.Point(436, 161)
        Me.radioCorrect1.Name = "radioCorrect1"
        Me.radioCorrect1.Size = New System.Drawing.Size(14, 13)
        Me.radioCorrect1.TabIndex = 8
        Me.radioCorrect1.UseVisualStyleBackColor = True
        Me.radioCorrect1.Visible = False
        '
        'buttonColor10
        '
        Me.buttonColor10.BackColor = System.Drawing.Color.Blue
        Me.buttonColor10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor10.Location = New System.Drawing.Point(390, 392)
        Me.buttonColor10.Name = "buttonColor10"
        Me.buttonColor10.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor10.TabIndex = 34
        Me.buttonColor10.UseVisualStyleBackColor = False
        '
        'buttonColor9
        '
        Me.buttonColor9.BackColor = System.Drawing.Color.Blue
        Me.buttonColor9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor9.Location = New System.Drawing.Point(390, 366)
        Me.buttonColor9.Name = "buttonColor9"
        Me.buttonColor9.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor9.TabIndex = 31
        Me.buttonColor9.UseVisualStyleBackColor = False
        '
        'buttonColor8
        '
        Me.buttonColor8.BackColor = System.Drawing.Color.Blue
        Me.buttonColor8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor8.Location = New System.Drawing.Point(390, 340)
        Me.buttonColor8.Name = "buttonColor8"
        Me.buttonColor8.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor8.TabIndex = 28
        Me.buttonColor8.UseVisualStyleBackColor = False
        '
        'buttonColor7
        '
        Me.buttonColor7.BackColor = System.Drawing.Color.Blue
        Me.buttonColor7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor7.Location = New System.Drawing.Point(390, 314)
        Me.buttonColor7.Name = "buttonColor7"
        Me.buttonColor7.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor7.TabIndex = 25
        Me.buttonColor7.UseVisualStyleBackColor = False
        '
        'buttonColor6
        '
        Me.buttonColor6.BackColor = System.Drawing.Color.Blue
        Me.buttonColor6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor6.Location = New System.Drawing.Point(390, 288)
        Me.buttonColor6.Name = "buttonColor6"
        Me.buttonColor6.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor6.TabIndex = 22
        Me.buttonColor6.UseVisualStyleBackColor = False
        '
        'buttonColor5
        '
        Me.buttonColor5.BackColor = System.Drawing.Color.Blue
        Me.buttonColor5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor5.Location = New System.Drawing.Point(390, 262)
        Me.buttonColor5.Name = "buttonColor5"
        Me.buttonColor5.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor5.TabIndex = 19
        Me.buttonColor5.UseVisualStyleBackColor = False
        '
        'buttonColor4
        '
        Me.buttonColor4.BackColor = System.Drawing.Color.Blue
        Me.buttonColor4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor4.Location = New System.Drawing.Point(390, 236)
        Me.buttonColor4.Name = "buttonColor4"
        Me.buttonColor4.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor4.TabIndex = 16
        Me.buttonColor4.UseVisualStyleBackColor = False
        '
        'buttonColor3
        '
        Me.buttonColor3.BackColor = System.Drawing.Color.Blue
        Me.buttonColor3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor3.Location = New System.Drawing.Point(390, 210)
        Me.buttonColor3.Name = "buttonColor3"
        Me.buttonColor3.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor3.TabIndex = 13
        Me.buttonColor3.UseVisualStyleBackColor = False
        '
        'buttonColor2
        '
        Me.buttonColor2.BackColor = System.Drawing.Color.Blue
        Me.buttonColor2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor2.Location = New System.Drawing.Point(390, 184)
        Me.buttonColor2.Name = "buttonColor2"
        Me.buttonColor2.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor2.TabIndex = 10
        Me.buttonColor2.UseVisualStyleBackColor = False
        '
        'buttonColor1
        '
        Me.buttonColor1.BackColor = System.Drawing.Color.Blue
        Me.buttonColor1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonColor1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonColor1.Location = New System.Drawing.Point(390, 159)
        Me.buttonColor1.Name = "buttonColor1"
        Me.buttonColor1.Size = New System.Drawing.Size(32, 19)
        Me.buttonColor1.TabIndex = 7
        Me.buttonColor1.UseVisualStyleBackColor = True
        '
        'checkCorrectAnswer
        '
        Me.checkCorrectAnswer.AutoSize = True
        Me.checkCorrectAnswer.Location = New System.Drawing.Point(37, 95)
        Me.checkCorrectAnswer.Name = "checkCorrectAnswer"
        Me.checkCorrectAnswer.Size = New System.Drawing.Size(190, 17)
        Me.checkCorrectAnswer.TabIndex = 3
        Me.checkCorrectAnswer.Text = "The question has a correct answer"
        Me.checkCorrectAnswer.UseVisualStyleBackColor = True
        '
        'txtAnswer10
        '
        Me.txtAnswer10.Location = New System.Drawing.Point(37, 391)
        Me.txtAnswer10.MaxLength = 128
        Me.txtAnswer10.Name = "txtAnswer10"
        Me.txtAnswer10.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer10.TabIndex = 33
        '
        'txtAnswer9
        '
        Me.txtAnswer9.Location = New System.Drawing.Point(37, 365)
        Me.txtAnswer9.MaxLength = 128
        Me.txtAnswer9.Name = "txtAnswer9"
        Me.txtAnswer9.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer9.TabIndex = 30
        '
        'txtAnswer8
        '
        Me.txtAnswer8.Location = New System.Drawing.Point(37, 339)
        Me.txtAnswer8.MaxLength = 128
        Me.txtAnswer8.Name = "txtAnswer8"
        Me.txtAnswer8.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer8.TabIndex = 27
        '
        'txtAnswer7
        '
        Me.txtAnswer7.Location = New System.Drawing.Point(37, 313)
        Me.txtAnswer7.MaxLength = 128
        Me.txtAnswer7.Name = "txtAnswer7"
        Me.txtAnswer7.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer7.TabIndex = 24
        '
        'txtAnswer6
        '
        Me.txtAnswer6.Location = New System.Drawing.Point(37, 287)
        Me.txtAnswer6.MaxLength = 128
        Me.txtAnswer6.Name = "txtAnswer6"
        Me.txtAnswer6.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer6.TabIndex = 21
        '
        'txtAnswer5
        '
        Me.txtAnswer5.Location = New System.Drawing.Point(37, 261)
        Me.txtAnswer5.MaxLength = 128
        Me.txtAnswer5.Name = "txtAnswer5"
        Me.txtAnswer5.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer5.TabIndex = 18
        '
        'txtAnswer4
        '
        Me.txtAnswer4.Location = New System.Drawing.Point(37, 235)
        Me.txtAnswer4.MaxLength = 128
        Me.txtAnswer4.Name = "txtAnswer4"
        Me.txtAnswer4.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer4.TabIndex = 15
        '
        'txtAnswer3
        '
        Me.txtAnswer3.Location = New System.Drawing.Point(37, 209)
        Me.txtAnswer3.MaxLength = 128
        Me.txtAnswer3.Name = "txtAnswer3"
        Me.txtAnswer3.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer3.TabIndex = 12
        '
        'txtAnswer2
        '
        Me.txtAnswer2.Location = New System.Drawing.Point(37, 183)
        Me.txtAnswer2.MaxLength = 128
        Me.txtAnswer2.Name = "txtAnswer2"
        Me.txtAnswer2.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer2.TabIndex = 9
        '
        'txtAnswer1
        '
        Me.txtAnswer1.Location = New System.Drawing.Point(37, 159)
        Me.txtAnswer1.MaxLength = 128
        Me.txtAnswer1.Name = "txtAnswer1"
        Me.txtAnswer1.Size = New System.Drawing.Size(344, 20)
        Me.txtAnswer1.TabIndex = 6
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(391, 143)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(31, 13)
        Me.Label14.TabIndex = 94
        Me.Label14.Text = "Color"
        '
        'lblCorrect
        '
        Me.lblCorrect.AutoSize = True
        Me.lblCorrect.Location = New System.Drawing.Point(422, 143)
        Me.lblCorrect.Name = "lblCorrect"
        Me.lblCorrect.Size = New System.Drawing.Size(41, 13)
        Me.lblCorrect.TabIndex = 84
        Me.lblCorrect.Text = "Correct"
        Me.lblCorrect.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(34, 143)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(99, 13)
        Me.Label12.TabIndex = 81
        Me.Label12.Text = "Alternative answers"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 394)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(23, 13)
        Me.Label10.TabIndex = 66
        Me.Label10.Text = "J/0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 368)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 64
        Me.Label9.Text = "I/9"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 342)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(26, 13)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "H/8"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 316)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(26, 13)
        Me.Label7.TabIndex = 60
        Me.Label7.Text = "G/7"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 290)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 13)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "F/6"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 264)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 13)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "E/5"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 238)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(26, 13)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "D/4"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 212)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "C/3"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(5, 186)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "B/2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(6, 162)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "A/1"
        '
        'checkGroupAssignment
        '
        Me.checkGroupAssignment.AutoSize = True
        Me.checkGroupAssignment.Location = New System.Drawing.Point(37, 72)
        Me.checkGroupAssignment.Name = "checkGroupAssignment"
        Me.checkGroupAssignment.Size = New System.Drawing.Size(201, 17)
        Me.checkGroupAssignment.TabIndex = 2
        Me.checkGroupAssignment.Text = "Use the answer for group assignment"
        Me.checkGroupAssignment.UseVisualStyleBackColor = True
        '
        'txtQuestionWeight
        '
        Me.txtQuestionWeight.Enabled = False
        Me.txtQuestionWeight.Location = New System.Drawing.Point(390, 93)
        Me.txtQuestionWeight.MaxLength = 256
        Me.txtQuestionWeight.Name = "txtQuestionWeight"
        Me.txtQuestionWeight.Size = New System.Drawing.Size(51, 20)
        Me.txtQuestionWeight.TabIndex = 4
        Me.txtQuestionWeight.Text = "1"
        Me.txtQuestionWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtQuestionWeight.WordWrap = False
        '
        'comboAnswers
        '
        Me.comboAnswers.FormattingEnabled = True
        Me.comboAnswers.Items.AddRange(New Object() {"2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.comboAnswers.Location = New System.Drawing.Point(390, 30)
        Me.comboAnswers.Name = "comboAnswers"
        Me.comboAnswers.Size = New System.Drawing.Size(51, 21)
        Me.comboAnswers.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(387, 14)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 13)
        Me.Label15.TabIndex = 47
        Me.Label15.Text = "#Answers"
        '
        'txtQuestion
        '
        Me.txtQuestion.AcceptsReturn = True
        Me.txtQuestion.AcceptsTab = True
        Me.txtQuestion.Location = New System.Drawing.Point(37, 30)
        Me.txtQuestion.MaxLength = 256
        Me.txtQuestion.Multiline = True
        Me.txtQuestion.Name = "txtQuestion"
        Me.txtQuestion.Size = New System.Drawing.Size(344, 36)
        Me.txtQuestion.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(34, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 13)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Question"
        '
        'lblWeighting
        '
        Me.lblWeighting.AutoSize = True
        Me.lblWeighting.Enabled = False
        Me.lblWeighting.Location = New System.Drawing.Point(387, 77)
        Me.lblWeighting.Name = "lblWeighting"
        Me.lblWeighting.Size = New System.Drawing.Size(41, 13)
        Me.lblWeighting.TabIndex = 48
        Me.lblWeighting.Text = "Weight"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CheckShowWeighted)
        Me.TabPage2.Controls.Add(Me.GroupPlot)
        Me.TabPage2.Controls.Add(Me.groupByGroup)
        Me.TabPage2.Controls.Add(Me.checkByGroup)
        Me.TabPage2.Controls.Add(Me.checkAutogenerate)
        Me.TabPage2.Controls.Add(Me.comboChartType)
        Me.TabPage2.Controls.Add(Me.LabelChartType)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(473, 448)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Chart options"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CheckShowWeighted
        '
        Me.CheckShowWeighted.AutoSize = True
        Me.CheckShowWeighted.Location = New System.Drawing.Point(25, 290)
        Me.CheckShowWeighted.Name = "CheckShowWeighted"
        Me.CheckShowWeighted.Size = New System.Drawing.Size(128, 17)
        Me.CheckShowWeighted.TabIndex = 60
        Me.CheckShowWeighted.Text = "Show weighted votes"
        Me.CheckShowWeighted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckShowWeighted.UseVisualStyleBackColor = True
        '
        'GroupPlot
        '
        Me.GroupPlot.Controls.Add(Me.radioPlotPercentageValues)
        Me.GroupPlot.Controls.Add(Me.radioPlotAbsoluteValues)
        Me.GroupPlot.Location = New System.Drawing.Point(25, 84)
        Me.GroupPlot.Name = "GroupPlot"
        Me.GroupPlot.Size = New System.Drawing.Size(426, 65)
        Me.GroupPlot.TabIndex = 55
        Me.GroupPlot.TabStop = False
        Me.GroupPlot.Text = "Plot"
        '
        'radioPlotPercentageValues
        '
        Me.radioPlotPercentageValues.AutoSize = True
        Me.radioPlotPercentageValues.Location = New System.Drawing.Point(6, 42)
        Me.radioPlotPercentageValues.Name = "radioPlotPercentageValues"
        Me.radioPlotPercentageValues.Size = New System.Drawing.Size(114, 17)
        Me.radioPlotPercentageValues.TabIndex = 5
        Me.radioPlotPercentageValues.Text = "Percentage values"
        Me.radioPlotPercentageValues.UseVisualStyleBackColor = True
        '
        'radioPlotAbsoluteValues
        '
        Me.radioPlotAbsoluteValues.AutoSize = True
        Me.radioPlotAbsoluteValues.Checked = True
        Me.radioPlotAbsoluteValues.Location = New System.Drawing.Point(6, 19)
        Me.radioPlotAbsoluteValues.Name = "radioPlotAbsoluteValues"
        Me.radioPlotAbsoluteValues.Size = New System.Drawing.Size(100, 17)
        Me.radioPlotAbsoluteValues.TabIndex = 4
        Me.radioPlotAbsoluteValues.TabStop = True
        Me.radioPlotAbsoluteValues.Text = "Absolute values"
        Me.radioPlotAbsoluteValues.UseVisualStyleBackColor = True
        '
        'groupByGroup
        '
        Me.groupByGroup.Controls.Add(Me.textByGroupRef)
        Me.groupByGroup.Controls.Add(Me.radioKeyPadAnswer)
        Me.groupByGroup.Controls.Add(Me.radioCurrentGroupAssignment)
        Me.groupByGroup.Controls.Add(Me.labelByGroupRef)
        Me.groupByGroup.Location = New System.Drawing.Point(25, 178)
        Me.groupByGroup.Name = "groupByGroup"
        Me.groupByGroup.Size = New System.Drawing.Size(426, 106)
        Me.groupByGroup.TabIndex = 54
        Me.groupByGroup.TabStop = False
        Me.groupByGroup.Text = "Plot by group variable"
        '
        'textByGroupRef
        '
        Me.textByGroupRef.Enabled = False
        Me.textByGroupRef.Location = New System.Drawing.Point(6, 78)
        Me.textByGroupRef.MaxLength = 24
        Me.textByGroupRef.Name = "textByGroupRef"
        Me.textByGroupRef.Size = New System.Drawing.Size(145, 20)
        Me.textByGroupRef.TabIndex = 3
        '
        'radioKeyPadAnswer
        '
        Me.radioKeyPadAnswer.AutoSize = True
        Me.radioKeyPadAnswer.Location = New System.Drawing.Point(6, 42)
        Me.radioKeyPadAnswer.Name = "radioKeyPadAnswer"
        Me.radioKeyPadAnswer.Size = New System.Drawing.Size(107, 17)
        Me.radioKeyPadAnswer.TabIndex = 1
        Me.radioKeyPadAnswer.Text = "Keypad question:"
        Me.radioKeyPadAnswer.UseVisualStyleBackColor = True
        '
        'radioCurrentGroupAssignment
        '
        Me.radioCurrentGroupAssignment.AutoSize = True
        Me.radioCurrentGroupAssignment.Checked = True
        Me.radioCurrentGroupAssignment.Location = New System.Drawing.Point(6, 19)
        Me.radioCurrentGroupAssignment.Name = "radioCurrentGroupAssignment"
        Me.radioCurrentGroupAssignment.Size = New System.Drawing.Size(145, 17)
        Me.radioCurrentGroupAssignment.TabIndex = 0
        Me.radioCurrentGroupAssignment.TabStop = True
        Me.radioCurrentGroupAssignment.Text = "Current group assignment"
        Me.radioCurrentGroupAssignment.UseVisualStyleBackColor = True
        '
        'labelByGroupRef
        '
        Me.labelByGroupRef.AutoSize = True
        Me.labelByGroupRef.Enabled = False
        Me.labelByGroupRef.Location = New System.Drawing.Point(6, 62)
        Me.labelByGroupRef.Name = "labelByGroupRef"
        Me.labelByGroupRef.Size = New System.Drawing.Size(96, 13)
        Me.labelByGroupRef.TabIndex = 2
        Me.labelByGroupRef.Text = "SlideID/Reference"
        '
        'checkByGroup
        '
        Me.checkByGroup.AutoSize = True
        Me.checkByGroup.Location = New System.Drawing.Point(25, 155)
        Me.checkByGroup.Name = "checkByGroup"
        Me.checkByGroup.Size = New System.Drawing.Size(128, 17)
        Me.checkByGroup.TabIndex = 2
        Me.checkByGroup.Text = "Plot by group variable"
        Me.checkByGroup.UseVisualStyleBackColor = True
        '
        'checkAutogenerate
        '
        Me.checkAutogenerate.AutoSize = True
        Me.checkAutogenerate.Checked = True
        Me.checkAutogenerate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkAutogenerate.Location = New System.Drawing.Point(25, 21)
        Me.checkAutogenerate.Name = "checkAutogenerate"
        Me.checkAutogenerate.Size = New System.Drawing.Size(173, 17)
        Me.checkAutogenerate.TabIndex = 0
        Me.checkAutogenerate.Text = "Autogenerate chart after voting"
        Me.checkAutogenerate.UseVisualStyleBackColor = True
        '
        'comboChartType
        '
        Me.comboChartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboChartType.FormattingEnabled = True
        Me.comboChartType.Location = New System.Drawing.Point(25, 57)
        Me.comboChartType.Name = "comboChartType"
        Me.comboChartType.Size = New System.Drawing.Size(426, 21)
        Me.comboChartType.TabIndex = 1
        '
        'LabelChartType
        '
        Me.LabelChartType.AutoSize = True
        Me.LabelChartType.Location = New System.Drawing.Point(22, 41)
        Me.LabelChartType.Name = "LabelChartType"
        Me.LabelChartType.Size = New System.Drawing.Size(55, 13)
        Me.LabelChartType.TabIndex = 53
        Me.LabelChartType.Text = "Chart type"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupUseTimeControl)
        Me.TabPage3.Controls.Add(Me.GroupAdvanced)
        Me.TabPage3.Controls.Add(Me.checkAllowChanges)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(473, 448)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Advanced options"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupUseTimeControl
        '
        Me.GroupUseTimeControl.Controls.Add(Me.textTimeStep)
        Me.GroupUseTimeControl.Controls.Add(Me.labelTimeStep)
        Me.GroupUseTimeControl.Controls.Add(Me.textScoreStep)
        Me.GroupUseTimeControl.Controls.Add(Me.labelScoreStep)
        Me.GroupUseTimeControl.Controls.Add(Me.textEndScore)
        Me.GroupUseTimeControl.Controls.Add(Me.labelEndScore)
        Me.GroupUseTimeControl.Controls.Add(Me.textStartScore)
        Me.GroupUseTimeControl.Controls.Add(Me.CheckUseTimeControl)
        Me.GroupUseTimeControl.Controls.Add(Me.LabelStartScore)
        Me.GroupUseTimeControl.Location = New System.Drawing.Point(25, 137)
        Me.GroupUseTimeControl.Name = "GroupUseTimeControl"
        Me.GroupUseTimeControl.Size = New System.Drawing.Size(425, 83)
        Me.GroupUseTimeControl.TabIndex = 70
        Me.GroupUseTimeControl.TabStop = False
        Me.GroupUseTimeControl.Text = "Time controlled scores"
        '
        'textTimeStep
        '
        Me.textTimeStep.Enabled = False
        Me.textTimeStep.Location = New System.Drawing.Point(249, 55)
        Me.textTimeStep.MaxLength = 24
        Me.textTimeStep.Name = "textTimeStep"
        Me.textTimeStep.Size = New System.Drawing.Size(75, 20)
        Me.textTimeStep.TabIndex = 73
        Me.textTimeStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'labelTimeStep
        '
        Me.labelTimeStep.AutoSize = True
        Me.labelTimeStep.Enabled = False
        Me.labelTimeStep.Location = New System.Drawing.Point(246, 39)
        Me.labelTimeStep.Name = "labelTimeStep"
        Me.labelTimeStep.Size = New System.Drawing.Size(82, 13)
        Me.labelTimeStep.TabIndex = 72
        Me.labelTimeStep.Text = "Time step (sec.)"
        '
        'textScoreStep
        '
        Me.textScoreStep.Enabled = False
        Me.textScoreStep.Location = New System.Drawing.Point(168, 55)
        Me.textScoreStep.MaxLength = 24
        Me.textScoreStep.Name = "textScoreStep"
        Me.textScoreStep.Size = New System.Drawing.Size(75, 20)
        Me.textScoreStep.TabIndex = 71
        Me.textScoreStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'labelScoreStep
        '
        Me.labelScoreStep.AutoSize = True
        Me.labelScoreStep.Enabled = False
        Me.labelScoreStep.Location = New System.Drawing.Point(165, 39)
        Me.labelScoreStep.Name = "labelScoreStep"
        Me.labelScoreStep.Size = New System.Drawing.Size(58, 13)
        Me.labelScoreStep.TabIndex = 70
        Me.labelScoreStep.Text = "Score step"
        '
        'textEndScore
        '
        Me.textEndScore.Enabled = False
        Me.textEndScore.Location = New System.Drawing.Point(87, 55)
        Me.textEndScore.MaxLength = 24
        Me.textEndScore.Name = "textEndScore"
        Me.textEndScore.Size = New System.Drawing.Size(75, 20)
        Me.textEndScore.TabIndex = 69
        Me.textEndScore.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'labelEndScore
        '
        Me.labelEndScore.AutoSize = True
        Me.labelEndScore.Enabled = False
        Me.labelEndScore.Location = New System.Drawing.Point(84, 39)
        Me.labelEndScore.Name = "labelEndScore"
        Me.labelEndScore.Size = New System.Drawing.Size(55, 13)
        Me.labelEndScore.TabIndex = 68
        Me.labelEndScore.Text = "End score"
        '
        'textStartScore
        '
        Me.textStartScore.Enabled = False
        Me.textStartScore.Location = New System.Drawing.Point(6, 55)
        Me.textStartScore.MaxLength = 24
        Me.textStartScore.Name = "textStartScore"
        Me.textStartScore.Size = New System.Drawing.Size(75, 20)
        Me.textStartScore.TabIndex = 67
        Me.textStartScore.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckUseTimeControl
        '
        Me.CheckUseTimeControl.AutoSize = True
        Me.CheckUseTimeControl.Enabled = False
        Me.CheckUseTimeControl.Location = New System.Drawing.Point(6, 19)
        Me.CheckUseTimeControl.Name = "CheckUseTimeControl"
        Me.CheckUseTimeControl.Size = New System.Drawing.Size(150, 17)
        Me.CheckUseTimeControl.TabIndex = 5
        Me.CheckUseTimeControl.Text = "Use time-controlled scores"
        Me.CheckUseTimeControl.UseVisualStyleBackColor = True
        '
        'LabelStartScore
        '
        Me.LabelStartScore.AutoSize = True
        Me.LabelStartScore.Enabled = False
        Me.LabelStartScore.Location = New System.Drawing.Point(3, 39)
        Me.LabelStartScore.Name = "LabelStartScore"
        Me.LabelStartScore.Size = New System.Drawing.Size(58, 13)
        Me.LabelStartScore.TabIndex = 65
        Me.LabelStartScore.Text = "Start score"
        '
        'GroupAdvanced
        '
        Me.GroupAdvanced.Controls.Add(Me.CheckAdvanceSlide)
        Me.GroupAdvanced.Controls.Add(Me.LabelDurationTime)
        Me.GroupAdvanced.Controls.Add(Me.LabelDelayTime)
        Me.GroupAdvanced.Controls.Add(Me.textDurationTime)
        Me.GroupAdvanced.Controls.Add(Me.textDelayTime)
        Me.GroupAdvanced.Controls.Add(Me.CheckDurationTime)
        Me.GroupAdvanced.Controls.Add(Me.CheckDelayStart)
        Me.GroupAdvanced.Location = New System.Drawing.Point(25, 44)
        Me.GroupAdvanced.Name = "GroupAdvanced"
        Me.GroupAdvanced.Size = New System.Drawing.Size(426, 87)
        Me.GroupAdvanced.TabIndex = 69
        Me.GroupAdvanced.TabStop = False
        Me.GroupAdvanced.Text = "Timing options"
        '
        'CheckAdvanceSlide
        '
        Me.CheckAdvanceSlide.AutoSize = True
        Me.CheckAdvanceSlide.Enabled = False
        Me.CheckAdvanceSlide.Location = New System.Drawing.Point(6, 65)
        Me.CheckAdvanceSlide.Name = "CheckAdvanceSlide"
        Me.CheckAdvanceSlide.Size = New System.Drawing.Size(196, 17)
        Me.CheckAdvanceSlide.TabIndex = 71
        Me.CheckAdvanceSlide.Text = "Auto-advance slide after voting stop"
        Me.CheckAdvanceSlide.UseVisualStyleBackColor = True
        '
        'LabelDurationTime
        '
        Me.LabelDurationTime.AutoSize = True
        Me.LabelDurationTime.Enabled = False
        Me.LabelDurationTime.Location = New System.Drawing.Point(330, 43)
        Me.LabelDurationTime.Name = "LabelDurationTime"
        Me.LabelDurationTime.Size = New System.Drawing.Size(47, 13)
        Me.LabelDurationTime.TabIndex = 70
        Me.LabelDurationTime.Text = "seconds"
        '
        'LabelDelayTime
        '
        Me.LabelDelayTime.AutoSize = True
        Me.LabelDelayTime.Enabled = False
        Me.LabelDelayTime.Location = New System.Drawing.Point(330, 20)
        Me.LabelDelayTime.Name = "LabelDelayTime"
        Me.LabelDelayTime.Size = New System.Drawing.Size(47, 13)
        Me.LabelDelayTime.TabIndex = 69
        Me.LabelDelayTime.Text = "seconds"
        '
        'textDurationTime
        '
        Me.textDurationTime.Enabled = False
        Me.textDurationTime.Location = New System.Drawing.Point(249, 39)
        Me.textDurationTime.MaxLength = 24
        Me.textDurationTime.Name = "textDurationTime"
        Me.textDurationTime.Size = New System.Drawing.Size(75, 20)
        Me.textDurationTime.TabIndex = 68
        Me.textDurationTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'textDelayTime
        '
        Me.textDelayTime.Enabled = False
        Me.textDelayTime.Location = New System.Drawing.Point(249, 16)
        Me.textDelayTime.MaxLength = 24
        Me.textDelayTime.Name = "textDelayTime"
        Me.textDelayTime.Size = New System.Drawing.Size(75, 20)
        Me.textDelayTime.TabIndex = 66
        Me.textDelayTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckDurationTime
        '
        Me.CheckDurationTime.AutoSize = True
        Me.CheckDurationTime.Location = New System.Drawing.Point(6, 42)
        Me.CheckDurationTime.Name = "CheckDurationTime"
        Me.CheckDurationTime.Size = New System.Drawing.Size(144, 17)
        Me.CheckDurationTime.TabIndex = 67
        Me.CheckDurationTime.Text = "Control duration of voting"
        Me.CheckDurationTime.UseVisualStyleBackColor = True
        '
        'CheckDelayStart
        '
        Me.CheckDelayStart.AutoSize = True
        Me.CheckDelayStart.Location = New System.Drawing.Point(6, 19)
        Me.CheckDelayStart.Name = "CheckDelayStart"
        Me.CheckDelayStart.Size = New System.Drawing.Size(108, 17)
        Me.CheckDelayStart.TabIndex = 65
        Me.CheckDelayStart.Text = "Delay voting start"
        Me.CheckDelayStart.UseVisualStyleBackColor = True
        '
        'checkAllowChanges
        '
        Me.checkAllowChanges.AutoSize = True
        Me.checkAllowChanges.Checked = True
        Me.checkAllowChanges.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkAllowChanges.Location = New System.Drawing.Point(25, 21)
        Me.checkAllowChanges.Name = "checkAllowChanges"
        Me.checkAllowChanges.Size = New System.Drawing.Size(165, 17)
        Me.checkAllowChanges.TabIndex = 68
        Me.checkAllowChanges.Text = "Allow unlimited input changes"
        Me.checkAllowChanges.UseVisualStyleBackColor = True
        '
        'AuthorDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(508, 533)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AuthorDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Author keypad question"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupPlot.ResumeLayout(False)
        Me.GroupPlot.PerformLayout()
        Me.groupByGroup.ResumeLayout(False)
        Me.groupByGroup.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupUseTimeControl.ResumeLayout(False)
        Me.GroupUseTimeControl.PerformLayout()
        Me.GroupAdvanced.ResumeLayout(False)
        Me.GroupAdvanced.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
