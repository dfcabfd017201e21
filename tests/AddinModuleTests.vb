Imports System.IO

''' <summary>
''' Drives the add-in end to end on a copy of Show.xml or Question.xml. Running the slide show opens
''' a vote on the tagged slide, keypad presses arrive through VotingResults.Insert, and moving to
''' the next slide closes the vote and writes the results over that slide's tilde codes. Moving on
''' again puts the codes back. Other tests cover SaveAs renaming stored results, the add-in's
''' command bar buttons for clearing results and for a quick poll, and the connect dialog undoing
''' its changes on Cancel. The settings object is global, which is why TestSupport runs the tests
''' one at a time.
''' </summary>
Public Class AddinModuleTests

    <Fact>
    Public Sub SlideShowVotesOnTaggedSlideAndShowsResultsInCodes()
        Dim Addin As AddinModule = LoadAddin("Show.xml")
        Dim Pres As PowerPoint.Presentation = Addin.PowerPointApp.ActivePresentation
        ' The add-in's bar is command bar 1, and the tests below reach its buttons by position:
        ' control 5 clears results and control 3 starts a quick poll.
        Assert.Equal("Brinofen", Addin.PowerPointApp.CommandBars.Item(1).Name)

        Pres.SlideShowSettings.Run()
        Dim Voting As VotingResults = Addin.VotingResults
        Assert.True(Voting.Visible)
        Assert.Equal("How many planets are in the solar system?", Voting.KeypadQuestion(0).Question)
        ' KeypadQuestion answers are indexed by key, so index 2 is the answer for key 2. A
        ' PPTslide's own list starts at 0 instead (compare the quick poll test below).
        Assert.Equal("8", Voting.KeypadQuestion(0).AlternativeAnswers(2))
        ' Arguments are keypad, key, time and question: keypads 11 and 12 press key 2 and keypad
        ' 13 presses key 1, giving three responses in all.
        Voting.Insert(11, 2, 1.5, Voting.CurrentQuestion)
        Voting.Insert(12, 2, 2.0, Voting.CurrentQuestion)
        Voting.Insert(13, 1, 3.0, Voting.CurrentQuestion)

        ' Leaving the voting slide ends the vote and hides the voting window before slide 2 is
        ' filled in.
        Pres.SlideShowWindow.View.Next()
        Dim Results As PowerPoint.Slide = Pres.Slides.Item(2)
        Assert.False(Voting.Visible)
        Assert.Equal("3", ShapeText(Results, 1))
        Assert.Equal("2", ShapeText(Results, 2))
        Assert.Equal("1", Results.Shapes.Item(3).Table.Cell(1, 1).Shape.TextFrame.TextRange.Text)
        ' Two of the three presses are on key 2, and 2/3 rounds to 67%. The reset below shows that
        ' this cell held ~PANS2.
        Assert.Equal("67%", Results.Shapes.Item(3).Table.Cell(1, 2).Shape.TextFrame.TextRange.Text)

        ' A second move puts back the codes that were replaced, here ~TANS in shape 1 and ~PANS2
        ' in the table.
        Pres.SlideShowWindow.View.Next()
        Assert.Equal("~TANS", ShapeText(Results, 1))
        Assert.Equal("~PANS2", Results.Shapes.Item(3).Table.Cell(1, 2).Shape.TextFrame.TextRange.Text)
    End Sub

    <Fact>
    Public Sub SaveAsKeepsResultsUnderNewName()
        Dim Addin As AddinModule = LoadAddin("Show.xml")
        Dim Pres As PowerPoint.Presentation = Addin.PowerPointApp.ActivePresentation
        Pres.SlideShowSettings.Run()
        Addin.VotingResults.Insert(11, 2, 1.5, Addin.VotingResults.CurrentQuestion)
        Pres.SlideShowWindow.View.Exit()

        ' A fresh random name means the asserted name can only come from this SaveAs.
        Dim NewFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Pres.SaveAs(NewFile)
        ' The results recorded under the old presentation now carry the new name, without its
        ' folder.
        Assert.Equal(Path.GetFileName(NewFile), Addin.VotingResults.KeypadQuestion(0).PresentationName)
    End Sub

    <Fact>
    Public Sub ClearResultsEmptiesSavedResults()
        Dim Addin As AddinModule = StartVote()
        Dim Voting As VotingResults = Addin.VotingResults
        Voting.Insert(11, 2, 1.5, Voting.CurrentQuestion)
        Voting.IsSaved = True
        ' After the clear button runs, the session holds no questions and no active keypads, and
        ' question slot 0 has no responses.
        Addin.PowerPointApp.CommandBars.Item(1).Controls.Item(5).Execute()
        Assert.Equal(0, Voting.TotalQuestions)
        Assert.Equal(0, Voting.ActiveKeypads)
        Assert.Equal(0, Voting.KeypadQuestion(0).NR)
    End Sub

    <Fact>
    Public Sub QuickPollPollsTheSlideInView()
        Dim Addin As AddinModule = LoadAddin("Question.xml")
        Dim Voting As VotingResults = Addin.VotingResults
        ' A vote shows the voting window first, as a slide show does; it takes no answer.
        Dim QuestionID As Integer
        ' The earlier question gets no answers, and after the poll slot 0 holds the poll, so that
        ' empty question does not stay in slot 0.
        Voting.InitVote("Earlier show", 1, QuestionID)
        Voting.FinalizeVote()
        Dim EnabledInPoll As Boolean
        ' Execute does not return until the poll's vote is finalized. The answer and FinalizeVote
        ' therefore come from a timer that fires 300 ms later, while the poll is running.
        Dim Timer As New Timer With {.Interval = 300}
        AddHandler Timer.Tick, Sub()
                                   Timer.Stop()
                                   ' Read while the poll is running, to check that the voting
                                   ' window takes input during a quick poll.
                                   EnabledInPoll = Voting.Enabled
                                   Voting.Insert(7, 3, 1.0, Voting.CurrentQuestion)
                                   Voting.FinalizeVote()
                               End Sub
        Timer.Start()
        Addin.PowerPointApp.CommandBars.Item(1).Controls.Item(3).Execute()
        Assert.Equal("Quick poll", Voting.KeypadQuestion(0).PresentationName)
        Assert.Equal("Which colour do you like best?", Voting.KeypadQuestion(0).Question)
        ' The poll reads its three numbered answers from the slide in view, so MaxKey is 3, key 3
        ' holds the third answer, and keypad 7's press counts once there.
        Assert.Equal(3, Voting.KeypadQuestion(0).MaxKey)
        Assert.Equal("Blue: dark", Voting.KeypadQuestion(0).AlternativeAnswers(3))
        Assert.Equal(1, Voting.KeypadQuestion(0).NA(3))
        Assert.True(EnabledInPoll)
    End Sub

    <Fact>
    Public Sub ConnectDialogCancelRestoresSettings()
        ' The default settings instance is the same object the dialog writes to, so the asserts
        ' see every change it makes.
        Dim Settings As My.MySettings = Global.Brinofen.My.MySettings.Default
        Settings.MultipleBaseStations = False
        Settings.PortName = "COM1"
        Settings.BaudRate = 19200
        Dim Connect As New ConnectDialog()
        Connect.CheckMultipleBaseStations.Checked = True
        Connect.ConnectionSpeedComboBox.SelectedIndex = 2
        Assert.True(Settings.MultipleBaseStations)
        ' Changing a control writes to the settings at once: speed list index 2 gives 57600 before
        ' any button is pressed.
        Assert.Equal(57600, Settings.BaudRate)
        ' Cancel restores the values that were in place when the dialog was built, here the port,
        ' the speed and the multiple base stations flag.
        Click(Connect.Cancel_Button)
        Assert.False(Settings.MultipleBaseStations)
        Assert.Equal("COM1", Settings.PortName)
        Assert.Equal(19200, Settings.BaudRate)
        Assert.Equal(DialogResult.Cancel, Connect.DialogResult)
    End Sub
End Class
