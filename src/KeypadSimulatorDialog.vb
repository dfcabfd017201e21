''' <summary>
''' An on-screen keypad like the hardware's: each key press records a response from the keypad ID
''' entered, on the current question, timed from when the dialog opened.
''' </summary>
Public Class KeypadSimulatorDialog
    Private VotingResults As VotingResults
    Private StartTime As Date

    Public Sub New(ByRef iVoting As VotingResults)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.VotingResults = iVoting
        StartTime = Now
    End Sub

    ''' <summary>
    ''' The key number is the button's place on the keypad: A/1 is 1, J/0 is 10. An ID that is
    ''' not a whole number is refused and nothing is inserted.
    ''' </summary>
    Private Sub ButtonKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonKey1.Click, ButtonKey2.Click, ButtonKey3.Click, ButtonKey4.Click, ButtonKey5.Click, ButtonKey6.Click, ButtonKey7.Click, ButtonKey8.Click, ButtonKey9.Click, ButtonKey10.Click
        Dim ID As Long
        If Long.TryParse(TextKeypadID.Text, ID) Then
            Dim Key As Integer = CInt(CType(sender, Button).Name.Substring("ButtonKey".Length))
            VotingResults.Insert(ID, Key, CSng((Now - StartTime).TotalSeconds), VotingResults.CurrentQuestion)
        Else
            TextKeypadID.Focus()
            TextKeypadID.SelectAll()
        End If
    End Sub

    Private Sub Close_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Close_Button.Click
        Me.Close()
    End Sub
End Class
