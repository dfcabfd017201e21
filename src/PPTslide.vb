Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms
''' <summary>
''' Holds the settings of one question slide. It reads and writes them as an encrypted tag in a
''' shape's alternative text, and swaps tilde codes on the slide for live results and back.
''' </summary>
Public Class PPTslide

    'Private variables corresponding to Set-properties defined below. Values are stored here.
    Private pSlideID As Integer 'Slide identification. Fixed.
    Private pQuestion As String 'PPT question slide heading.
    Private pNumberOfAnswers As Integer 'Number or alternative answers per slide.
    Private pAlternativeAnswers() As String 'Alternative answers.
    Private pColors() As Color 'Colors of the differnt alternative answers in .png format.
    Private pHasCorrectAnswer As Boolean 'Boolean value if question is associated with a correct answer.
    Private pCorrectIndex As Integer 'Integer stating which answer is the correct answer.
    Private pWeight As Single 'Weight of question used for weighted average calculations.
    Private pHideAnswer As Boolean 'If question has a correct answer, set to true to hide the "right answer" label.
    Private pShowWeighted As Boolean 'If true, present a weighted mean value in the chart.
    Private pUsedForGroupAssignment As Boolean 'Shall the question results be used for group assignment (for group division)?
    Private pAutoGenerateChart As Boolean 'If true, will automatically generate a chart slide after current slide.
    Private pChartType As Integer 'Type of chart to be automatically generated. 0: Bar, 1: Rotated bar, 2: pie
    Private pPlotAbsoluteValues As Boolean 'If true, plot the number of vote in charts. Otherwise plot percentages.
    Private pPlotByGroup As Boolean 'If true, plots charts and graphs using votes from group-option selected...
    Private pPlotByGroupRef As Integer 'Index of group used in question...
    Private pAllowChanges As Boolean 'If true, users may change their votes once voted... (index in tildeCodes array)
    Private pStartDelay As Integer 'Secconds of delay before voting starts for a specific slide
    Private pVoteDuration As Integer 'Secconds that voting is active on a specific slide
    Private pAdvanceSlide As Boolean 'Set to true to automatically advance presentation at the end of voting...
    Private pUseTimeControlledWeights As Boolean 'Set to true if voting weights shall be dynamically adjusted...
    Private pStartWeight As Single 'Weight value at the beginning of voting... 0: no weighting... 100: linear weighting... (old style Naturbruk weighting)
    Private pEndWeight As Single 'Weight value at the end of voting. See above.
    Private pWeightStep As Single 'Weight to be increased (decreased) in each update step
    Private pTimeStep As Integer 'Seconds to update the weight.
    Private pTildeUpdated As Boolean 'Has tilde codes been updated and included in PPT presentation format...
    Private pChartUpdated As Boolean 'Has charts for this slide been updated / generated and shown?

    ''' <summary>
    ''' Values start at 1, so the default 0 of a new TildeCodeType matches no case in
    ''' ResetTildeCodes.
    ''' </summary>
    Public Enum ShapeType
        TextField = 1                   'Flag variable that follow below used for TildeCode structure. 
        Table = 2                       'Values 1..3 is used to determine Type within TildeCodeType structure...
        Chart = 3                       'TextField = textfield
                                        'Table = table
    End Enum

    Public Structure TildeCodeType    'TildeCode structure used to keep track of location for tilde codes that shal be updated.
        Dim Type As ShapeType         'Keeps track of if code is located in PPT shape, table, of chart...
        Dim ShapeID As Integer        'Shape index in PPT slide.
        Dim X As Integer              'Column index (or chart series...) 
        Dim Y As Integer              'Row index (or chart datapoint...)
        Dim Code As String            'Actual tilde code...
        Dim Extra As String           'Extra field...
        Dim Top, Height, Left, Width As Single 'Location of textbox code... (used to store RSIZE information...)
    End Structure

    ''' <summary>
    ''' One scratch value is reused for every code. Because it is a Structure, each Add stores a
    ''' copy, so reuse does not alter listed entries. Fields not set for a given code keep the
    ''' previous code's values.
    ''' </summary>
    Private TildeCode As TildeCodeType 'Used for reading and updating tilde codes...
    Private TildeCodes As New ArrayList()   'List of TildeCode used to embed one slides answer-codes...
    ''' <summary>
    ''' 0 means no slide is assessed, either before the first AssessTildeCodes or after a completed
    ''' reset.
    ''' </summary>
    Private TildeCodeSlideID As Integer = 0 'Slide index used to embed the answer-codes... (use if presentation is recompiled or new question slide...)

    'Set- and Get-properties that assign values to corresponding private variables above.
    Public ReadOnly Property SlideID() As Integer
        Get
            Return pSlideID
        End Get
    End Property
    Public Property Question() As String
        Get
            Return pQuestion
        End Get
        Set(ByVal value As String)
            pQuestion = value
        End Set
    End Property
    Public Property NumberOfAnswers() As Integer
        Get
            Return pNumberOfAnswers
        End Get
        Set(ByVal value As Integer)
            pNumberOfAnswers = value
        End Set
    End Property
    ''' <summary>
    ''' The parsing and tag methods write slots 0 to 9, so an array assigned here needs at least 10
    ''' entries.
    ''' </summary>
    Public Property AlternativeAnswers() As String()
        Get
            Return pAlternativeAnswers
        End Get
        Set(ByVal value As String())
            pAlternativeAnswers = value
        End Set
    End Property
    Public Property Colors() As Color()
        Get
            Return pColors
        End Get
        Set(ByVal value As Color())
            pColors = value
        End Set
    End Property
    Public Property HasCorrectAnswer() As Boolean
        Get
            Return pHasCorrectAnswer
        End Get
        Set(ByVal value As Boolean)
            pHasCorrectAnswer = value
        End Set
    End Property
    Public Property Weight() As Single
        Get
            Return pWeight
        End Get
        Set(ByVal value As Single)
            pWeight = value
        End Set
    End Property
    Public Property CorrectIndex() As Integer
        Get
            Return pCorrectIndex
        End Get
        Set(ByVal value As Integer)
            pCorrectIndex = value
        End Set
    End Property
    Public Property HideAnswer() As Boolean
        Get
            Return pHideAnswer
        End Get
        Set(ByVal value As Boolean)
            pHideAnswer = value
        End Set
    End Property
    Public Property ShowWeighted() As Boolean
        Get
            Return pShowWeighted
        End Get
        Set(ByVal value As Boolean)
            pShowWeighted = value
        End Set
    End Property
    Public Property UsedForGroupAssignment() As Boolean
        Get
            Return pUsedForGroupAssignment
        End Get
        Set(ByVal value As Boolean)
            pUsedForGroupAssignment = value
        End Set
    End Property
    Public Property AutoGenerateChart() As Boolean
        Get
            Return pAutoGenerateChart
        End Get
        Set(ByVal value As Boolean)
            pAutoGenerateChart = value
        End Set
    End Property
    Public Property ChartType() As Integer
        Get
            Return pChartType
        End Get
        Set(ByVal value As Integer)
            pChartType = value
        End Set
    End Property
    Public Property PlotAbsoluteValues() As Boolean
        Get
            Return pPlotAbsoluteValues
        End Get
        Set(ByVal value As Boolean)
            pPlotAbsoluteValues = value
        End Set
    End Property
    Public Property PlotByGroup() As Boolean
        Get
            Return pPlotByGroup
        End Get
        Set(ByVal value As Boolean)
            pPlotByGroup = value
        End Set
    End Property
    Public Property PlotByGroupRef() As Integer
        Get
            Return pPlotByGroupRef
        End Get
        Set(ByVal value As Integer)
            pPlotByGroupRef = value
        End Set
    End Property
    Public Property AllowChanges() As Boolean
        Get
            Return pAllowChanges
        End Get
        Set(ByVal value As Boolean)
            pAllowChanges = value
        End Set

    End Property
    Public Property StartDelay() As Integer
        Get
            Return pStartDelay
        End Get
        Set(ByVal value As Integer)
            pStartDelay = value
        End Set
    End Property
    Public Property VoteDuration() As Integer
        Get
            Return pVoteDuration
        End Get
        Set(ByVal value As Integer)
            pVoteDuration = value
        End Set
    End Property
    Public Property AdvanceSlide() As Boolean
        Get
            Return pAdvanceSlide
        End Get
        Set(ByVal value As Boolean)
            pAdvanceSlide = value
        End Set
    End Property

    Public Property UseTimeControlledWeights() As Boolean
        Get
            Return pUseTimeControlledWeights
        End Get
        Set(ByVal value As Boolean)
            pUseTimeControlledWeights = value
        End Set
    End Property

    Public Property StartWeight() As Single
        Get
            Return pStartWeight
        End Get
        Set(ByVal value As Single)
            pStartWeight = value
        End Set
    End Property
    Public Property EndWeight() As Single
        Get
            Return pEndWeight
        End Get
        Set(ByVal value As Single)
            pEndWeight = value
        End Set
    End Property

    Public Property WeightStep() As Single
        Get
            Return pWeightStep
        End Get
        Set(ByVal value As Single)
            pWeightStep = value
        End Set
    End Property

    Public Property TimeStep() As Integer
        Get
            Return pTimeStep
        End Get
        Set(ByVal value As Integer)
            pTimeStep = value
        End Set
    End Property

    Public Property TildeUpdated() As Boolean
        Get
            Return pTildeUpdated
        End Get
        Set(ByVal value As Boolean)
            pTildeUpdated = value
        End Set
    End Property

    Public Property ChartUpdated() As Boolean
        Get
            Return pChartUpdated
        End Get
        Set(ByVal value As Boolean)
            pChartUpdated = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when the tag was found and read, also when it ended early after field 49.
    ''' Returns False when no tagged shape exists or the tag could not be parsed.
    ''' </summary>
    Public Function AssessTag(ByRef Slide As PowerPoint.Slide, ByRef Shape As PowerPoint.Shape) As Boolean
        'Function that reads a pre-formatted data-tag in the PowerPoint slide. It is assessed and analyzed, and question number,
        'question heading, alternative answers, colors, and various types of properties are extracted from the tag and saved to
        'corresponding variables above. Data is encrypted for security reasons...
        'Slide is an incoming reference to the PPT-slide containging the metadata-tag. 
        'Shape is an outgoing reference to the Brinofen shape that carries the tag. This makes it possible to update the shape 
        'in case more properties come to be included (code update).
        Dim AnsString() As String = New String() {""}
        Dim EncryptionObj As New Encryption()
        Dim DefaultAssigned As Boolean = False
        Try
            Dim ShapeFound As Boolean
            Dim ShapeIndex As Integer
            Dim ShapeString As String
            Dim ShapeCollection As PowerPoint.Shapes = Slide.Shapes
            pSlideID = Slide.SlideID
            ShapeFound = False
            ShapeIndex = 1
            ' The search stops at the first shape whose alternative text begins with the preamble.
            ' Shape is assigned only when one is found; otherwise the caller's reference is left
            ' unchanged.
            While ShapeIndex <= ShapeCollection.Count And Not ShapeFound 'Loop through shape collection until shape...
                If (Left(ShapeCollection.Item(ShapeIndex).AlternativeText, 36) = "Used by Brinofen.Nu - DO NOT CHANGE!") Then 'has been found, listed by alt-text.
                    Shape = ShapeCollection.Item(ShapeIndex) 'If found, we want to pass a reference of the shape to the calling pocedure...
                    ShapeFound = True
                    ShapeString = ShapeCollection.Item(ShapeIndex).AlternativeText
                    ShapeString = Right(ShapeString, ShapeString.Length - 37) 'NOTE: Magic number...
                    ' The payload is XOR-decrypted with the same key CreateTagString uses, then
                    ' split on semicolons. Question and answer text hold no semicolons because
                    ' ParseQuestionSlide turns them into colons.
                    ShapeString = EncryptionObj.XORDecryption("mento1234", ShapeString) 'NOTE: Magic password
                    AnsString = ShapeString.Split(";"c)
                End If
                ShapeIndex = ShapeIndex + 1
            End While
            If (ShapeFound) Then           'We have stated that the tag includes data...
                ' Field layout, matching CreateTagString: 0 question, 1 answer count, 2-11
                ' answers, 12 has-correct, 13 correct index, 14 weight, 15-44 colors, 45-61 the
                ' later settings, then 34 empty reserved fields.
                pQuestion = AnsString(0)    'Question heading.
                ' Numeric fields rely on implicit String conversion, so a non-numeric value throws
                ' and lands in the Catch below.
                pNumberOfAnswers = AnsString(1) 'Number or alternative answers (currently maximum 10)
                For AIndex As Integer = 0 To 9 'Loop through alternative answers and corresponding color information...
                    pAlternativeAnswers(AIndex) = AnsString(2 + AIndex)
                    ' Answer k has its red, green and blue at 15+3k, 16+3k and 17+3k; for k = 2
                    ' that is fields 21, 22 and 23. RGB packs them into an OLE color value, which
                    ' FromOle turns back into an opaque Color.
                    pColors(AIndex) = ColorTranslator.FromOle(RGB(AnsString(15 + 3 * AIndex), AnsString(16 + 3 * AIndex), AnsString(17 + 3 * AIndex)))
                Next
                ' Flags compare against the exact text "True", so any other value, including an
                ' empty field, reads as False.
                If AnsString(12) = "True" Then 'Does the question have a correct answer?
                    pHasCorrectAnswer = True
                Else
                    pHasCorrectAnswer = False
                End If
                pCorrectIndex = AnsString(13) 'Which answer is correct?
                pWeight = AnsString(14) 'Question weigth. Used for weighted avergaes...
                'Reverse bug-fix:
                If AnsString(45) = "True" Then 'If question used for group assignment
                    pUsedForGroupAssignment = True
                Else
                    pUsedForGroupAssignment = False
                End If
                If AnsString(46) = "True" Then 'Will chart be auto generated? Type is selected in variable number 47...
                    pAutoGenerateChart = True
                Else
                    pAutoGenerateChart = False
                End If
                pChartType = AnsString(47)
                If AnsString(48) = "True" Then 'Shall abolsute votes (or percent) used when voting? Not yet implemented yet
                    pPlotAbsoluteValues = True
                Else
                    pPlotAbsoluteValues = False
                End If
                If AnsString(49) = "True" Then 'Shall opinions be grouped within this group?
                    pPlotByGroup = True
                Else                          'If not plot opinions for all votes...
                    pPlotByGroup = False
                End If
                ' Once fields up to 49 are read, a tag that ends early is still accepted. The
                ' IndexOutOfRange from a later field goes to the Catch, which fills the remaining
                ' settings with defaults and returns True.
                DefaultAssigned = True 'Default values assigned... Do not create data-tag (except as described below)
                If AnsString(50) = "True" Then 'Hide "correct" answer label...
                    pHideAnswer = True
                Else
                    pHideAnswer = False
                End If
                pPlotByGroupRef = AnsString(51)
                If AnsString(52) = "True" Then
                    pAllowChanges = True
                Else
                    pAllowChanges = False
                End If
                pStartDelay = AnsString(53)
                pVoteDuration = AnsString(54)
                If AnsString(55) = "True" Then 'Advance (automatically) to next slide on end of voting...
                    pAdvanceSlide = True
                Else
                    pAdvanceSlide = False
                End If
                If AnsString(56) = "True" Then 'Use time controlled weights...
                    pUseTimeControlledWeights = True
                Else
                    pUseTimeControlledWeights = False
                End If
                pStartWeight = AnsString(57)
                pEndWeight = AnsString(58)
                pWeightStep = AnsString(59)
                pTimeStep = AnsString(60)
                'End of bug-fix
                If AnsString(61) = "True" Then
                    pShowWeighted = True
                Else
                    pShowWeighted = False
                End If
                Return True
            Else
                Return False
            End If
        Catch
            ' Fields 50 onward get defaults here even if some of them were read before the
            ' failure. pAllowChanges is not reset and keeps its value from field 52 or from before
            ' the call.
            If DefaultAssigned Then 'Default velues assigned because version does not support new property. Fix by omitting warning.
                pHideAnswer = False
                pShowWeighted = False
                pPlotByGroupRef = 0
                'End of bugfix (creation of data-tag automatically by subsequent property changes...)
                pStartDelay = 0
                pVoteDuration = 0
                pAdvanceSlide = False
                pUseTimeControlledWeights = False
                pStartWeight = 5
                pEndWeight = 0
                pWeightStep = -1
                pTimeStep = 10
                Return True
            Else
                ' A failure before field 49 means the tag cannot be used. The user is told, and
                ' False is returned with the fields read so far left in place.
                MsgBox("Cannot parse Brinofen.Nu icon...", MsgBoxStyle.Critical, "Error")
                Return False
            End If
        End Try
    End Function

    Public Function CreateTagString() As String
        'Function that creates a data-tag of the questions properties when the current question slide is closed (next slide chosen).
        'Tag is stored in the Brinofen icons alternative text (writting on screen). A fixed preamble is used to determine if 
        'the icon belongs to the brinofen application. Data is encrypted for security reasons...
        Dim EncryptionObj As New Encryption()
        Try
            ' AssessTag reads fields by fixed index, so the order written here is the format
            ' itself. Moving or dropping a field shifts every later index.
            Dim ITextString As String = pQuestion.ToString & ";" 'Initial code start with the quesion heading, seperated by semicolon.
            ITextString = ITextString & CStr(pNumberOfAnswers) & ";" 'Next: Number of alternative answers.
            For IIndex As Integer = 0 To 9 'For all (10) potential answer alternatives...
                ' pAlternativeAnswers must hold 10 entries that are not Nothing; the constructor
                ' and ParseQuestionSlide keep it that way.
                ITextString = ITextString & pAlternativeAnswers(IIndex).ToString & ";" 'Add answer.
            Next
            If (pHasCorrectAnswer) Then 'Has an correct answer...
                ITextString = ITextString & "True;" 'Set boolean variable to true 
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            ITextString = ITextString & CStr(pCorrectIndex) & ";" 'Correct answer index
            ITextString = ITextString & CStr(pWeight) & ";" 'Question weight used for weighted averages...
            For IIndex As Integer = 0 To 9 'For all potential answers, save colors of the small opinion-icons as R, G, B colors...
                ' Only R, G and B are stored. Alpha is not kept, and AssessTag rebuilds each color
                ' as opaque.
                ITextString = ITextString & CStr(pColors(IIndex).R) & ";" & _
                                            CStr(pColors(IIndex).G) & ";" & _
                                            CStr(pColors(IIndex).B) & ";"
            Next
            If (pUsedForGroupAssignment) Then 'If users vote will be utilized for group assignment ("Sattja efter homogenitet...")
                ITextString = ITextString & "True;" 'Set boolean variable to true 
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            If (pAutoGenerateChart) Then 'Automatically generate chart slides...
                ITextString = ITextString & "True;" 'Set boolean variable to true 
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            ITextString = ITextString & CStr(pChartType) & ";" 'Type of chart (0: Bar, 1: Rotated Bar, 2: Pie)
            If (pPlotAbsoluteValues) Then 'Plot absolute (voting) values instead of percents (not yet implemented)
                ITextString = ITextString & "True;" 'Set boolean variable to true 
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            If (pPlotByGroup) Then 'Selective presentation of votes.. Normal is to show everything (HELP TEXT!)
                ITextString = ITextString & "True;" 'Set boolean variable to true 
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            If (pHideAnswer) Then 'Show correct answer in chart...
                ITextString = ITextString & "True;" 'Set boolean variable to true 
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            ITextString = ITextString & CStr(pPlotByGroupRef) & ";" 'Slide number of the question used as reference for the selective presentation of results (default current slide).
            If (pAllowChanges) Then 'Set boolean variable to true 
                ITextString = ITextString & "True;"
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            ITextString = ITextString & CStr(pStartDelay) & ";" 'Start delay (used to time the start automaticly).
            ITextString = ITextString & CStr(pVoteDuration) & ";" 'Voting duration (used to time start and end of voting automatic).
            If (pAdvanceSlide) Then 'Automatically advance presentation at upon vote close?
                ITextString = ITextString & "True;"
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            If pUseTimeControlledWeights Then 'Automatic update of weights with time...
                ITextString = ITextString & "True;"
            Else
                ITextString = ITextString & "False;"
            End If
            ITextString = ITextString & CStr(pStartWeight) & ";" '(initial) weight
            ITextString = ITextString & CStr(pEndWeight) & ";" '(final) weight at end of voting.
            ITextString = ITextString & CStr(pWeightStep) & ";" ' of weight at step...
            ITextString = ITextString & CStr(pTimeStep) & ";" ' of time duration...
            If (pShowWeighted) Then 'Show weighted average on chart... works if weights and corret answers are used. Not yet implemented.
                ITextString = ITextString & "True;" 'Set boolean variable to true 
            Else
                ITextString = ITextString & "False;" 'Otherwise set boolean variable to false.
            End If
            ' 34 empty fields follow the last setting, so the split in AssessTag yields indices
            ' beyond 61.
            ITextString = ITextString & ";;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;;" 'Future PPT-tags for voting options possible
            ITextString = EncryptionObj.XOREncryption("mento1234", ITextString) 'NOTE: Magic password
            ' The preamble stays in clear text ahead of the encrypted payload so AssessTag can
            ' find the shape by its alternative text before decrypting.
            ITextString = "Used by Brinofen.Nu - DO NOT CHANGE!" & vbCr & ITextString 'VBCR used because ALT-RETURN generate a soft-return
            'in power point. When reading the code is has been assumed that the text is seperated by a either VBCR (chr13) or VBLF (chr10)
            'character...
            Return ITextString 'Return string for dta-tag
        Catch
            ' Any exception, such as a Nothing question or answer, yields an empty string instead
            ' of a tag.
            Return "" 'If anything goes wrong, return an empty string.
        End Try
    End Function

    Public Function AssessTildeCodes(ByRef VotingObj As VotingResults, ByRef Slide As PowerPoint.Slide) As Boolean
        'Function that search through a question slide for Tild-codes. A tilde code has the property that it in text starts with '~'
        'and is followed by remaining text constituting the code. Codes are used as metadata to identify where actual information..
        'to be included in the presentation. Such where to include response from the audience (~I1, ~I2, ...), number or responses (~AOI)
        'or group statistics (~GI1, ~GI2, ...)
        'When a presentation is to be displayed, an image of the actual information (chart or image) is displayed instead of the code
        'NOTE: Possibly the image should also be coded in some way and updated with security.

        Dim Shapes As PowerPoint.Shapes = Slide.Shapes
        Dim TempStr As String = ""
        Dim IX As Integer = 1
        Try
            ' Clearing the list and storing the slide ID ties every recorded code to this slide.
            ' ResetTildeCodes only acts on the slide whose ID is stored here.
            TildeCodes.Clear()
            TildeCodeSlideID = Slide.SlideID
            pChartUpdated = False
            While IX <= Shapes.Count
                'NOTE: Maybe AssessTildeCodes should be run at close in order not to intrude during voting and to ensure all response have been included...
                'NOTE: Maybe chart should be presented in one step not in two sperate steps...
                If (Shapes.Item(IX).AlternativeText <> "") Then
                    ' "~RISKGRAPH" does not start with "~GRAPH", so at most one of these two
                    ' blocks runs per shape. Both write the same temporary file, which is loaded
                    ' into the fill at once and overwritten by the next graph shape. Graph shapes
                    ' are not added to TildeCodes, so ResetTildeCodes does not remove the picture.
                    If (UCase(Left(Shapes.Item(IX).AlternativeText, 10)) = "~RISKGRAPH") Then 'A chart will be embedded in the slide...
                        If Not (System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brinofen")) Then 'Check ifdirectory exists.
                            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brinofen") 'Create directory if not exists...
                        End If
                        VotingObj.RiskGraph(UCase(Shapes.Item(IX).AlternativeText), Shapes.Item(IX).Height, Shapes.Item(IX).Width).Save(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brinofen\tempgrph.png", Imaging.ImageFormat.Png)
                        Shapes.Item(IX).Fill.UserPicture(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brinofen\tempgrph.png")
                        pChartUpdated = True
                    End If
                    If (UCase(Left(Shapes.Item(IX).AlternativeText, 6)) = "~GRAPH") Then 'A chart will be embedded in the slide...
                        If Not (System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brinofen")) Then 'Check ifdirectory exists.
                            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brinofen") 'Create directory if not exists...
                        End If
                        VotingObj.Graph(UCase(Shapes.Item(IX).AlternativeText), Shapes.Item(IX).Height, Shapes.Item(IX).Width).Save(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brinofen\tempgrph.png", Imaging.ImageFormat.Png)
                        Shapes.Item(IX).Fill.UserPicture(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Brinofen\tempgrph.png")
                        pChartUpdated = True
                    End If
                End If
                If Shapes.Item(IX).HasTextFrame Then 'Assess all shapes with textframes...
                    If (Shapes.Item(IX).TextFrame.HasText) Then 'Continue if containing text
                        ' Only text whose very first character is "~" counts, so a leading space
                        ' hides a code.
                        If (Left(Shapes.Item(IX).TextFrame.TextRange.Text, 1) = "~") Then 'If leading character in text is a tilde...
                            TildeCode.Type = ShapeType.TextField 'It is a tilde code in a text frame
                            ' ShapeID is the position in Slide.Shapes, and ResetTildeCodes uses
                            ' the same position. Shapes on this slide must therefore not be added,
                            ' removed or reordered between assessment and reset.
                            TildeCode.ShapeID = IX 'We have placement in PPT-slide
                            TildeCode.Code = Shapes.Item(IX).TextFrame.TextRange.Text 'And the tilde code itself...
                            TildeCode.Top = Shapes.Item(IX).Top
                            TildeCode.Height = Shapes.Item(IX).Height
                            TildeCode.Left = Shapes.Item(IX).Left
                            TildeCode.Width = Shapes.Item(IX).Width
                            ' The original code and geometry are listed before the text is
                            ' replaced, so ResetTildeCodes can restore them even if the
                            ' replacement below fails.
                            TildeCodes.Add(TildeCode) 'Add to list of tilde codes...
                            'BUG_FIX... New functionality "~RSIZE" that permit resizing based on the size of ordinary textbox
                            'Used by diagram routines and added by personal request... From 1.5.2380.20000.
                            If (Left(Trim(TildeCode.Code).ToUpper, 5) = "~RSIZ") Then
                                ' The factor from TildeCode2Value is applied to the longer side
                                ' only, and the code text is cleared.
                                If (Shapes.Item(IX).Width > Shapes.Item(IX).Height) Then
                                    Shapes.Item(IX).Width = Shapes.Item(IX).Width * CSng(VotingObj.TildeCode2Value(TildeCode.Code))
                                    Shapes.Item(IX).TextFrame.TextRange.Text = ""
                                Else
                                    ' Height is scaled about the bottom edge. Example: Top 100,
                                    ' Height 50 and a value of 0.4 give Height 20 and Top 130, so
                                    ' the bottom stays at 150. The width branch keeps the left
                                    ' edge fixed instead.
                                    Dim Bottom As Single = Shapes.Item(IX).Top + Shapes.Item(IX).Height
                                    Shapes.Item(IX).Height = Shapes.Item(IX).Height * CSng(VotingObj.TildeCode2Value(TildeCode.Code))
                                    Shapes.Item(IX).Top() = Bottom - Shapes.Item(IX).Height
                                    Shapes.Item(IX).TextFrame.TextRange.Text = ""
                                End If
                            Else 'END OF BUG FIX (~RSIZE CODES USED FOR RESIZING IN DIAGRAMS...)
                                Shapes.Item(IX).TextFrame.TextRange.Text = VotingObj.TildeCode2Value(Shapes.Item(IX).TextFrame.TextRange.Text)
                            End If
                        End If
                    End If
                ElseIf Shapes.Item(IX).HasTable Then 'Assess tables included in slide
                    For ColIndex As Integer = 1 To Shapes.Item(IX).Table.Columns.Count
                        For RowIndex As Integer = 1 To Shapes.Item(IX).Table.Rows.Count
                            ' Cell takes the row first, then the column. X stores the column and Y
                            ' the row, and ResetTildeCodes uses the same order.
                            If Left(Shapes.Item(IX).Table.Cell(RowIndex, ColIndex).Shape.TextFrame.TextRange.Text, 1) = "~" Then
                                TildeCode.Type = ShapeType.Table
                                TildeCode.ShapeID = IX
                                TildeCode.X = ColIndex
                                TildeCode.Y = RowIndex
                                TildeCode.Code = Shapes.Item(IX).Table.Cell(RowIndex, ColIndex).Shape.TextFrame.TextRange.Text
                                TildeCodes.Add(TildeCode)
                                Shapes.Item(IX).Table.Cell(RowIndex, ColIndex).Shape.TextFrame.TextRange.Text = VotingObj.TildeCode2Value(Shapes.Item(IX).Table.Cell(RowIndex, ColIndex).Shape.TextFrame.TextRange.Text)
                            End If
                        Next
                    Next
                Else
                    'Check for chart objects...
                    Try
                        If (Shapes.Item(IX).Type = Office.MsoShapeType.msoEmbeddedOLEObject) Then 'Request addition of graphs (NOTE: set to MSO 2000 and never..)
                            ' A ProgID shorter than 13 characters makes Substring throw, and the
                            ' surrounding Catch treats that like a shape without a chart.
                            If (Shapes.Item(IX).OLEFormat.ProgID.Substring(0, 13) = "MSGraph.Chart") Then 'Make sure this is a Microsoft Office Chart
                                Dim HMax As Integer = 5
                                Dim VMax As Integer = 5
                                Dim HIndex As Integer = 1
                                Dim VIndex As Integer = 1
                                While HIndex <= HMax 'Assess cells (columns) in char spreadsheet.
                                    While VIndex <= VMax 'Assesed values (rows) in chart spresdsheet...
                                        ' The datasheet is reached through late binding on
                                        ' OLEFormat.Object, so its members are resolved only at
                                        ' run time, and any failure ends in the Catch below.
                                        If Not IsNothing(Shapes.Item(IX).OLEFormat.Object.Application.DataSheet.Cells(VIndex, HIndex).Value) Then 'If there is a value...
                                            If Left(Shapes.Item(IX).OLEFormat.Object.Application.DataSheet.Cells(VIndex, HIndex).Value.ToString, 1) = "~" Then 'And it starts with the ~-character...
                                                ' The 5 by 5 scan grows by one column or row
                                                ' whenever a code sits on the current edge, so
                                                ' adjacent codes let the scan reach past the initial
                                                ' block. A code in column 5 extends it to column 6.
                                                ' VMax is not reset between columns.
                                                If (HIndex = HMax) Then HMax = HMax + 1
                                                If (VIndex = VMax) Then VMax = VMax + 1
                                                TildeCode.Type = ShapeType.Chart
                                                TildeCode.ShapeID = IX
                                                TildeCode.X = HIndex
                                                TildeCode.Y = VIndex
                                                TildeCode.Code = Shapes.Item(IX).OLEFormat.Object.Application.DataSheet.Cells(VIndex, HIndex).Value.ToString
                                                TildeCodes.Add(TildeCode) 'Add a tilde codefootnote to the chart.
                                                If Left(Shapes.Item(IX).OLEFormat.Object.Application.DataSheet.Cells(VIndex, HIndex).Value.ToString, 2) = "~I" Then 'Tilde codes for great matrix. Not analyzed into individual question summaries.
                                                    Dim AnswerArray() As String = VotingObj.TildeCode2Value(Shapes.Item(IX).OLEFormat.Object.Application.DataSheet.Cells(VIndex, HIndex).Value.ToString).Split(Chr(10))
                                                    ' Extra holds the number of rows written below the
                                                    ' code cell. Example: a value of "a" & vbCr & vbLf &
                                                    ' "b" & vbCr & vbLf splits on Chr(10) into three
                                                    ' parts, the last one empty. Rows Y and Y+1 get "a"
                                                    ' and "b", and Extra is 1, which ResetTildeCodes
                                                    ' empties from Y+1 to Y+Extra.
                                                    TildeCode.Extra = (AnswerArray.Length - 2).ToString
                                                    ' TildeCodeType is a Structure, so Add stored a
                                                    ' boxed copy in the ArrayList. Setting Extra
                                                    ' afterwards changes only the local value, and this
                                                    ' line writes it back so ResetTildeCodes sees the
                                                    ' row count.
                                                    TildeCodes(TildeCodes.Count - 1) = TildeCode 'Store row count with the listed code (used at reset).
                                                    ' Writes Length-1 rows starting at the code cell
                                                    ' itself, so the code is overwritten by the first
                                                    ' answer and the final split part is never written.
                                                    ' Each part loses its last character, so an empty
                                                    ' part before the end makes Substring throw, and the
                                                    ' inner Catch skips the rest of this chart.
                                                    For KIndex As Integer = 0 To AnswerArray.Length - 2
                                                        Shapes.Item(IX).OLEFormat.Object.Application.DataSheet.Cells(VIndex + KIndex, HIndex).Value = AnswerArray(KIndex).Substring(0, AnswerArray(KIndex).Length - 1) 'Last char is line skip, therefore first character of the string is not the vote... BUG-Fix under 1.5.3810.00000 / 1380
                                                    Next
                                                Else
                                                    Shapes.Item(IX).OLEFormat.Object.Application.DataSheet.Cells(VIndex, HIndex).Value = VotingObj.TildeCode2Value(Shapes.Item(IX).OLEFormat.Object.Application.DataSheet.Cells(VIndex, HIndex).Value.ToString)
                                                End If
                                            End If
                                        End If
                                        VIndex = VIndex + 1
                                    End While
                                    VIndex = 1
                                    HIndex = HIndex + 1
                                End While
                                ' Refresh redraws the chart from the datasheet values written
                                ' above.
                                Shapes.Item(IX).OLEFormat.Object.Application.Chart.Refresh() 'Refresh chart
                            End If
                        End If
                    Catch
                        'If no OLE-format, just continue as nothing is wrong... 'NOTE: Add Else... If continue etc... Is time...
                    End Try
                End If
                ' Debug text is collected for every shape but shown only when codes were found.
                If (My.Settings.DebugMode) Then 'If in test / debug mode...
                    TempStr = TempStr & IX.ToString("0") & ":" & Shapes.Item(IX).Name & ", " 'Provide slide composition information
                    If (Shapes.Item(IX).HasTextFrame) Then
                        TempStr = TempStr & "TextFrame=" & Shapes.Item(IX).TextFrame.TextRange.Text & ", "
                    Else
                        TempStr = TempStr & "No TextFrame, "
                    End If
                    If (Shapes.Item(IX).HasTable) Then
                        TempStr = TempStr & "Table, "
                    Else
                        TempStr = TempStr & "No Table, "
                    End If
                    Try
                        TempStr = TempStr & "OLE: " & Shapes.Item(IX).OLEFormat.ProgID & ", "
                    Catch
                        TempStr = TempStr & "No OLE, "
                    End Try
                    Try
                        TempStr = TempStr & "Application: " & Shapes.Item(IX).Application.ToString & vbCrLf
                    Catch
                        TempStr = TempStr & "No application." & vbCrLf
                    End Try
                End If
                IX = IX + 1 'Next shape...
            End While
            If TildeCodes.Count > 0 Then 'Indicate if tilde codes are included for Brinofen.
                pTildeUpdated = True
                If (My.Settings.DebugMode = True And TempStr <> "") Then MsgBox(TempStr, MsgBoxStyle.Information, "Debug info") 'If debug information...
            Else
                pTildeUpdated = False
            End If
            ' Returns True whether or not codes were found. False means an exception escaped, and
            ' TildeCodes then still holds the codes listed before the failure, so a reset can
            ' restore them.
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Function ResetTildeCodes(ByRef VotingObj As VotingResults, ByRef Presentation As PowerPoint.Presentation) As Boolean
        'Function that at reset of voting replace all tilde codes to their original value. Tilde codes are used as metadata to identify where actual information..
        'to be included in the presentation. Such where to include response from the audience (~I1, ~I2, ...), number or responses (~AOI)
        'or group statistics (~GI1, ~GI2, ...)
        'When presentation is in voting-mode, tilde codes are replaced by values. The reset restor the codes for eventual changes made in slide 
        'when answers are letters in the presentation (not yet supported) 
        Try
            Dim CurrentSlide As PowerPoint.Slide = Presentation.Slides.FindBySlideID(TildeCodeSlideID) 'Get current slide...
            ' After a successful reset the list is cleared and the stored ID becomes 0, so
            ' AssessTildeCodes has to run again before another reset has anything to restore.
            If CurrentSlide.SlideID = TildeCodeSlideID Then
                For Index As Integer = 0 To TildeCodes.Count - 1 'Look for all tilde codes...
                    TildeCode = TildeCodes.Item(Index) 'Read single tilde code...
                    Select Case TildeCode.Type
                        'Reset to original value based on last information...
                        Case ShapeType.TextField
                            CurrentSlide.Shapes.Item(TildeCode.ShapeID).TextFrame.TextRange.Text = TildeCode.Code
                            ' Geometry is restored only for ~RSIZ codes, the only text codes whose
                            ' shape was resized.
                            If (Left(TildeCode.Code.ToUpper, 5) = "~RSIZ") Then 'Reset also geometry chages place if Diagraming code is not empty...
                                CurrentSlide.Shapes.Item(TildeCode.ShapeID).Top = TildeCode.Top
                                CurrentSlide.Shapes.Item(TildeCode.ShapeID).Height = TildeCode.Height
                                CurrentSlide.Shapes.Item(TildeCode.ShapeID).Left = TildeCode.Left
                                CurrentSlide.Shapes.Item(TildeCode.ShapeID).Width = TildeCode.Width
                            End If
                        Case ShapeType.Table
                            CurrentSlide.Shapes.Item(TildeCode.ShapeID).Table.Cell(TildeCode.Y, TildeCode.X).Shape.TextFrame.TextRange.Text = TildeCode.Code
                        Case ShapeType.Chart
                            CurrentSlide.Shapes.Item(TildeCode.ShapeID).OLEFormat.Object.Application.DataSheet.Cells(TildeCode.Y, TildeCode.X).Value = TildeCode.Code
                            If TildeCode.Code.Substring(0, 2) = "~I" Then 'New routine for reset...
                                For KIndex As Integer = 1 To CInt(TildeCode.Extra) 'Reset all column values in spreadsheet
                                    CurrentSlide.Shapes.Item(TildeCode.ShapeID).OLEFormat.Object.Application.DataSheet.Cells(TildeCode.Y + KIndex, TildeCode.X).Value = ""
                                Next
                            End If
                    End Select
                Next
                TildeCodeSlideID = 0 'Reset code (new presentation or slide...)
                TildeCodes.Clear()
                pTildeUpdated = False 'Update property
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        End Try
    End Function

    Public Function ParseQuestionSlide(ByRef Slide As PowerPoint.Slide) As Boolean
        'Function that parse a question slide, assessing if the slide have some preformatted information that can be used as datatags.
        'Otherwise information will be extracted from the slide etc... Much like the wizard approach used in Brinofen ver 1.x, routines.
        Dim AnsString() As String = New String() {""}
        Try
            Dim AnswerCounter As Integer
            Dim ShapeIndex, CIndex, TempInteger As Integer
            Dim QShapeIndex As Integer

            AnswerCounter = 0
            Dim BestFill As Boolean
            Dim QHeadFound As Boolean
            Dim ShapeCollection As PowerPoint.Shapes = Slide.Shapes
            Dim TempString As String
            pSlideID = Slide.SlideID 'Set index of the current slide.
            pQuestion = ""
            QHeadFound = False
            BestFill = True
            ShapeIndex = 1
            ' Every setting is reset first, so values from an earlier tag or parse on this object
            ' never carry into the result.
            pWeight = 1.0 'Default value added to weight...
            pCorrectIndex = 0 'assign default value if empty...
            pHasCorrectAnswer = False 'assign default value = no correct answer
            pHideAnswer = False 'assign default value to show correct answer...
            pShowWeighted = False 'assign default value to NOT show weighted average
            For CIndex = 0 To 9 'Assume that answers is in the order described in codetable
                pColors(CIndex) = Color.Blue 'Set initial assignment for colors...
            Next
            pUsedForGroupAssignment = False 'NOTE: Add reverse data tag information (MAKE SURE VOTE TIME IS INCLUDED)
            pAutoGenerateChart = True
            pChartType = 0 'Bar-chart
            pPlotAbsoluteValues = True
            pPlotByGroup = False
            pPlotByGroupRef = 0
            pAllowChanges = True 'Default for old presentations.... Added as new function since 1.2.1633.0
            pStartDelay = 0
            pVoteDuration = 0
            pAdvanceSlide = False 'Set to FALSE to avoid accidental advancement of new presentations... TRUE previously used for tests. (Lost)
            pUseTimeControlledWeights = False
            pStartWeight = 5
            pEndWeight = 0
            pWeightStep = -1
            pTimeStep = 10
            QShapeIndex = 0
            While ShapeIndex <= ShapeCollection.Count
                If (ShapeCollection.Item(ShapeIndex).HasTextFrame) Then
                    If ShapeCollection.Item(ShapeIndex).TextFrame.HasText Then
                        If ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Paragraphs(-1, -1).Count > 1 Then
                            For PIndex As Integer = 1 To ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Paragraphs(-1, -1).Count
                                ' Line breaks become spaces and semicolons become colons, so the
                                ' text can later be stored in the semicolon-separated tag without
                                ' shifting its fields. Chr(11) is the line break PowerPoint uses
                                ' inside a paragraph.
                                TempString = ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Paragraphs(PIndex).Text.Replace(Chr(11), " "c).Replace(Chr(10), " "c).Replace(Chr(13), " "c).Replace(";"c, ":"c).Trim
                                'Extra-fix for Mac erraneous "-(Return)" that was a dup-flaw for legacy saves from earlier version in Mac.
                                If TempString.Length >= 2 Then
                                    If TempString.Substring(TempString.Length - 2, 2) = vbCrLf Then
                                        TempString = Trim(TempString.Substring(0, TempString.Length - 2))
                                    End If
                                End If
                                If TempString <> "" Then 'Don't analyze if empty...
                                    ' Answers from numbered bullets are stored in order of
                                    ' appearance. More than 10 makes the index overflow, and the
                                    ' method returns False.
                                    If ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Paragraphs(PIndex).ParagraphFormat.Bullet.Type = PowerPoint.PpBulletType.ppBulletNumbered Then
                                        'Numbered line... Assumed to be an answer...
                                        pAlternativeAnswers(AnswerCounter) = TempString
                                        AnswerCounter = AnswerCounter + 1
                                    ElseIf TempString.Substring(TempString.Length - 1, 1) = "?"c And Not QHeadFound Then
                                        'If a questionmark follows on the last line, a question has been asked... This is good
                                        'assumption for question head...
                                        pQuestion = TempString
                                        ' The first paragraph ending in "?" becomes the question
                                        ' even if another sentence was taken earlier; later
                                        ' question marks are ignored.
                                        QHeadFound = True
                                    ElseIf pQuestion = "" Then 'This is the first sentence in the shape with text...
                                        pQuestion = TempString
                                    End If
                                End If
                            Next
                        Else
                            'Assess text in the shape...
                            TempString = ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Text.Replace(Chr(11), " "c).Replace(Chr(10), " "c).Replace(Chr(13), " "c).Replace(";"c, ":"c).Trim
                            If TempString <> "" AndAlso TempString.Substring(TempString.Length - 1, 1) = "?"c And Not QHeadFound Then
                                'If a questionmark follows on the last line, a question has been asked... This is good
                                'assumption for question head...
                                pQuestion = TempString
                                ' QShapeIndex is set only for single-paragraph shapes, so the
                                ' second pass skips the question shape only in that case.
                                QShapeIndex = ShapeIndex
                                QHeadFound = True
                            ElseIf pQuestion = "" Then 'This is the first sentence in the shape with text...
                                pQuestion = TempString
                                QShapeIndex = ShapeIndex
                            End If
                        End If
                    End If
                End If
                ShapeIndex = ShapeIndex + 1
            End While
            'Assess plausibility of used PPT slide based on information just gathered...
            If AnswerCounter > 0 Then 'Answers partly compiled...
                ' Slots past the last found answer are emptied so CreateTagString writes blanks
                ' there.
                For AIndex As Integer = AnswerCounter To 9
                    pAlternativeAnswers(AIndex) = ""
                Next
                pNumberOfAnswers = AnswerCounter
            Else
                'Second pass (search for manually numbered text in shapes in PPT)
                ShapeIndex = 1
                While ShapeIndex <= ShapeCollection.Count
                    ' Skipping the question shape keeps its text from being read as a lettered
                    ' answer; "How many?" would otherwise fill slot H.
                    If ShapeIndex <> QShapeIndex Then 'If not already assessed...
                        If (ShapeCollection.Item(ShapeIndex).HasTextFrame) Then
                            If ShapeCollection.Item(ShapeIndex).TextFrame.HasText Then
                                If ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Paragraphs(-1, -1).Count > 1 Then
                                    For PIndex As Integer = 1 To ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Paragraphs(-1, -1).Count
                                        TempString = ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Paragraphs(PIndex).Text.Replace(Chr(11), " "c).Replace(Chr(10), " "c).Replace(Chr(13), " "c).Replace(";"c, ":"c).Trim
                                        If TempString.Length > 1 Then 'Don't analyze if empty or a lone character such as a slide number...
                                            ' Asc > 48 excludes "0", so only labels 1 to 9 and 10
                                            ' count. The label and one following character are
                                            ' dropped: "3) Blue" becomes answer 3 with the text
                                            ' "Blue", and "10. Ten" drops three characters.
                                            If (Asc(TempString.Substring(0, 1)) > 48) And (Asc(TempString.Substring(0, 1)) <= 57) Then
                                                'Value between 1 and 9 includ. Numbered line... Assumed to be an answer beginning with a number...
                                                If TempString.Substring(0, 1) = "1" And TempString.Substring(1, 1) = "0" Then
                                                    'Special fix for 10 entry...
                                                    TempInteger = 10
                                                    TempString = Trim(TempString.Substring(3, TempString.Length - 3).Replace(Chr(9), " "c))
                                                Else
                                                    TempInteger = CInt(TempString.Substring(0, 1))
                                                    TempString = Trim(TempString.Substring(2, TempString.Length - 2).Replace(Chr(9), " "c))
                                                End If
                                                ' Answers go into the slot named by their label, not
                                                ' in order. A repeated label overwrites its slot but
                                                ' still raises AnswerCounter.
                                                pAlternativeAnswers(TempInteger - 1) = TempString
                                                AnswerCounter = AnswerCounter + 1
                                            ElseIf (Asc(TempString.Substring(0, 1).ToUpper) >= 65) And (Asc(TempString.Substring(0, 1).ToUpper) <= 74) Then
                                                'Value between A and J, numbered line... Assumed to be an answer beginning with a capital letter...
                                                TempInteger = (Asc(TempString.Substring(0, 1).ToUpper) - 65 + 1)
                                                TempString = Trim(TempString.Substring(2, TempString.Length - 2).Replace(Chr(9), " "c))
                                                pAlternativeAnswers(TempInteger - 1) = TempString
                                                AnswerCounter = AnswerCounter + 1
                                            End If
                                        End If
                                    Next
                                Else
                                    'Assess text in the shape...
                                    TempString = ShapeCollection.Item(ShapeIndex).TextFrame.TextRange.Text.Replace(Chr(11), " "c).Replace(Chr(10), " "c).Replace(Chr(13), " "c).Replace(";"c, ":"c).Trim
                                    If TempString.Length > 1 Then 'Don't analyze if empty or a lone character such as a slide number...
                                        If (Asc(TempString.Substring(0, 1)) > 48) And (Asc(TempString.Substring(0, 1)) <= 57) Then
                                            'Value between 1 and 9 includ. Numbered line... Assumed to be an answer beginning with a number...
                                            If TempString.Substring(0, 1) = "1" And TempString.Substring(1, 1) = "0" Then
                                                'Special case for entry 10
                                                TempInteger = 10
                                                TempString = Trim(TempString.Substring(3, TempString.Length - 3).Replace(Chr(9), " "c))
                                            Else
                                                TempInteger = CInt(TempString.Substring(0, 1))
                                                TempString = Trim(TempString.Substring(2, TempString.Length - 2).Replace(Chr(9), " "c))
                                            End If
                                            pAlternativeAnswers(TempInteger - 1) = TempString
                                            AnswerCounter = AnswerCounter + 1
                                        ElseIf (Asc(TempString.Substring(0, 1).ToUpper) >= 65) And (Asc(TempString.Substring(0, 1).ToUpper) <= 74) Then
                                            'Value between A and J, numbered line... Assumed to be an answer beginning with a capital letter...
                                            TempInteger = (Asc(TempString.Substring(0, 1).ToUpper) - 65 + 1)
                                            TempString = Trim(TempString.Substring(2, TempString.Length - 2).Replace(Chr(9), " "c))
                                            pAlternativeAnswers(TempInteger - 1) = TempString
                                            AnswerCounter = AnswerCounter + 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ShapeIndex = ShapeIndex + 1
                End While
                If AnswerCounter > 0 Then 'Answers partly compiled...
                    For AIndex As Integer = 0 To AnswerCounter - 1
                        ' BestFill stays True only if slots 0 to AnswerCounter-1 are all filled,
                        ' that is, the labels run without gaps from 1 or A. Labels A, B and D give
                        ' a count of 3 with slot 2 empty, so the template below is used.
                        BestFill = BestFill And (pAlternativeAnswers(AIndex) <> "")
                    Next
                    For AIndex As Integer = AnswerCounter To 9
                        pAlternativeAnswers(AIndex) = ""
                    Next
                    pNumberOfAnswers = AnswerCounter
                End If
                ' With gaps or fewer than two answers the slide gets five placeholder answers
                ' labelled A/1 to E/5. This fallback is reached only from the second pass; a
                ' single numbered bullet found in the first pass is kept as one answer.
                If Not BestFill Or AnswerCounter < 2 Then
                    pNumberOfAnswers = 5
                    For AIndex As Integer = 0 To 4
                        pAlternativeAnswers(AIndex) = "Write alternative answer " & Chr(65 + AIndex) & "/" & Chr(49 + AIndex) & " here..."
                    Next
                    For AIndex As Integer = 5 To 9
                        pAlternativeAnswers(AIndex) = ""
                    Next
                End If
            End If
            Return True
        Catch
            Return False
        End Try
    End Function

    'Private fixed variables. Many of the pre-set initialised.
    Public Sub New()
        'Initialises variables used in forms and procedures.
        Try
            'Initial assignment of property value vectors (10 potential answers).
            pAlternativeAnswers = New String(9) {}
            ' Every method indexes answers and colors from 0 to 9 and relies on these arrays
            ' having exactly 10 entries.
            pColors = New Color(9) {}
            pQuestion = ""
            pNumberOfAnswers = 0
            For AIndex As Integer = 0 To 9
                pAlternativeAnswers(AIndex) = ""
                pColors(AIndex) = Color.Blue 'Set initial assignment for colors...
            Next
            pCorrectIndex = 0 'assign default value if empty...
            pWeight = 1.0 'Default value added to weight...
            pHasCorrectAnswer = False 'assign default value = no correct answer
            pHideAnswer = False 'assign default value = show correct answer...
            pShowWeighted = False 'show weighted average
            pUsedForGroupAssignment = False 'Property is used to assess if this question opinion is to be used for segregation of participants in votes...
            pAutoGenerateChart = True 'Default value...
            pChartType = 0 'Bar-chart
            pPlotAbsoluteValues = True
            pPlotByGroup = False
            pPlotByGroupRef = 0
            pAllowChanges = True 'Add handling for reverse compatibility...
            pStartDelay = 0
            ' The constructor starts at -99, while ParseQuestionSlide and the fallback in
            ' AssessTag set 0. The value -99 therefore remains only when none of them has assigned
            ' this field.
            pVoteDuration = -99 'SPECIAL VALUE INDICATING EARLY RELEASE VERSION 1.1.1572.2 or before 30 MAY 2007
            pAdvanceSlide = False 'FALSE avoid chance of accidentially slide advancement (TRUE used previously for tests...)
            pUseTimeControlledWeights = False
            pStartWeight = 5
            pEndWeight = 0
            pWeightStep = -1
            pTimeStep = 10
            pTildeUpdated = False
        Catch
            'If something goes wrong...
        End Try
    End Sub

End Class
