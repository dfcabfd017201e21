<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeypadSimulatorDialog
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
        Me.LabelKeypadID = New System.Windows.Forms.Label
        Me.TextKeypadID = New System.Windows.Forms.TextBox
        Me.ButtonKey1 = New System.Windows.Forms.Button
        Me.ButtonKey2 = New System.Windows.Forms.Button
        Me.ButtonKey3 = New System.Windows.Forms.Button
        Me.ButtonKey4 = New System.Windows.Forms.Button
        Me.ButtonKey5 = New System.Windows.Forms.Button
        Me.ButtonKey6 = New System.Windows.Forms.Button
        Me.ButtonKey7 = New System.Windows.Forms.Button
        Me.ButtonKey8 = New System.Windows.Forms.Button
        Me.ButtonKey9 = New System.Windows.Forms.Button
        Me.ButtonKey10 = New System.Windows.Forms.Button
        Me.Close_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelKeypadID
        '
        Me.LabelKeypadID.AutoSize = True
        Me.LabelKeypadID.Location = New System.Drawing.Point(12, 15)
        Me.LabelKeypadID.Name = "LabelKeypadID"
        Me.LabelKeypadID.Text = "Keypad ID"
        '
        'TextKeypadID
        '
        Me.TextKeypadID.Location = New System.Drawing.Point(80, 12)
        Me.TextKeypadID.Name = "TextKeypadID"
        Me.TextKeypadID.Size = New System.Drawing.Size(100, 20)
        Me.TextKeypadID.TabIndex = 0
        Me.TextKeypadID.Text = "1"
        '
        'ButtonKey1 .. ButtonKey10: the keys A/1 to J/0 in two columns, as on the keypad
        '
        Me.SetupKey(Me.ButtonKey1, "A/1", 0)
        Me.SetupKey(Me.ButtonKey2, "B/2", 1)
        Me.SetupKey(Me.ButtonKey3, "C/3", 2)
        Me.SetupKey(Me.ButtonKey4, "D/4", 3)
        Me.SetupKey(Me.ButtonKey5, "E/5", 4)
        Me.SetupKey(Me.ButtonKey6, "F/6", 5)
        Me.SetupKey(Me.ButtonKey7, "G/7", 6)
        Me.SetupKey(Me.ButtonKey8, "H/8", 7)
        Me.SetupKey(Me.ButtonKey9, "I/9", 8)
        Me.SetupKey(Me.ButtonKey10, "J/0", 9)
        '
        'Close_Button
        '
        Me.Close_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Button.Location = New System.Drawing.Point(105, 230)
        Me.Close_Button.Name = "Close_Button"
        Me.Close_Button.Size = New System.Drawing.Size(75, 23)
        Me.Close_Button.TabIndex = 11
        Me.Close_Button.Text = "Close"
        '
        'KeypadSimulatorDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Button
        Me.ClientSize = New System.Drawing.Size(194, 265)
        Me.Controls.Add(Me.LabelKeypadID)
        Me.Controls.Add(Me.TextKeypadID)
        Me.Controls.Add(Me.ButtonKey1)
        Me.Controls.Add(Me.ButtonKey2)
        Me.Controls.Add(Me.ButtonKey3)
        Me.Controls.Add(Me.ButtonKey4)
        Me.Controls.Add(Me.ButtonKey5)
        Me.Controls.Add(Me.ButtonKey6)
        Me.Controls.Add(Me.ButtonKey7)
        Me.Controls.Add(Me.ButtonKey8)
        Me.Controls.Add(Me.ButtonKey9)
        Me.Controls.Add(Me.ButtonKey10)
        Me.Controls.Add(Me.Close_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KeypadSimulatorDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "On-screen keypad"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private Sub SetupKey(ByVal Key As System.Windows.Forms.Button, ByVal Caption As String, ByVal Index As Integer)
        Key.Location = New System.Drawing.Point(15 + 90 * (Index Mod 2), 45 + 35 * (Index \ 2))
        Key.Name = "ButtonKey" & (Index + 1).ToString
        Key.Size = New System.Drawing.Size(75, 28)
        Key.TabIndex = Index + 1
        Key.Text = Caption
    End Sub

    Friend WithEvents LabelKeypadID As System.Windows.Forms.Label
    Friend WithEvents TextKeypadID As System.Windows.Forms.TextBox
    Friend WithEvents ButtonKey1 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey2 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey3 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey4 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey5 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey6 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey7 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey8 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey9 As System.Windows.Forms.Button
    Friend WithEvents ButtonKey10 As System.Windows.Forms.Button
    Friend WithEvents Close_Button As System.Windows.Forms.Button
End Class
