<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphOptionsDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphOptionsDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.CheckHideAnswer = New System.Windows.Forms.CheckBox()
        Me.buttonMoreOptions = New System.Windows.Forms.Button()
        Me.comboChartType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RadioPlotPercentageValues = New System.Windows.Forms.RadioButton()
        Me.RadioPlotAbsoluteValues = New System.Windows.Forms.RadioButton()
        Me.ComboByQuestion = New System.Windows.Forms.ComboBox()
        Me.ComboQuestion = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckShowWeighted = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(168, 197)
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
        'CheckHideAnswer
        '
        Me.CheckHideAnswer.AutoSize = True
        Me.CheckHideAnswer.Location = New System.Drawing.Point(11, 184)
        Me.CheckHideAnswer.Name = "CheckHideAnswer"
        Me.CheckHideAnswer.Size = New System.Drawing.Size(121, 17)
        Me.CheckHideAnswer.TabIndex = 58
        Me.CheckHideAnswer.Text = "Hide correct answer"
        Me.CheckHideAnswer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckHideAnswer.UseVisualStyleBackColor = True
        '
        'buttonMoreOptions
        '
        Me.buttonMoreOptions.Location = New System.Drawing.Point(171, 109)
        Me.buttonMoreOptions.Name = "buttonMoreOptions"
        Me.buttonMoreOptions.Size = New System.Drawing.Size(140, 23)
        Me.buttonMoreOptions.TabIndex = 57
        Me.buttonMoreOptions.Text = "&More options..."
        Me.buttonMoreOptions.UseVisualStyleBackColor = True
        Me.buttonMoreOptions.Visible = False
        '
        'comboChartType
        '
        Me.comboChartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboChartType.FormattingEnabled = True
        Me.comboChartType.Items.AddRange(New Object() {"Bar chart 2D", "Horizontal bar chart 2D", "Pie chart 2D", "Bar chart 3D", "Pie chart 3D"})
        Me.comboChartType.Location = New System.Drawing.Point(12, 111)
        Me.comboChartType.Name = "comboChartType"
        Me.comboChartType.Size = New System.Drawing.Size(147, 21)
        Me.comboChartType.TabIndex = 56
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Chart type"
        '
        'RadioPlotPercentageValues
        '
        Me.RadioPlotPercentageValues.AutoSize = True
        Me.RadioPlotPercentageValues.Location = New System.Drawing.Point(12, 161)
        Me.RadioPlotPercentageValues.Name = "RadioPlotPercentageValues"
        Me.RadioPlotPercentageValues.Size = New System.Drawing.Size(134, 17)
        Me.RadioPlotPercentageValues.TabIndex = 54
        Me.RadioPlotPercentageValues.TabStop = True
        Me.RadioPlotPercentageValues.Text = "Plot percentage values"
        Me.RadioPlotPercentageValues.UseVisualStyleBackColor = True
        '
        'RadioPlotAbsoluteValues
        '
        Me.RadioPlotAbsoluteValues.AutoSize = True
        Me.RadioPlotAbsoluteValues.Location = New System.Drawing.Point(12, 138)
        Me.RadioPlotAbsoluteValues.Name = "RadioPlotAbsoluteValues"
        Me.RadioPlotAbsoluteValues.Size = New System.Drawing.Size(120, 17)
        Me.RadioPlotAbsoluteValues.TabIndex = 53
        Me.RadioPlotAbsoluteValues.TabStop = True
        Me.RadioPlotAbsoluteValues.Text = "Plot absolute values"
        Me.RadioPlotAbsoluteValues.UseVisualStyleBackColor = True
        '
        'ComboByQuestion
        '
        Me.ComboByQuestion.FormattingEnabled = True
        Me.ComboByQuestion.Location = New System.Drawing.Point(12, 68)
        Me.ComboByQuestion.Name = "ComboByQuestion"
        Me.ComboByQuestion.Size = New System.Drawing.Size(301, 21)
        Me.ComboByQuestion.TabIndex = 50
        '
        'ComboQuestion
        '
        Me.ComboQuestion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboQuestion.FormattingEnabled = True
        Me.ComboQuestion.Location = New System.Drawing.Point(12, 25)
        Me.ComboQuestion.Name = "ComboQuestion"
        Me.ComboQuestion.Size = New System.Drawing.Size(301, 21)
        Me.ComboQuestion.TabIndex = 49
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "By question"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "Question"
        '
        'CheckShowWeighted
        '
        Me.CheckShowWeighted.AutoSize = True
        Me.CheckShowWeighted.Location = New System.Drawing.Point(11, 207)
        Me.CheckShowWeighted.Name = "CheckShowWeighted"
        Me.CheckShowWeighted.Size = New System.Drawing.Size(128, 17)
        Me.CheckShowWeighted.TabIndex = 59
        Me.CheckShowWeighted.Text = "Show weighted votes"
        Me.CheckShowWeighted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckShowWeighted.UseVisualStyleBackColor = True
        '
        'GraphOptionsDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(326, 238)
        Me.Controls.Add(Me.CheckShowWeighted)
        Me.Controls.Add(Me.CheckHideAnswer)
        Me.Controls.Add(Me.buttonMoreOptions)
        Me.Controls.Add(Me.comboChartType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.RadioPlotPercentageValues)
        Me.Controls.Add(Me.RadioPlotAbsoluteValues)
        Me.Controls.Add(Me.ComboByQuestion)
        Me.Controls.Add(Me.ComboQuestion)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(50, 50)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GraphOptionsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Graph options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents CheckHideAnswer As System.Windows.Forms.CheckBox
    Friend WithEvents buttonMoreOptions As System.Windows.Forms.Button
    Friend WithEvents comboChartType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioPlotPercentageValues As System.Windows.Forms.RadioButton
    Friend WithEvents RadioPlotAbsoluteValues As System.Windows.Forms.RadioButton
    Friend WithEvents ComboByQuestion As System.Windows.Forms.ComboBox
    Friend WithEvents ComboQuestion As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckShowWeighted As System.Windows.Forms.CheckBox

End Class
