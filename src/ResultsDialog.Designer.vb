<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultsDialog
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
        Me.QuestionsListView = New System.Windows.Forms.ListView
        Me.KeypadsListView = New System.Windows.Forms.ListView
        Me.Close_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'QuestionsListView
        '
        Me.QuestionsListView.Columns.Add("Question", 260)
        Me.QuestionsListView.Columns.Add("Alternative", 220)
        Me.QuestionsListView.Columns.Add("Count", 80)
        Me.QuestionsListView.FullRowSelect = True
        Me.QuestionsListView.Location = New System.Drawing.Point(12, 12)
        Me.QuestionsListView.Name = "QuestionsListView"
        Me.QuestionsListView.Size = New System.Drawing.Size(600, 220)
        Me.QuestionsListView.TabIndex = 0
        Me.QuestionsListView.View = System.Windows.Forms.View.Details
        '
        'KeypadsListView
        '
        Me.KeypadsListView.Columns.Add("Keypad ID", 90)
        Me.KeypadsListView.Columns.Add("Name", 110)
        Me.KeypadsListView.Columns.Add("Score", 70)
        Me.KeypadsListView.Columns.Add("Total time", 80)
        Me.KeypadsListView.FullRowSelect = True
        Me.KeypadsListView.Location = New System.Drawing.Point(12, 240)
        Me.KeypadsListView.Name = "KeypadsListView"
        Me.KeypadsListView.Size = New System.Drawing.Size(600, 180)
        Me.KeypadsListView.TabIndex = 1
        Me.KeypadsListView.View = System.Windows.Forms.View.Details
        '
        'Close_Button
        '
        Me.Close_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close_Button.Location = New System.Drawing.Point(537, 430)
        Me.Close_Button.Name = "Close_Button"
        Me.Close_Button.Size = New System.Drawing.Size(75, 23)
        Me.Close_Button.TabIndex = 2
        Me.Close_Button.Text = "Close"
        '
        'ResultsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Close_Button
        Me.ClientSize = New System.Drawing.Size(624, 465)
        Me.Controls.Add(Me.QuestionsListView)
        Me.Controls.Add(Me.KeypadsListView)
        Me.Controls.Add(Me.Close_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ResultsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statistics"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents QuestionsListView As System.Windows.Forms.ListView
    Friend WithEvents KeypadsListView As System.Windows.Forms.ListView
    Friend WithEvents Close_Button As System.Windows.Forms.Button
End Class
