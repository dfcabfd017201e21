''' <summary>
''' Checks that AuthorDialog changes the PPTslide read from Show.xml's tagged slide only through OK.
''' CreateTagString serializes every setting, so comparing it before and after shows whether
''' anything changed. One test sets the controls and reads each setting back. Another shows that a
''' refused OK and a Cancel leave the tag as it was.
''' </summary>
Public Class AuthorDialogTests

    <Fact>
    Public Sub OKOnUnchangedDialogGivesTheSameTag()
        Dim PPT As PPTslide = LoadTaggedQuestion().PPT
        Dim Before As String = PPT.CreateTagString()
        Dim Author As New AuthorDialog(PPT)
        Click(Author.OK_Button)
        Assert.Equal(DialogResult.OK, Author.DialogResult)
        Assert.Equal(Before, PPT.CreateTagString())
    End Sub

    <Fact>
    Public Sub OKWritesWhatTheControlsSet()
        Dim PPT As PPTslide = LoadTaggedQuestion().PPT
        Dim Author As New AuthorDialog(PPT)
        ' Index 2 of the answers list stands for four answers, as the assert on NumberOfAnswers
        ' shows.
        Author.comboAnswers.SelectedIndex = 2
        Author.checkCorrectAnswer.Checked = True
        ' With the correct-answer box checked and four answers, the option for answer 3 can be
        ' chosen.
        Assert.True(Author.radioCorrect3.Enabled)
        Author.radioCorrect3.Checked = True
        Author.CheckDelayStart.Checked = True
        Author.textDelayTime.Text = "5"
        Author.CheckDurationTime.Checked = True
        Author.textDurationTime.Text = "30"
        Author.comboChartType.SelectedIndex = 2
        ' The green-to-red scale runs from pure green in Colors(0) to pure red in Colors(9).
        Click(Author.ButtonGreenToRedScale)
        Click(Author.OK_Button)
        Assert.Equal(4, PPT.NumberOfAnswers)
        Assert.True(PPT.HasCorrectAnswer)
        ' Option 3 becomes CorrectIndex 3 with no shift to zero-based.
        Assert.Equal(3, PPT.CorrectIndex)
        Assert.Equal(5, PPT.StartDelay)
        Assert.Equal(30, PPT.VoteDuration)
        Assert.Equal(2, PPT.ChartType)
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, PPT.Colors(0).ToArgb)
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb, PPT.Colors(9).ToArgb)
    End Sub

    <Fact>
    Public Sub EmptyWeightIsRefusedAndCancelChangesNothing()
        Dim PPT As PPTslide = LoadTaggedQuestion().PPT
        Dim Before As String = PPT.CreateTagString()
        Dim Author As New AuthorDialog(PPT)
        Author.txtQuestion.Text = "Changed?"
        Author.txtQuestionWeight.Text = ""
        Click(Author.OK_Button)
        ' DialogResult stays None, so the form stays open with the typed question kept but not
        ' written to the PPTslide.
        Assert.Equal(DialogResult.None, Author.DialogResult)
        Assert.Equal("Changed?", Author.txtQuestion.Text)
        Assert.Equal(Before, PPT.CreateTagString())
        Click(Author.Cancel_Button)
        Assert.Equal(DialogResult.Cancel, Author.DialogResult)
        Assert.Equal(Before, PPT.CreateTagString())
    End Sub
End Class
