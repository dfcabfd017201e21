''' <summary>
''' A read-only view of the results, the figures that ExcelReport lays out: per question each
''' alternative with its count, the total answers and the correct answer; per keypad its ID, name,
''' score, total time and its answer to each question.
''' </summary>
Public Class ResultsDialog

    Public Sub New(ByRef iVoting As VotingResults)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim i, k As Integer
        For i = 0 To iVoting.TotalQuestions - 1
            Dim Question As VotingResults.QuestionType = iVoting.KeypadQuestion(i)
            For k = Question.MinKey To Question.MaxKey
                QuestionsListView.Items.Add(New ListViewItem(New String() {"Q" & Format(i + 1, "0") & ": " & Question.Question, Chr(64 + k) & "/" & Format(k, "0") & " " & Question.AlternativeAnswers(k), Question.NA(k).ToString}))
            Next
            QuestionsListView.Items.Add(New ListViewItem(New String() {"Q" & Format(i + 1, "0") & ": " & Question.Question, "Total answers", Question.NR.ToString}))
            If Question.HasCorrectAnswer Then
                QuestionsListView.Items.Add(New ListViewItem(New String() {"Q" & Format(i + 1, "0") & ": " & Question.Question, "Correct answer", Question.CorrectAnswer.ToString}))
            End If
            KeypadsListView.Columns.Add("Q" & Format(i + 1, "0") & "-Answer", 80)
        Next
        For k = 0 To iVoting.ActiveKeypads - 1
            Dim Row As New ListViewItem(New String() {iVoting.Keypad(k).KeypadID.ToString, iVoting.Keypad(k).Name, iVoting.Keypad(k).TotalScore.ToString, Format(iVoting.Keypad(k).TotalTime, "0.00")})
            For i = 0 To iVoting.TotalQuestions - 1
                If iVoting.KeypadQuestion(i).IndividualAnswers(iVoting.Keypad(k).AnswerPointer) <> -99 Then
                    Row.SubItems.Add(iVoting.KeypadQuestion(i).IndividualAnswers(iVoting.Keypad(k).AnswerPointer).ToString)
                Else
                    Row.SubItems.Add("")
                End If
            Next
            KeypadsListView.Items.Add(Row)
        Next
    End Sub

    Private Sub Close_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Close_Button.Click
        Me.Close()
    End Sub
End Class
