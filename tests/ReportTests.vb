Imports System.IO
Imports NPOI.HSSF.UserModel

Public Class ReportTests

    ''' <summary>
    ''' Three keypads answer question 0: two press key 2 (at 1.5 s and 2.5 s) and one presses key 4
    ''' (at 3.5 s).
    ''' </summary>
    Private Shared Function VotedQuestion() As AddinModule
        Dim Addin As AddinModule = StartVote()
        Addin.VotingResults.Insert(1, 2, 1.5, 0)
        Addin.VotingResults.Insert(2, 2, 2.5, 0)
        Addin.VotingResults.Insert(3, 4, 3.5, 0)
        Return Addin
    End Function

    <Fact>
    Public Sub ExcelReportWritesAWorkbookWithTheResults()
        Dim Voting As VotingResults = VotedQuestion().VotingResults
        Dim Report As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xls")
        ' Writing the report also marks the results as saved.
        Call New ExcelReport().Generate(Voting, Report)
        Assert.True(Voting.IsSaved)
        Dim Sheet = New HSSFWorkbook(File.OpenRead(Report)).GetSheet("Data")
        ' Rows and cells count from 0. Row 9 holds answer 8, which is key 2, with its 2 votes.
        Assert.Equal("8", Sheet.GetRow(9).GetCell(3).StringCellValue)
        Assert.Equal(2.0, Sheet.GetRow(9).GetCell(4).NumericCellValue)
        Assert.Equal(3.0, Sheet.GetRow(20).GetCell(4).NumericCellValue)
        ' 2.67 is the mean key, (2 + 2 + 4) / 3, checked to two decimals. Row 20 holds the 3
        ' responses.
        Assert.Equal(2.67, Sheet.GetRow(21).GetCell(4).NumericCellValue, 2)
        Assert.Equal(1.0, Sheet.GetRow(28).GetCell(0).NumericCellValue)
        Assert.Equal(2.0, Sheet.GetRow(28).GetCell(4).NumericCellValue)
        ' Rows 28 to 30 list keypads 1 to 3 with their keys. Row 28 gives keypad 1 and key 2, and
        ' row 30 gives key 4.
        Assert.Equal(4.0, Sheet.GetRow(30).GetCell(4).NumericCellValue)
    End Sub

    <Fact>
    Public Sub SetupGraphFillsTheSeriesWithCountsOrShares()
        Dim Addin As AddinModule = VotedQuestion()
        Dim Graph As New GraphDialog(Addin, Addin.VotingResults, False)
        Assert.True(Graph.SetupGraph(0, -1, 0, False, False, False))
        ' With absolute counts, the series for keys 1 to 4 is 0, 2, 0, 1.
        Assert.Equal(New Object() {0, 2, 0, 1}, Graph.Super2d3dGraph.Series(0).ToArray())
        Assert.NotNull(Graph.Super2d3dGraph.Image)
        Assert.True(Graph.SetupGraph(0, -1, 2, True, False, False))
        ' The second call plots shares instead, so key 2 shows 2 of 3.
        Assert.Equal(2 / 3, CDbl(Graph.Super2d3dGraph.Series(0)(1)), 3)

        Addin.VotingResults.InitVote(Addin.VotingResults.KeypadQuestion(0).PresentationName, 310, 0)
        ' Question 1 has been opened but has no answers, so SetupGraph returns False.
        Assert.False(Graph.SetupGraph(1, -1, 0, False, False, False))

        Graph.Size = New Size(1024, 768)
        ' At a form size of 1024 by 768 the graph is laid out 947 wide at left 34.
        Assert.Equal(947, Graph.Super2d3dGraph.Width)
        Assert.Equal(34, Graph.Super2d3dGraph.Left)
        ' Each word starts on a new line and is followed by a space. A word longer than 10
        ' characters is split every 10, so photosynthesis becomes photosynth and esis.
        Assert.Equal(vbCrLf & "Absolutely " & vbCrLf & "photosynth" & vbCrLf & "esis ", Graph.WrapText("Absolutely photosynthesis", 10))
    End Sub

    <Fact>
    Public Sub GraphOptionsFollowTheChosenQuestionAndCancelRestoresTheStoredOnes()
        Dim Addin As AddinModule = VotedQuestion()
        Dim Voting As VotingResults = Addin.VotingResults
        ' Question 1 (slide 310) gets two presses on key 3, and its stored options are set to hide
        ' the answer and plot shares.
        Voting.InitVote(Voting.KeypadQuestion(0).PresentationName, 310, 0)
        Voting.Insert(1, 3, 1, 1)
        Voting.Insert(2, 3, 1, 1)
        Voting.KeypadQuestion(1).HideAnswer = True
        Voting.KeypadQuestion(1).PlotAbsoluteValues = False
        Dim Graph As New GraphDialog(Addin, Voting, False)
        Dim Options As New GraphOptionsDialog(Voting, Graph)
        Options.Show()
        Assert.True(Options.CheckHideAnswer.Checked)
        Options.ComboQuestion.SelectedIndex = 0
        ' The hide-answer box follows the chosen question: checked for question 1, which is shown
        ' first, and cleared for question 0.
        Assert.False(Options.CheckHideAnswer.Checked)

        Options.RadioPlotAbsoluteValues.Checked = True
        Options.CheckShowWeighted.Checked = True
        Click(Options.Cancel_Button)
        ' Cancel brings back question 1's stored options, so key 3 shows its share of 1.0 (2 of 2)
        ' rather than the absolute 2, and the title is not marked as weighted.
        Assert.Equal(1.0, CDbl(Graph.Super2d3dGraph.Series(0)(2)))
        Assert.DoesNotContain("Weighted", Graph.Super2d3dGraph.Title)
        Assert.True(Graph.RevealCorrectAnswerToolStripMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub ResultsDialogShowsCountsTotalsAndAnswers()
        Dim Addin As AddinModule = VotedQuestion()
        Addin.VotingResults.InitVote(Addin.VotingResults.KeypadQuestion(0).PresentationName, 310, 0)
        Addin.VotingResults.Insert(2, 3, 1, 1)
        Dim Results As New ResultsDialog(Addin.VotingResults)
        Dim Rows As List(Of String) = Results.QuestionsListView.Items.Cast(Of ListViewItem).Select(Function(Row) Row.SubItems(1).Text & "=" & Row.SubItems(2).Text).ToList()
        ' Each row pairs a label with a value: B/2 with answer 8 shows its 2 votes, and each
        ' question also gets a total answers row and a correct answer row.
        Assert.Contains("B/2 8=2", Rows)
        Assert.Contains("Total answers=3", Rows)
        Assert.Contains("Correct answer=2", Rows)
        Assert.Contains("Total answers=1", Rows)
        Dim Keypad2 As ListViewItem = Results.KeypadsListView.Items(1)
        ' Keypad 2 shows score 1 for the correct key 2, a total time of 3.50 (2.5 + 1), and its
        ' keys 2 and 3 for the two questions.
        Assert.Equal(New String() {"2", "Anonymous", "1", "3.50", "2", "3"}, Keypad2.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(Cell) Cell.Text).ToArray())
        ' Keypad 1 did not answer question 1, so its cell for that question is empty.
        Assert.Equal("", Results.KeypadsListView.Items(0).SubItems(5).Text)

        ' A presentation with no vote lists no questions.
        Assert.Equal(0, New ResultsDialog(LoadAddin("Show.xml").VotingResults).QuestionsListView.Items.Count)
    End Sub
End Class
