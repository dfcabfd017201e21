Imports System.IO

Public Class VotingTests

    <Fact>
    Public Sub OnScreenKeypadPressesAreCounted()
        ' The dialog turns each button press into a press from the keypad ID typed in its box.
        Dim Voting As VotingResults = StartVote().VotingResults
        Dim Keypad As New KeypadSimulatorDialog(Voting)
        Keypad.TextKeypadID.Text = "5"
        Click(Keypad.ButtonKey2)
        Keypad.TextKeypadID.Text = "6"
        Click(Keypad.ButtonKey2)
        Keypad.TextKeypadID.Text = "x"
        ' Keypad ID x is not a number and this press counts nowhere: key 2 has two presses and key
        ' 1 none.
        Click(Keypad.ButtonKey1)
        Assert.Equal(2, Voting.KeypadQuestion(0).NA(2))
        Assert.Equal(0, Voting.KeypadQuestion(0).NA(1))
        Assert.Equal(2, Voting.KeypadQuestion(0).NR)
        ' The voting window's response label follows the count.
        Assert.Equal("2", Voting.lblNR.Text)
    End Sub

    <Fact>
    Public Sub KeysOutsideTheAnswersAreDropped()
        Dim Voting As VotingResults = StartVote().VotingResults
        ' The question has four answers, so key 0 and key 5 are dropped without counting or making
        ' the keypad active.
        Voting.Insert(1, 0, 1, 0)
        Voting.Insert(2, 5, 1, 0)
        Assert.Equal(0, Voting.KeypadQuestion(0).NR)
        Assert.Equal(0, Voting.ActiveKeypads)
    End Sub

    <Fact>
    Public Sub SecondPressChangesTheAnswerOnlyWhenAllowed()
        Dim Voting As VotingResults = StartVote().VotingResults
        Voting.Insert(1, 1, 1, 0)
        ' The second press moves keypad 1 from key 1 to key 2. Its score becomes 1 for the correct
        ' key 2, and its time comes from the later press (3 s).
        Voting.Insert(1, 2, 3, 0)
        Assert.Equal(0, Voting.KeypadQuestion(0).NA(1))
        Assert.Equal(1, Voting.KeypadQuestion(0).NA(2))
        Assert.Equal(1, Voting.KeypadQuestion(0).NR)
        Assert.Equal(1.0F, Voting.Keypad(0).TotalScore)
        Assert.Equal(3.0F, Voting.Keypad(0).TotalTime)

        ' With changes not allowed, the first press (key 2) stands and the later key 1 press is
        ' ignored.
        Voting = StartVote(Sub(PPT) PPT.AllowChanges = False).VotingResults
        Voting.Insert(1, 2, 1, 0)
        Voting.Insert(1, 1, 3, 0)
        Assert.Equal(1, Voting.KeypadQuestion(0).NA(2))
        Assert.Equal(0, Voting.KeypadQuestion(0).NA(1))
        Assert.Equal(1.0F, Voting.Keypad(0).TotalScore)
    End Sub

    <Fact>
    Public Sub CorrectAnswerScoresItsWeightOrTheTimeControlledScore()
        Dim Voting As VotingResults = StartVote(Sub(PPT) PPT.Weight = 2.5).VotingResults
        Voting.Insert(1, 2, 1, 0)
        Voting.Insert(2, 3, 1, 0)
        ' Key 2 is correct and scores the weight of 2.5, while keypad 2's wrong key 3 scores 0.
        Assert.Equal(2.5F, Voting.Keypad(0).TotalScore)
        Assert.Equal(0.0F, Voting.Keypad(1).TotalScore)

        Voting = StartVote(Sub(PPT)
                               PPT.UseTimeControlledWeights = True
                               PPT.EndWeight = 1
                           End Sub).VotingResults
        Voting.Insert(1, 2, 15, 0)
        Voting.Insert(2, 2, 60, 0)
        ' With time-controlled weights and EndWeight 1, a correct answer at 15 s scores 4 and one
        ' at 60 s scores the floor of 1.
        Assert.Equal(4.0F, Voting.Keypad(0).TotalScore)
        Assert.Equal(1.0F, Voting.Keypad(1).TotalScore)
    End Sub

    <Fact>
    Public Sub MasterKeypadMovesTheCorrectAnswerAndRescores()
        Dim Voting As VotingResults = StartVote().VotingResults
        Voting.Insert(1, 2, 1, 0)
        Voting.Insert(2, 3, 1, 0)
        ' The tilde code returns a line of text and makes keypad 99 the master.
        Assert.Equal("Master keypad=99 on", Voting.TildeCode2Value("~MKON(99)"))
        ' A press from the master is not counted as a response. It moves the correct answer to key
        ' 3 and rescores: keypad 1 drops to 0 and keypad 2 rises to 1.
        Voting.Insert(99, 3, 1, 0)
        Assert.Equal(3, Voting.KeypadQuestion(0).CorrectAnswer)
        Assert.Equal(2, Voting.ActiveKeypads)
        Assert.Equal(2, Voting.KeypadQuestion(0).NR)
        Assert.Equal(0.0F, Voting.Keypad(0).TotalScore)
        Assert.Equal(1.0F, Voting.Keypad(1).TotalScore)

        Voting = StartVote(Sub(PPT)
                               PPT.UseTimeControlledWeights = True
                               PPT.EndWeight = 1
                           End Sub).VotingResults
        Voting.Insert(1, 3, 15, 0)
        Voting.TildeCode2Value("~MKON(99)")
        Voting.Insert(99, 3, 60, 0)
        ' Rescoring uses each keypad's own press time (15 s gives 4), not the master's 60 s.
        Assert.Equal(4.0F, Voting.Keypad(0).TotalScore)
        Voting.Insert(99, 2, 70, 0)
        ' The master moving the answer to key 2 takes keypad 1's score back to 0.
        Assert.Equal(0.0F, Voting.Keypad(0).TotalScore)
    End Sub

    <Fact>
    Public Sub ClearResultsTakesTheQuestionOutOfTheTotals()
        Dim Voting As VotingResults = StartVote().VotingResults
        Voting.Insert(1, 2, 4, 0)
        ' The clear menu empties the question's counts and the keypad's totals, but the keypad
        ' stays active.
        Click(Voting.ClearResultsToolStripMenuItem)
        Assert.Equal(0, Voting.KeypadQuestion(0).NR)
        Assert.Equal(0, Voting.KeypadQuestion(0).NA(2))
        Assert.Equal(0.0F, Voting.Keypad(0).TotalScore)
        Assert.Equal(0.0F, Voting.Keypad(0).TotalTime)
        Assert.Equal(1, Voting.ActiveKeypads)
        Assert.Equal("0", Voting.lblNR.Text)

        Voting.InitVote(Voting.KeypadQuestion(0).PresentationName, 310, 0)
        Voting.Insert(1, 1, 1, 1)
        ' Opening a vote again on question 0's slide adds no question: the total stays 2 and
        ' question 1 keeps slide 310.
        Voting.InitVote(Voting.KeypadQuestion(0).PresentationName, Voting.KeypadQuestion(0).SlideID, 0)
        Voting.FinalizeVote()
        Assert.Equal(2, Voting.TotalQuestions)
        Assert.Equal(310, Voting.KeypadQuestion(1).SlideID)
    End Sub

    <Fact>
    Public Sub BackupFileLoadsBackIntoTheSameCounts()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Dim Voting As VotingResults = StartVote().VotingResults
        ' Safe mode and the folder are set after the vote opens. Finalizing then leaves exactly
        ' one Q1-*.csv file in the folder.
        Global.Brinofen.My.MySettings.Default.SafeMode = True
        Global.Brinofen.My.MySettings.Default.Path = Folder
        Voting.Insert(1, 2, 1.5, 0)
        Voting.Insert(2, 4, 2.5, 0)
        Voting.Insert(3, 2, 3.5, 0)
        Voting.FinalizeVote()
        Dim Backup As String = Directory.GetFiles(Folder, "Q1-*.csv").Single()

        Dim Replay As VotingResults = StartVote().VotingResults
        ' The dialog answer is armed before the click, because the click shows the file dialog and
        ' does not return until it is answered.
        AnswerFileDialog(Backup)
        Click(Replay.LoadKeypressesFromBackupfileToolStripMenuItem)
        Assert.Equal(3, Replay.KeypadQuestion(0).NR)
        Assert.Equal(2, Replay.KeypadQuestion(0).NA(2))
        Assert.Equal(1, Replay.KeypadQuestion(0).NA(4))
        ' Keypad index 1 is keypad 2, whose answer pointer leads to its 2.5 s press.
        Assert.Equal(2.5F, Replay.KeypadQuestion(0).IndividualTime(Replay.Keypad(1).AnswerPointer))
    End Sub

    ''' <summary>
    ''' Question 1 (slide 300, the group assignment) gets 1, 2, 2 from keypads 1 to 3; question 2
    ''' (slide 310, current) gets 3, 1, 1.
    ''' </summary>
    <Fact>
    Public Sub TildeCodesGiveCountsSharesReferencesGroupsAndWinners()
        Dim Addin As AddinModule = StartVote(Sub(PPT) PPT.UsedForGroupAssignment = True)
        Dim Voting As VotingResults = Addin.VotingResults
        Voting.Insert(1, 1, 1, 0)
        Voting.Insert(2, 2, 1, 0)
        Voting.Insert(3, 2, 1, 0)
        ' The group assignment flag is taken when a vote opens, so it is cleared before question 2
        ' is opened.
        Addin.PPT.UsedForGroupAssignment = False
        Voting.InitVote(Voting.KeypadQuestion(0).PresentationName, 310, 0)
        Voting.Insert(1, 3, 1, 1)
        Voting.Insert(2, 1, 1, 1)
        Voting.Insert(3, 1, 1, 1)

        ' Two of the three presses on the current question are key 1.
        Assert.Equal("2", Voting.TildeCode2Value("~NANS1"))
        ' 2 of 3 gives 66.7%, with one decimal as the code asks.
        Assert.Equal("66.7%", Voting.TildeCode2Value("~PANS1.1"))
        Assert.Equal("2", Voting.TildeCode2Value("~NANS2(300)"))
        ' -1 refers to the question before the current one, where one keypad pressed key 1.
        Assert.Equal("1", Voting.TildeCode2Value("~NANS1(-1)"))
        ' Keypads 2 and 3 chose key 2 on the assignment question, and both press key 1 now.
        Assert.Equal("2", Voting.TildeCode2Value("~NANS1GROUP2"))
        Assert.Equal("1", Voting.TildeCode2Value("~NANS3GROUP1(300)"))
        Assert.Equal("7", Voting.TildeCode2Value("~SANS1"))
        Assert.Equal("9", Voting.TildeCode2Value("~SANS2"))
        ' An unknown code gives Syntax Error.
        Assert.Equal("Syntax Error", Voting.TildeCode2Value("~TAN"))
        Assert.Equal(100, Voting.RiskGraph("~RISKGRAPH(300 310)", 100, 100).Width)
    End Sub
End Class
