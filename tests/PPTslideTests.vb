''' <summary>
''' Tests how PPTslide keeps its settings in an encrypted tag, which AssessTag finds in the
''' alternative text of a picture shape. A full tag reads back unchanged, and a tag cut short reads
''' with defaults. The tests also cover how ParseQuestionSlide reads a plain text slide, and how
''' tilde codes are filled from votes and then reset. Settings gives each later field a value that
''' differs from the defaults the cut-tag test expects, so a field that is read can be told from one
''' left at its default.
''' </summary>
Public Class PPTslideTests

    ''' <summary>
    ''' Slide 500 has a title shape at index 0 and the tagged picture at index 1. AssessTag is
    ''' expected to return the picture.
    ''' </summary>
    Private Shared Function TaggedSlide(ByVal Tag As String) As PowerPoint.Slide
        Dim Slide As New PowerPoint.Slide With {.SlideID = 500}
        Slide.ShapeList.Add(New PowerPoint.Shape With {.Name = "Title"})
        Slide.ShapeList.Add(New PowerPoint.Shape With {.Type = Microsoft.Office.Core.MsoShapeType.msoPicture, .AlternativeText = Tag})
        Return Slide
    End Function

    Private Shared Function Settings() As PPTslide
        Dim PPT As New PPTslide()
        PPT.Question = "Which year?"
        PPT.NumberOfAnswers = 3
        PPT.AlternativeAnswers(0) = "1990"
        PPT.AlternativeAnswers(1) = "2000"
        PPT.AlternativeAnswers(2) = "2010"
        PPT.Colors(1) = Color.FromArgb(10, 200, 30)
        PPT.HasCorrectAnswer = True
        PPT.CorrectIndex = 2
        PPT.Weight = 2.5
        PPT.PlotByGroup = True
        PPT.ChartType = 2
        PPT.HideAnswer = True
        PPT.PlotByGroupRef = -1
        PPT.AllowChanges = False
        PPT.StartDelay = 3
        PPT.VoteDuration = 30
        PPT.UseTimeControlledWeights = True
        PPT.StartWeight = 8
        PPT.TimeStep = 4
        PPT.ShowWeighted = True
        Return PPT
    End Function

    <Fact>
    Public Sub TagWrittenIntoShapeReadsBackEverySetting()
        Dim Original As PPTslide = Settings()
        Dim Slide As PowerPoint.Slide = TaggedSlide(Original.CreateTagString())
        Dim Shape As PowerPoint.Shape = Nothing
        Dim Read As New PPTslide()
        ' AssessTag hands back the tagged shape through its second parameter and takes the slide's
        ' ID.
        Assert.True(Read.AssessTag(Slide, Shape))
        Assert.Same(Slide.ShapeList(1), Shape)
        Assert.Equal(500, Read.SlideID)
        ' Comparing the rebuilt tag strings checks every field at once.
        Assert.Equal(Original.CreateTagString(), Read.CreateTagString())
        ' Colors are compared by ARGB value, because Color equality also compares how a color was
        ' made.
        Assert.Equal(Color.FromArgb(10, 200, 30).ToArgb, Read.Colors(1).ToArgb)
    End Sub

    <Fact>
    Public Sub TagCutShortAfterField49ReadsWithDefaults()
        Dim Encryption As New Encryption()
        Dim Tag As String = Settings().CreateTagString()
        ' The first 37 characters of the tag stay as they are, and the rest decrypts to fields
        ' separated by semicolons.
        Dim Payload As String = Encryption.XORDecryption("mento1234", Tag.Substring(37))
        Dim Fields() As String = Payload.Split(";"c)
        ' Joining 50 fields from index 0 keeps fields 0 to 49, so the re-encrypted tag ends after
        ' field 49.
        Dim CutTag As String = Tag.Substring(0, 37) & Encryption.XOREncryption("mento1234", String.Join(";", Fields, 0, 50))
        Dim Read As New PPTslide()
        Assert.True(Read.AssessTag(TaggedSlide(CutTag), Nothing))
        ' PlotByGroup and ChartType survive the cut. The later settings fall back to defaults, for
        ' example StartWeight 5 and TimeStep 10 in place of 8 and 4.
        Assert.True(Read.PlotByGroup)
        Assert.Equal(2, Read.ChartType)
        Assert.False(Read.HideAnswer)
        Assert.Equal(0, Read.StartDelay)
        Assert.Equal(0, Read.VoteDuration)
        Assert.False(Read.UseTimeControlledWeights)
        Assert.Equal(5, Read.StartWeight)
        Assert.Equal(10, Read.TimeStep)
    End Sub

    <Fact>
    Public Sub SlideWithoutTagIsNotAssessed()
        ' A picture whose alternative text is not a tag gives False.
        Assert.False(New PPTslide().AssessTag(TaggedSlide("Some picture"), Nothing))
    End Sub

    <Fact>
    Public Sub ParseQuestionSlideReadsNumberedAnswers()
        Dim Addin As AddinModule = LoadAddin("Question.xml")
        ' Slide 1 of Question.xml is plain text: a question line followed by three numbered
        ' answers.
        Assert.True(Addin.PPT.ParseQuestionSlide(Addin.PowerPointApp.ActivePresentation.Slides.Item(1)))
        Assert.Equal("Which colour do you like best?", Addin.PPT.Question)
        Assert.Equal(3, Addin.PPT.NumberOfAnswers)
        Assert.Equal("Blue: dark", Addin.PPT.AlternativeAnswers(2))
        ' PPTslide answers start at index 0, so index 2 holds the third answer and index 3 is left
        ' empty.
        Assert.Equal("", Addin.PPT.AlternativeAnswers(3))
    End Sub

    <Fact>
    Public Sub ParseQuestionSlideFillsPlaceholdersWhenLettersHaveGaps()
        Dim Slide As New PowerPoint.Slide With {.SlideID = 501}
        ' Letter C is missing, with a line reading 4 in its place. The answer count comes to 5 and
        ' C gets the placeholder text.
        For Each Line As String In New String() {"Pick one?", "A) first", "B) second", "4", "D) fourth"}
            Dim Shape As New PowerPoint.Shape
            Shape.Paragraphs.Add(New PowerPoint.Paragraph With {.Text = Line})
            Slide.ShapeList.Add(Shape)
        Next
        Dim PPT As New PPTslide()
        Assert.True(PPT.ParseQuestionSlide(Slide))
        Assert.Equal("Pick one?", PPT.Question)
        Assert.Equal(5, PPT.NumberOfAnswers)
        Assert.Equal("Write alternative answer C/3 here...", PPT.AlternativeAnswers(2))
    End Sub

    <Fact>
    Public Sub TildeCodesResizeFillChartAndGraphThenReset()
        Dim Addin As AddinModule = LoadAddin("Question.xml")
        Dim Pres As PowerPoint.Presentation = Addin.PowerPointApp.ActivePresentation
        Dim QuestionID As Integer
        Addin.PPT.ParseQuestionSlide(Pres.Slides.Item(1))
        ' InitVote returns the new question's ID through its last parameter, and the presses below
        ' use that ID.
        Addin.VotingResults.InitVote(Pres.Name, 400, QuestionID)
        Addin.VotingResults.Insert(1, 1, 1.0, QuestionID)
        Addin.VotingResults.Insert(2, 2, 1.0, QuestionID)
        Dim Slide As PowerPoint.Slide = Pres.Slides.Item(2)
        ' The chart object is kept so its datasheet can be read after filling and after the reset.
        Dim Chart As Object = Slide.Shapes.Item(3).OLEFormat.Object

        Assert.True(Addin.PPT.AssessTildeCodes(Addin.VotingResults, Slide))
        Assert.Equal("", ShapeText(Slide, 1))
        Assert.Equal(100.0F, Slide.Shapes.Item(1).Height)
        ' The code text is removed and the shape goes from height 200, top 100 to height 100, top
        ' 200, so its bottom edge stays at 300.
        Assert.Equal(200.0F, Slide.Shapes.Item(1).Top)
        Assert.NotNull(Slide.Shapes.Item(2).Picture)
        ' Cell (1,1) held ~NANS1 and now shows 1, the single press on key 1.
        Assert.Equal("1", Chart.Application.DataSheet.Cells(1, 1).Value)
        Assert.True(Addin.PPT.TildeUpdated)

        ' The reset brings back the text, the size and position, and the datasheet codes. Row 3
        ' was empty and stays empty.
        Assert.True(Addin.PPT.ResetTildeCodes(Addin.VotingResults, Pres))
        Assert.Equal("~RSIZ1", ShapeText(Slide, 1))
        Assert.Equal(200.0F, Slide.Shapes.Item(1).Height)
        Assert.Equal(100.0F, Slide.Shapes.Item(1).Top)
        Assert.Equal("~NANS1", Chart.Application.DataSheet.Cells(1, 1).Value)
        Assert.Equal("~IANS", Chart.Application.DataSheet.Cells(2, 1).Value)
        Assert.Null(Chart.Application.DataSheet.Cells(3, 1).Value)
    End Sub
End Class
