Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the add-in loaded into a stand-in PowerPoint on a copy of a presentation
''' in tests/data, as the example joins them, and clicks on controls that are not shown.
''' </summary>
Module TestSupport

    Function LoadAddin(ByVal DataFile As String) As AddinModule
        Global.Brinofen.My.MySettings.Default.SupressMissingSystemWarning = True
        Global.Brinofen.My.MySettings.Default.SafeMode = False
        Dim Copy As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", DataFile), Copy)
        Dim App As New PowerPoint.Application()
        App.Presentations.Open(Copy)
        Return New AddinModule(App)
    End Function

    ''' <summary>
    ''' The add-in on Show.xml, its PPTslide read from the tag of slide 1 (4 answers, answer 2
    ''' correct, weight 1).
    ''' </summary>
    Function LoadTaggedQuestion() As AddinModule
        Dim Addin As AddinModule = LoadAddin("Show.xml")
        Assert.True(Addin.PPT.AssessTag(Addin.PowerPointApp.ActivePresentation.Slides.Item(1), Nothing))
        Return Addin
    End Function

    ''' <summary>
    ''' A vote on the tagged question of Show.xml, opened by InitVote after Setup has changed the
    ''' settings read from the tag.
    ''' </summary>
    Function StartVote(Optional ByVal Setup As Action(Of PPTslide) = Nothing) As AddinModule
        Dim Addin As AddinModule = LoadTaggedQuestion()
        Dim QuestionID As Integer
        If Setup IsNot Nothing Then Setup(Addin.PPT)
        Addin.VotingResults.InitVote(Addin.PowerPointApp.ActivePresentation.Name, Addin.PPT.SlideID, QuestionID)
        Return Addin
    End Function

    ''' <summary>
    ''' Clicks a button or menu item as a person would, also when its form is not shown.
    ''' </summary>
    Sub Click(ByVal Target As Object)
        Target.GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Picks FileName in the next file dialog, as a person would: it types the name into the
    ''' dialog's file name box (the box beside its Open button) and clicks Open.
    ''' </summary>
    Sub AnswerFileDialog(ByVal FileName As String)
        Dim Timer As New Timer With {.Interval = 300}
        AddHandler Timer.Tick, Sub()
                                   For Each Dialog As Form In Application.OpenForms
                                       Dim Open As Control = Dialog.Controls.Cast(Of Control).FirstOrDefault(Function(C) TypeOf C Is Button AndAlso C.Text = "Open")
                                       If Open IsNot Nothing Then
                                           Timer.Stop()
                                           Dialog.Controls.Cast(Of Control).First(Function(C) C.GetType() Is GetType(ComboBox) AndAlso C.Top = Open.Top).Text = FileName
                                           Click(Open)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        Timer.Start()
    End Sub

    Function ShapeText(ByVal Slide As PowerPoint.Slide, ByVal Index As Integer) As String
        Return Slide.Shapes.Item(Index).TextFrame.TextRange.Text
    End Function
End Module
