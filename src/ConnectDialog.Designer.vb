<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConnectDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.ConnectionSpeedComboBox = New System.Windows.Forms.ComboBox
        Me.ComPortComboBox = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TestListBox = New System.Windows.Forms.ListBox
        Me.CheckPlugnPlay = New System.Windows.Forms.CheckBox
        Me.ListCOMports = New System.Windows.Forms.ListBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.CheckMultipleBaseStations = New System.Windows.Forms.CheckBox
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(195, 223)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(178, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(83, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(92, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(83, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Timer
        '
        '
        'ConnectionSpeedComboBox
        '
        Me.ConnectionSpeedComboBox.AllowDrop = True
        Me.ConnectionSpeedComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ConnectionSpeedComboBox.Enabled = False
        Me.ConnectionSpeedComboBox.FormattingEnabled = True
        Me.ConnectionSpeedComboBox.Items.AddRange(New Object() {"19.2 Kbps", "38.4 Kbps", "57.6 Kbps", "115.2 Kbps"})
        Me.ConnectionSpeedComboBox.Location = New System.Drawing.Point(12, 228)
        Me.ConnectionSpeedComboBox.Name = "ConnectionSpeedComboBox"
        Me.ConnectionSpeedComboBox.Size = New System.Drawing.Size(172, 21)
        Me.ConnectionSpeedComboBox.TabIndex = 8
        '
        'ComPortComboBox
        '
        Me.ComPortComboBox.AllowDrop = True
        Me.ComPortComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComPortComboBox.Enabled = False
        Me.ComPortComboBox.FormattingEnabled = True
        Me.ComPortComboBox.Location = New System.Drawing.Point(12, 188)
        Me.ComPortComboBox.Name = "ComPortComboBox"
        Me.ComPortComboBox.Size = New System.Drawing.Size(172, 21)
        Me.ComPortComboBox.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 172)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "COM-port"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 212)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Connection speed"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(195, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Remote ID and key"
        '
        'TestListBox
        '
        Me.TestListBox.FormattingEnabled = True
        Me.TestListBox.Location = New System.Drawing.Point(198, 27)
        Me.TestListBox.Name = "TestListBox"
        Me.TestListBox.Size = New System.Drawing.Size(172, 134)
        Me.TestListBox.TabIndex = 16
        '
        'CheckPlugnPlay
        '
        Me.CheckPlugnPlay.AutoSize = True
        Me.CheckPlugnPlay.Checked = True
        Me.CheckPlugnPlay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckPlugnPlay.Location = New System.Drawing.Point(198, 168)
        Me.CheckPlugnPlay.Name = "CheckPlugnPlay"
        Me.CheckPlugnPlay.Size = New System.Drawing.Size(175, 17)
        Me.CheckPlugnPlay.TabIndex = 17
        Me.CheckPlugnPlay.TabStop = False
        Me.CheckPlugnPlay.Text = "Plug and play connection mode"
        Me.CheckPlugnPlay.UseVisualStyleBackColor = True
        '
        'ListCOMports
        '
        Me.ListCOMports.FormattingEnabled = True
        Me.ListCOMports.Location = New System.Drawing.Point(12, 27)
        Me.ListCOMports.Name = "ListCOMports"
        Me.ListCOMports.Size = New System.Drawing.Size(172, 134)
        Me.ListCOMports.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "COM-ports"
        '
        'CheckMultipleBaseStations
        '
        Me.CheckMultipleBaseStations.AutoSize = True
        Me.CheckMultipleBaseStations.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckMultipleBaseStations.Location = New System.Drawing.Point(198, 191)
        Me.CheckMultipleBaseStations.Name = "CheckMultipleBaseStations"
        Me.CheckMultipleBaseStations.Size = New System.Drawing.Size(154, 17)
        Me.CheckMultipleBaseStations.TabIndex = 20
        Me.CheckMultipleBaseStations.TabStop = False
        Me.CheckMultipleBaseStations.Text = "Allow multiple base stations"
        Me.CheckMultipleBaseStations.UseVisualStyleBackColor = True
        '
        'ConnectDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 264)
        Me.Controls.Add(Me.CheckMultipleBaseStations)
        Me.Controls.Add(Me.TestListBox)
        Me.Controls.Add(Me.ListCOMports)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.CheckPlugnPlay)
        Me.Controls.Add(Me.ConnectionSpeedComboBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComPortComboBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConnectDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connect system"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents ConnectionSpeedComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ComPortComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TestListBox As System.Windows.Forms.ListBox
    Friend WithEvents ListCOMports As System.Windows.Forms.ListBox
    Friend WithEvents CheckPlugnPlay As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckMultipleBaseStations As System.Windows.Forms.CheckBox

End Class
