Imports System.IO
''' <summary>
''' The class PowerPoint loads. It creates the add-in's PPTslide and VotingResults, adds the
''' Brinofen command bar and follows the slide show: entering a question slide starts its vote,
''' leaving it finalizes the vote, and tilde codes show live results while their slide is shown.
''' </summary>
Public Class AddinModule

    Private WithEvents pPowerPointApp As PowerPoint.Application
    Public PPT As PPTslide
    Public VotingResults As VotingResults
    Private WithEvents AuthorButton As Office.CommandBarButton
    Private WithEvents ConnectButton As Office.CommandBarButton
    Private WithEvents QuickPollButton As Office.CommandBarButton
    Private WithEvents SaveButton As Office.CommandBarButton
    Private WithEvents ClearButton As Office.CommandBarButton
    ''' <summary>
    ''' The presentation's name before a save, to tell whether the save renamed it.
    ''' </summary>
    Private NameBeforeSave As String

    Public ReadOnly Property PowerPointApp() As PowerPoint.Application
        Get
            Return pPowerPointApp
        End Get
    End Property

    Public Sub New(ByVal iPowerPointApp As PowerPoint.Application)
        pPowerPointApp = iPowerPointApp
        PPT = New PPTslide()
        VotingResults = New VotingResults(PPT, Me)
        ' Mono's ShowDialog leaves a form that was shown modelessly before disabled for its modal loop.
        AddHandler VotingResults.VisibleChanged, Sub() VotingResults.Enabled = True
        Dim CommandBar As Office.CommandBar = PowerPointApp.CommandBars.Add("Brinofen")
        AuthorButton = AddButton(CommandBar, "Author question...")
        ConnectButton = AddButton(CommandBar, "Connect system...")
        QuickPollButton = AddButton(CommandBar, "Quick poll")
        SaveButton = AddButton(CommandBar, "Save results...")
        ClearButton = AddButton(CommandBar, "Clear results")
        CommandBar.Visible = True
    End Sub

    Private Function AddButton(ByVal CommandBar As Office.CommandBar, ByVal Caption As String) As Office.CommandBarButton
        AddButton = CommandBar.Controls.Add(Office.MsoControlType.msoControlButton)
        AddButton.Caption = Caption
    End Function

    ''' <summary>
    ''' Edits the question settings of the slide in view. OK writes the tag into the slide's
    ''' Brinofen icon, which is added when the slide has none.
    ''' </summary>
    Private Sub AuthorButton_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles AuthorButton.Click
        Dim Slide As PowerPoint.Slide = PowerPointApp.ActiveWindow.View.Slide
        Dim Shape As PowerPoint.Shape = Nothing
        If Not PPT.AssessTag(Slide, Shape) Then PPT.ParseQuestionSlide(Slide)
        Dim Author As New AuthorDialog(PPT)
        If Author.ShowDialog() = DialogResult.OK Then
            If Shape Is Nothing Then
                Dim IconFile As String = Path.Combine(Path.GetTempPath(), "Brinofennu.png")
                Author.ImageList.Images(0).Save(IconFile, Imaging.ImageFormat.Png)
                Shape = Slide.Shapes.AddPicture(IconFile, False, True, 10, 10)
            End If
            Shape.AlternativeText = PPT.CreateTagString()
        End If
        Author.Dispose()
    End Sub

    Private Sub ConnectButton_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles ConnectButton.Click
        Dim Connect As New ConnectDialog()
        Connect.ShowDialog()
        Connect.Dispose()
    End Sub

    ''' <summary>
    ''' Polls the question and answers of the slide in view, as ParseQuestionSlide reads them.
    ''' </summary>
    Private Sub QuickPollButton_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles QuickPollButton.Click
        PPT.ParseQuestionSlide(PowerPointApp.ActiveWindow.View.Slide)
        Dim Answers(PPT.NumberOfAnswers - 1) As String
        Array.Copy(PPT.AlternativeAnswers, Answers, PPT.NumberOfAnswers)
        VotingResults.InitQuickPoll(PPT.Question, Answers)
    End Sub

    Private Sub SaveButton_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles SaveButton.Click
        Dim SaveDialog As New SaveFileDialog()
        SaveDialog.Filter = "Excel files (*.xls)|*.xls"
        If SaveDialog.ShowDialog() = DialogResult.OK Then
            Dim Report As New ExcelReport()
            Report.Generate(VotingResults, SaveDialog.FileName)
        End If
        SaveDialog.Dispose()
    End Sub

    Private Sub ClearButton_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles ClearButton.Click
        If Not VotingResults.IsSaved Then
            If MsgBox("The results are not saved. Clear them anyway?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Clear results") = MsgBoxResult.No Then Exit Sub
        End If
        VotingResults.ClearAll()
    End Sub

    ''' <summary>
    ''' The slide being left gets its codes back and its open vote finalized; then a tagged slide
    ''' entered starts its vote, and its tilde codes show the results.
    ''' </summary>
    Private Sub pPowerPointApp_SlideShowNextSlide(ByVal Wn As PowerPoint.SlideShowWindow) Handles pPowerPointApp.SlideShowNextSlide
        LeaveSlide(Wn.Presentation)
        Dim Slide As PowerPoint.Slide = Wn.View.Slide
        Dim Shape As PowerPoint.Shape = Nothing
        Dim QuestionID As Integer
        If PPT.AssessTag(Slide, Shape) Then VotingResults.InitVote(Wn.Presentation.Name, Slide.SlideID, QuestionID)
        PPT.AssessTildeCodes(VotingResults, Slide)
    End Sub

    Private Sub pPowerPointApp_SlideShowEnd(ByVal Pres As PowerPoint.Presentation) Handles pPowerPointApp.SlideShowEnd
        LeaveSlide(Pres)
    End Sub

    Private Sub LeaveSlide(ByVal Presentation As PowerPoint.Presentation)
        PPT.ResetTildeCodes(VotingResults, Presentation)
        If VotingResults.Visible Then VotingResults.FinalizeVote()
    End Sub

    Private Sub pPowerPointApp_PresentationBeforeSave(ByVal Pres As PowerPoint.Presentation, ByRef Cancel As Boolean) Handles pPowerPointApp.PresentationBeforeSave
        NameBeforeSave = Pres.Name
    End Sub

    Private Sub pPowerPointApp_PresentationSave(ByVal Pres As PowerPoint.Presentation) Handles pPowerPointApp.PresentationSave
        If Pres.Name <> NameBeforeSave Then VotingResults.UpdatePresentationName(NameBeforeSave, Pres.Name)
    End Sub

End Class
