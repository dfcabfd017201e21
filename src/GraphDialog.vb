''' <summary>
''' Draws the tallied keypad answers for one question, or for one question broken down by the
''' answers to a second, as a Super2d3dGraph chart on a Windows form that can sit over a PowerPoint
''' slide show. A caller builds the form with the add-in and results objects and then calls
''' SetupGraph. SetupGraph fills the Question and ByQuestion fields, which the reveal handler later
''' reads to recolour the correct answer. Resize keeps the chart at a 4:3 aspect, and the menu items
''' and Ctrl shortcuts copy the chart image to the clipboard or onto a new slide. In presentation
''' mode, navigation keys record a NextAction and start CloseFormTimer; its tick steps or ends the
''' slide show and closes the form, and that close can append the chart as a slide.
''' </summary>
Public Class GraphDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Results source, also passed to the options dialog. SetupGraph reads questions, keypads and
    ''' weights from it, and closing in presentation mode clears its IsDisplayingGraph flag.
    ''' </summary>
    Private VotingResults As VotingResults
    ''' <summary>
    ''' Gives access to the running PowerPoint application, used to place the form over the slide
    ''' show, to navigate the show and to append slides.
    ''' </summary>
    Private Addin As AddinModule
    ''' <summary>
    ''' Question charted by the last SetupGraph call, kept so the reveal handler can find its
    ''' correct answer after setup.
    ''' </summary>
    Private Question As VotingResults.QuestionType
    ''' <summary>
    ''' Optional breakdown question, set to Nothing when SetupGraph gets a negative ByQuestionID.
    ''' SetupGraph tests its NA for Nothing to choose the single-question layout.
    ''' </summary>
    Private ByQuestion As VotingResults.QuestionType
    ''' <summary>
    ''' True when the form is shown during a slide show. It enables the navigation keys and the
    ''' slide append on close.
    ''' </summary>
    Private PresentationMode As Boolean
    ''' <summary>
    ''' Slide-show step chosen by ProcessCmdKey and carried out by CloseFormTimer_Tick: 1 is next, 2
    ''' is previous, 3 is end.
    ''' </summary>
    Private NextAction As Integer

    ''' <summary>
    ''' Builds a count table, scales the axis, then hands series, labels and colours to
    ''' Super2d3dGraph. It returns False when Question.NR is not positive, when a breakdown question
    ''' is given but its NR is not positive, or when any step throws, and True once the chart is
    ''' configured. Results has Question.MaxKey + 1 rows: rows 0 to MaxKey - 1 hold answer keys 1 to
    ''' MaxKey, and in breakdown mode the extra last row holds each column's total.
    ''' </summary>
    Public Function SetupGraph(ByVal QuestionID As Integer, ByVal ByQuestionID As Integer, ByVal ChartType As Integer, ByVal Percent As Boolean, ByVal HideAnswer As Boolean, ByVal Weighted As Boolean) As Boolean

        '//Setup the graph according to the specifications

        Dim i As Integer
        Dim j As Integer
        Dim MaxValue As Integer
        Dim Results(0, 0) As Integer
        Dim Titles() As String
        ' Nothing for a Single is 0, so the highest share starts at zero.
        Dim MaxPercent As Single = Nothing
        ' Each of these arrays is declared with one slot, so the single-question path can use
        ' index 0 without a ReDim; the breakdown path resizes them to one slot per breakdown key.
        Dim SerieValues(0) As ArrayList
        Dim ItemColors(0) As ArrayList
        Dim TotalVoters As Integer = 0
        Dim SerieNumber As Integer = 0
        Dim SerieCaptions(0) As ArrayList
        Dim SerieCaptionsPercent(0) As ArrayList
        Dim SerieLegend() As String
        Dim SerieColors() As Color
        Dim LineLength As Integer

        Try
            Question = VotingResults.KeypadQuestion(QuestionID)
            If ByQuestionID >= 0 Then
                ByQuestion = VotingResults.KeypadQuestion(ByQuestionID)
            Else
                ByQuestion = Nothing
            End If

            If Question.NR > 0 Then
                ' Reveal is enabled only when a correct answer exists and is being hidden. The
                ' Ctrl+R shortcut calls the handler without checking this flag.
                If HideAnswer = True And Question.HasCorrectAnswer = True Then
                    Me.RevealCorrectAnswerToolStripMenuItem.Enabled = True
                Else
                    Me.RevealCorrectAnswerToolStripMenuItem.Enabled = False
                End If
                If IsNothing(ByQuestion.NA) Then
                    ' Single question: one column of counts per answer key, read from NA or, when
                    ' weighted, from WeightedNA, both indexed from 1. The extra row stays 0 in
                    ' this mode.
                    ReDim Results(Question.MaxKey, 0)
                    For i = 0 To Question.MaxKey - 1 '//Code changed to avoid NA and N=0
                        If Weighted = True Then
                            Results(i, 0) = Question.WeightedNA(i + 1)
                            TotalVoters = TotalVoters + Question.WeightedNA(i + 1)
                        Else
                            Results(i, 0) = Question.NA(i + 1)
                            TotalVoters = TotalVoters + Question.NA(i + 1)
                        End If
                    Next
                    ' Tracks the largest count and the largest share of the total for axis
                    ' scaling. For example, counts 3, 5 and 2 give MaxValue 5 and MaxPercent 0.5;
                    ' with no voters the share stays 0.
                    For i = 0 To Question.MaxKey - 1 '//Code changed to avoid NA and N=0
                        If Results(i, 0) > MaxValue Then MaxValue = Results(i, 0)
                        If TotalVoters > 0 Then
                            If Results(i, 0) / TotalVoters > MaxPercent Then MaxPercent = Results(i, 0) / TotalVoters
                        End If
                    Next
                ElseIf ByQuestion.NR > 0 Then
                    ' Breakdown: rows are Question keys, columns are ByQuestion keys, and row
                    ' MaxKey collects each column's total so percentages are taken within each
                    ' breakdown answer.
                    ReDim Results(Question.MaxKey, ByQuestion.MaxKey - 1)
                    For i = 0 To Question.MaxKey
                        For j = 0 To ByQuestion.MaxKey - 1
                            Results(i, j) = 0
                        Next
                    Next
                    Dim Key As Integer
                    Dim ByKey As Integer
                    ' Each active keypad's AnswerPointer indexes both questions'
                    ' IndividualAnswers, pairing the two answers from the same keypad. The keypad
                    ' counts only if both answers lie within their question's MinKey to MaxKey
                    ' range, and it adds its Weight instead of 1 when weighted.
                    For i = 0 To VotingResults.ActiveKeypads - 1
                        Key = Question.IndividualAnswers(VotingResults.Keypad(i).AnswerPointer)
                        ByKey = ByQuestion.IndividualAnswers(VotingResults.Keypad(i).AnswerPointer)
                        If Key >= Question.MinKey And Key <= Question.MaxKey Then
                            If ByKey >= ByQuestion.MinKey And ByKey <= ByQuestion.MaxKey Then
                                If Weighted = True Then
                                    Results(Key - 1, ByKey - 1) = Results(Key - 1, ByKey - 1) + VotingResults.Keypad(i).Weight
                                    TotalVoters = TotalVoters + VotingResults.Keypad(i).Weight
                                    Results(Question.MaxKey, ByKey - 1) = Results(Question.MaxKey, ByKey - 1) + VotingResults.Keypad(i).Weight
                                Else
                                    Results(Key - 1, ByKey - 1) = Results(Key - 1, ByKey - 1) + 1
                                    TotalVoters = TotalVoters + 1
                                    Results(Question.MaxKey, ByKey - 1) = Results(Question.MaxKey, ByKey - 1) + 1
                                End If
                            End If
                        End If
                    Next
                    ' Shares here are within a column, so MaxPercent is the largest fraction of
                    ' any one breakdown group; for example, 6 out of a column total of 8 gives
                    ' 0.75.
                    For i = 0 To Question.MaxKey - 1
                        For j = 0 To ByQuestion.MaxKey - 1
                            If Results(i, j) > MaxValue Then MaxValue = Results(i, j)
                            If Results(Question.MaxKey, j) > 0 Then
                                If Results(i, j) / Results(Question.MaxKey, j) > MaxPercent Then MaxPercent = Results(i, j) / Results(Question.MaxKey, j)
                            End If
                        Next
                    Next
                Else
                    ' A breakdown question whose NR is not positive yields no chart.
                    Return False
                End If

                ' One series per breakdown key; in single mode the one-slot arrays declared above
                ' are used instead.
                If Not IsNothing(ByQuestion.NA) Then
                    ReDim SerieValues(ByQuestion.MaxKey - 1)
                    ReDim SerieCaptions(ByQuestion.MaxKey - 1)
                    ReDim ItemColors(ByQuestion.MaxKey - 1)
                    ReDim SerieCaptionsPercent(ByQuestion.MaxKey - 1)
                End If
                ' One item label per Question key.
                ReDim Titles(Question.MaxKey - 1)

                ' Auto refresh stays off while the properties change and is switched back on at
                ' the end of a successful setup.
                Super2d3dGraph.AutoRefresh = False
                Super2d3dGraph.XAxisLabelsRotated90 = False
                Super2d3dGraph.XAxisHeight = 100
                ' ChartType values 0 to 4 choose the style. Any other value leaves the style the
                ' graph already had, and the later pie checks then see that style.
                Select Case ChartType
                    Case 0
                        Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Bar2D
                    Case 1
                        Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.VerticalBar2D
                        Super2d3dGraph.XAxisLabelsRotated90 = True
                    Case 2
                        Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie2D
                    Case 3
                        Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.MultiCylinder3D
                        ' Cylinder thickness follows the width per answer. For example, width 784
                        ' with 4 answers gives Round(0.9 * 784 / 4) - 30 = 176 - 30 = 146.
                        Super2d3dGraph.Thickness = CInt(Math.Round(0.9 * Super2d3dGraph.Width / (Question.MaxKey - Question.MinKey + 1), 0) - 30) ' Set thickness smaller size then columns width (90%)
                    Case 4
                        Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie3D
                End Select
                Super2d3dGraph.ShowXAxis = False
                Super2d3dGraph.ShowYAxis = False
                Super2d3dGraph.ShowZAxis = False
                Super2d3dGraph.ShowValues = True
                Super2d3dGraph.ShowLegend = False
                Super2d3dGraph.ShowItemsLegend = False
                Super2d3dGraph.ShowDataTable = False
                Super2d3dGraph.ShowLegendInDataTable = False
                If Weighted = True Then
                    Super2d3dGraph.Title = vbCrLf & Question.Question & vbCrLf & "(Weighted result)"
                Else
                    Super2d3dGraph.Title = vbCrLf & Question.Question
                End If
                ' Characters per label line shrink as the number of answers grows: 4 answers give
                ' Round(100 / 4) = 25, which is passed to WrapText for every item title.
                LineLength = Math.Round(100 / (Question.MaxKey - Question.MinKey + 1), 0)

                ' Axes and a manual scale starting at 0 apply only to non-pie styles.
                If Not (Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie2D Or Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie3D) Then
                    Super2d3dGraph.YAxisScaleMode = Super2d3dGraphLibrary.SCALEMODE.ManualScale
                    Super2d3dGraph.YAxisScaleMinimum = 0
                    Super2d3dGraph.ShowXAxis = True
                    Super2d3dGraph.ShowYAxis = True
                    If Percent = True Then
                        Super2d3dGraph.YAxisNumericFormat = "0%"
                        Super2d3dGraph.ValuesFormat = "0%"
                        ' Below 70%, the axis top is the peak share plus 5 points, rounded to a
                        ' tenth, with one divider per tenth; a peak of 0.42 gives Round(0.47, 1) =
                        ' 0.5 and 5 dividers. From 70% up, the axis runs to 100%.
                        If MaxPercent < 0.7 Then
                            Super2d3dGraph.YAxisScaleMaximum = Math.Round(MaxPercent + 0.05, 1)
                            Super2d3dGraph.YAxisDividersCount = CInt(10 * Super2d3dGraph.YAxisScaleMaximum)
                        Else
                            Super2d3dGraph.YAxisScaleMaximum = 1
                            Super2d3dGraph.YAxisDividersCount = 10
                        End If
                    Else
                        Super2d3dGraph.YAxisNumericFormat = "0"
                        Super2d3dGraph.ValuesFormat = "0"
                        ' Counts use fixed tops of 5 or 10, then steps of 10 up to 150 and steps
                        ' of 50 above. MaxValue 37 gives 10 * Round(4.2) = 40 with 4 dividers, and
                        ' 230 gives 50 * Round(5.1) = 250 with 5. Math.Round rounds halves to
                        ' even, so 40 gives Round(4.5) = 4 and a top of exactly 40.
                        If MaxValue <= 5 Then
                            Super2d3dGraph.YAxisScaleMaximum = 5
                            Super2d3dGraph.YAxisDividersCount = 5
                        ElseIf MaxValue <= 10 Then
                            Super2d3dGraph.YAxisScaleMaximum = 10
                            Super2d3dGraph.YAxisDividersCount = 10
                        ElseIf MaxValue <= 150 Then
                            Super2d3dGraph.YAxisScaleMaximum = CInt(10 * Math.Round(MaxValue / 10 + 0.5, 0))
                            Super2d3dGraph.YAxisDividersCount = CInt(Super2d3dGraph.YAxisScaleMaximum / 10)
                        Else
                            Super2d3dGraph.YAxisScaleMaximum = CInt(50 * Math.Round(MaxValue / 50 + 0.5, 0))
                            Super2d3dGraph.YAxisDividersCount = CInt(Super2d3dGraph.YAxisScaleMaximum / 50)
                        End If
                    End If
                End If

                ' Single mode fills one series with one value per answer key; the table row is key
                ' - 1, while the title slot is key - MinKey.
                If IsNothing(ByQuestion.NA) Then
                    j = 1 ' Use only first column
                    SerieValues(SerieNumber) = New ArrayList
                    SerieCaptions(SerieNumber) = New ArrayList
                    SerieCaptionsPercent(SerieNumber) = New ArrayList
                    ItemColors(SerieNumber) = New ArrayList
                    For i = Question.MinKey To Question.MaxKey
                        ' Percent mode stores fractions of all voters; with no voters each item
                        ' gets 0 rather than a division by zero.
                        If Percent = True Then
                            If TotalVoters > 0 Then
                                SerieValues(SerieNumber).Add(Results(i - 1, j - 1) / TotalVoters)
                                SerieCaptions(SerieNumber).Add(0)
                                SerieCaptionsPercent(SerieNumber).Add(String.Format("{0:0%}", Results(i - 1, j - 1) / TotalVoters))
                                Titles(i - Question.MinKey) = WrapText(Question.AlternativeAnswers(i), LineLength)
                            Else
                                SerieValues(SerieNumber).Add(0)
                                SerieCaptions(SerieNumber).Add(0)
                                SerieCaptionsPercent(SerieNumber).Add("N/A")
                                Titles(i - Question.MinKey) = WrapText(Question.AlternativeAnswers(i), LineLength)
                            End If
                        Else
                            SerieValues(SerieNumber).Add(Results(i - 1, j - 1))
                            SerieCaptions(SerieNumber).Add(0)
                            SerieCaptionsPercent(SerieNumber).Add(String.Format("{0:0}", Results(i - 1, j - 1)))
                            Titles(i - Question.MinKey) = WrapText(Question.AlternativeAnswers(i), LineLength)
                        End If
                        ' While the answer is hidden every bar is red, so no colour gives the
                        ' correct answer away. Otherwise each bar takes its answer's own colour,
                        ' converted through an OLE RGB value.
                        If HideAnswer = True Then
                            ItemColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(255, 0, 0)))
                        Else
                            ItemColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(Question.Color(i).R, Question.Color(i).G, Question.Color(i).B)))
                        End If
                    Next
                    Super2d3dGraph.Series = SerieValues
                    Super2d3dGraph.ItemsLegend = Titles
                    ' Pie styles colour their slices through SeriesColor further down, so item
                    ' colours are set only for the other styles.
                    If Not (Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie2D Or Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie3D) Then
                        Super2d3dGraph.ItemColors = ItemColors
                    End If
                Else
                    ' Breakdown mode builds one series per ByQuestion key, each holding a value
                    ' for every Question key.
                    For j = ByQuestion.MinKey To ByQuestion.MaxKey
                        SerieValues(SerieNumber) = New ArrayList
                        SerieCaptions(SerieNumber) = New ArrayList
                        SerieCaptionsPercent(SerieNumber) = New ArrayList
                        ItemColors(SerieNumber) = New ArrayList
                        For i = Question.MinKey To Question.MaxKey
                            If Percent = True Then
                                ' Percentages divide by the column total in row MaxKey, so each
                                ' series adds up to 100%; an empty column gives 0 for each item.
                                If Question.MaxKey > 0 Then
                                    If Results(Question.MaxKey, j - 1) > 0 Then
                                        SerieValues(SerieNumber).Add(Results(i - 1, j - 1) / Results(Question.MaxKey, j - 1))
                                        SerieCaptions(SerieNumber).Add(0)
                                        SerieCaptionsPercent(SerieNumber).Add(String.Format("{0:0%}", Results(i - 1, j - 1) / Results(Question.MaxKey, j - 1)))
                                        Titles(i - Question.MinKey) = WrapText(Question.AlternativeAnswers(i), LineLength)
                                    Else
                                        SerieValues(SerieNumber).Add(0)
                                        SerieCaptions(SerieNumber).Add(0)
                                        SerieCaptionsPercent(SerieNumber).Add("N/A")
                                        Titles(i - Question.MinKey) = WrapText(Question.AlternativeAnswers(i), LineLength)
                                    End If
                                Else
                                    SerieValues(SerieNumber).Add(0)
                                    SerieCaptions(SerieNumber).Add(0)
                                    SerieCaptionsPercent(SerieNumber).Add("N/A")
                                    Titles(i - Question.MinKey) = WrapText(Question.AlternativeAnswers(i), LineLength)
                                End If
                            Else
                                SerieValues(SerieNumber).Add(Results(i - 1, j - 1))
                                SerieCaptions(SerieNumber).Add(0)
                                SerieCaptionsPercent(SerieNumber).Add(String.Format("{0:0}", Results(i - 1, j - 1)))
                                Titles(i - Question.MinKey) = WrapText(Question.AlternativeAnswers(i), LineLength)
                            End If
                            ' Bars take their breakdown group's colour. When a correct answer
                            ' exists and is not hidden, that answer's bar in every group switches
                            ' to the question's own colour for it.
                            If Question.HasCorrectAnswer Then
                                If HideAnswer = True Then
                                    ItemColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(ByQuestion.Color(j).R, ByQuestion.Color(j).G, ByQuestion.Color(j).B)))
                                Else
                                    If Question.CorrectAnswer = i Then
                                        ItemColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(Question.Color(i).R, Question.Color(i).G, Question.Color(i).B)))
                                    Else
                                        ItemColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(ByQuestion.Color(j).R, ByQuestion.Color(j).G, ByQuestion.Color(j).B)))
                                    End If
                                End If
                            Else
                                ItemColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(ByQuestion.Color(j).R, ByQuestion.Color(j).G, ByQuestion.Color(j).B)))
                            End If
                        Next
                        ' SerieNumber advances after every series except the last, so it never
                        ' passes the last slot of the arrays.
                        If j < ByQuestion.MaxKey Then
                            SerieNumber = SerieNumber + 1
                        End If
                    Next
                    Super2d3dGraph.Series = SerieValues
                    ' The series legend lists each breakdown answer with its colour; the loop
                    ' writes keys 1 to MaxKey into slots 0 to MaxKey - 1.
                    ReDim SerieLegend(ByQuestion.MaxKey - ByQuestion.MinKey)
                    ReDim SerieColors(ByQuestion.MaxKey - ByQuestion.MinKey)
                    For i = 1 To ByQuestion.MaxKey
                        SerieLegend(i - 1) = ByQuestion.AlternativeAnswers(i)
                        SerieColors(i - 1) = System.Drawing.ColorTranslator.FromOle(RGB(ByQuestion.Color(i).R, ByQuestion.Color(i).G, ByQuestion.Color(i).B))
                    Next
                    Super2d3dGraph.ItemsLegend = Titles
                    Super2d3dGraph.SeriesLegend = SerieLegend
                    Super2d3dGraph.SeriesColor = SerieColors
                    Super2d3dGraph.ItemColors = ItemColors
                    Super2d3dGraph.ShowLegend = True
                End If

                ' Pies take per-slice colours from SeriesColor: all red while a correct answer is
                ' hidden, the question's answer colours otherwise. These replace any breakdown
                ' colours set above, and the reveal handler later turns one slot lime.
                If Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie2D Or Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie3D Then
                    ReDim SerieColors(Question.MaxKey - 1)
                    If Percent = True Then
                        Super2d3dGraph.ValuesFormat = "0%"
                    Else
                        Super2d3dGraph.ValuesFormat = "0"
                    End If
                    If Question.HasCorrectAnswer And HideAnswer = True Then
                        For i = 1 To Question.MaxKey
                            SerieColors(i - 1) = Color.Red
                        Next
                    Else
                        For i = 1 To Question.MaxKey
                            SerieColors(i - 1) = System.Drawing.ColorTranslator.FromOle(RGB(Question.Color(i).R, Question.Color(i).G, Question.Color(i).B))
                        Next
                    End If
                    Super2d3dGraph.SeriesColor = SerieColors
                    Super2d3dGraph.ShowItemsLegend = True
                End If

                Super2d3dGraph.AutoRefresh = True
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' Any exception during setup ends the call with False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on every close, including the one from CloseFormTimer_Tick. It stops the timer first so
    ''' no further tick fires. In presentation mode it clears VotingResults.IsDisplayingGraph and
    ''' puts the chart image on the clipboard. When the AppendSlides setting is on and a
    ''' presentation is open, it also pastes the image onto a new blank slide at the end, stretched
    ''' to the slide master's size; errors are ignored.
    ''' </summary>
    Private Sub GraphDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '//Quit timer
        CloseFormTimer.Enabled = False

        Try
            If PresentationMode = True Then
                VotingResults.IsDisplayingGraph = False
                Clipboard.SetImage(Super2d3dGraph.Image)
                If My.Settings.AppendSlides AndAlso Addin.PowerPointApp.Presentations.Count > 0 Then
                    ' The new slide index is one past the last, so the chart goes at the end. The
                    ' code takes shape 1 on that blank slide as the pasted picture and moves it to
                    ' the top-left corner.
                    Dim i As Integer = Addin.PowerPointApp.ActivePresentation.Slides.Count + 1
                    Addin.PowerPointApp.ActivePresentation.Slides.Add(i, PowerPoint.PpSlideLayout.ppLayoutBlank)
                    Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Paste()
                    Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Item(1).Top = 0
                    Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Item(1).Left = 0
                    Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Item(1).Height = Addin.PowerPointApp.ActivePresentation.SlideMaster.Height
                    Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Item(1).Width = Addin.PowerPointApp.ActivePresentation.SlideMaster.Width
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' In presentation mode, maps navigation keys to NextAction and starts CloseFormTimer, whose
    ''' tick does the slide-show step and closes the form. keyData carries modifier flags, so only
    ''' unmodified keys match. Returning False lets every key continue through normal handling,
    ''' including the Ctrl shortcuts in KeyDown.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Try
            If PresentationMode = True Then
                If keyData = Keys.Enter Or keyData = Keys.Space Or keyData = Keys.PageDown Or keyData = Keys.Right Or keyData = Keys.Down Or keyData = Keys.N Then
                    NextAction = 1
                    CloseFormTimer.Enabled = True
                End If
                If keyData = Keys.P Or keyData = Keys.Back Or keyData = Keys.Left Or keyData = Keys.Up Or keyData = Keys.PageUp Then
                    NextAction = 2
                    CloseFormTimer.Enabled = True
                End If
                If keyData = Keys.Escape Or keyData = Keys.OemMinus Or keyData = Keys.Subtract Then
                    NextAction = 3
                    CloseFormTimer.Enabled = True
                End If
            End If
        Catch ex As Exception
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Ctrl+R reveals the correct answer and Ctrl+C copies the chart, by calling the same handlers
    ''' as the menu items.
    ''' </summary>
    Private Sub GraphDialog_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Try
            If e.Control = True And e.KeyCode = Keys.R Then
                RevealCorrectAnswerToolStripMenuItem_Click(sender, e)
            End If
            If e.Control = True And e.KeyCode = Keys.C Then
                CopyToClipboardToolStripMenuItem_Click(sender, e)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the chart at 4:3 inside the form and centred horizontally. It reserves 8 pixels of
    ''' width and 58 of height and trims the larger dimension to match the other; an 800 by 600 form
    ''' gets a fixed 784 by 537 chart. For example, a 1000 by 658 form gives w 992 and h 600, and
    ''' since 992 &gt; 600 / 0.75 = 800 the chart is 800 by 600 at Left (1000 - 800 - 8) / 2 = 96.
    ''' </summary>
    Private Sub GraphDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Dim tmpWidth As Integer
        Dim tmpHeight As Integer
        Dim Left As Integer

        Try
            ' Clamped to 1 so a very small form never yields a zero or negative chart size.
            Dim w As Integer = Math.Max(Me.Width - 8, 1)
            Dim h As Integer = Math.Max(Me.Height - 58, 1)
            If Me.Height = 600 And Me.Width = 800 Then
                tmpWidth = 784
                tmpHeight = 537
            ElseIf w > h / 0.75 Then
                tmpWidth = h / 0.75
                tmpHeight = h
            Else
                tmpWidth = w
                tmpHeight = 0.75 * w
            End If
            Left = (Me.Width - tmpWidth - 8) / 2

            ' Refresh is paused while the three properties change, and each one is written only
            ' when its value differs.
            Super2d3dGraph.AutoRefresh = False

            If Super2d3dGraph.Left <> Left Then
                Super2d3dGraph.Left = Left
            End If
            If Super2d3dGraph.Width <> tmpWidth Then
                Super2d3dGraph.Width = tmpWidth
            End If
            If Super2d3dGraph.Height <> tmpHeight Then
                Super2d3dGraph.Height = tmpHeight
            End If

            Super2d3dGraph.AutoRefresh = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds the designer controls first, because everything after this touches them. When
    ''' PowerPoint has a slide-show window open, the form moves to that window's top-left corner,
    ''' drops its border and maximises; otherwise it is an ordinary sizable window. Errors here are
    ''' ignored.
    ''' </summary>
    Public Sub New(ByRef iAddin As AddinModule, ByRef iVoting As VotingResults, ByVal iPresentationMode As Boolean)

        '//Continue building the form (this is a partial class split accross several files (.vb/.designer.vb), so be careful!
        MyBase.New()

        Me.InitializeComponent()
        Try
            Addin = iAddin
            VotingResults = iVoting
            PresentationMode = iPresentationMode
            If Addin.PowerPointApp.SlideShowWindows.Count > 0 Then
                Me.Top = Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Top
                Me.Left = Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Left
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Recolours the correct answer lime: for pies, its one slice in SeriesColor; otherwise, that
    ''' answer's item in every series of ItemColors. CorrectAnswer is used as a 1-based key, and the
    ''' colours are changed in place between turning AutoRefresh off and on, so SetupGraph must have
    ''' run first.
    ''' </summary>
    Private Sub RevealCorrectAnswerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RevealCorrectAnswerToolStripMenuItem.Click

        Dim i As Integer

        Try
            If Question.HasCorrectAnswer Then

                Super2d3dGraph.AutoRefresh = False

                If Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie2D Or Super2d3dGraph.Style = Super2d3dGraphLibrary.STYLE2D3D.Pie3D Then
                    Super2d3dGraph.SeriesColor(Question.CorrectAnswer - 1) = Color.Lime
                Else
                    For i = 0 To Super2d3dGraph.ItemColors.Length - 1
                        Super2d3dGraph.ItemColors(i)(Question.CorrectAnswer - 1) = Color.Lime
                    Next
                End If

                Super2d3dGraph.AutoRefresh = True
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CloseGraphToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseGraphToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copy failures, such as a clipboard held by another program, are ignored.
    ''' </summary>
    Private Sub CopyToClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToClipboardToolStripMenuItem.Click
        Try
            Clipboard.SetImage(Super2d3dGraph.Image)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens the options dialog modally on top, passing the results and this form. The dialog is
    ''' disposed explicitly because a form shown with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub GraphOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphOptionsToolStripMenuItem.Click
        Try
            Dim GraphOptions As New GraphOptionsDialog(VotingResults, Me)
            GraphOptions.TopMost = True
            GraphOptions.ShowDialog()
            GraphOptions.Dispose()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The same slide append as on closing, but on demand and without checking AppendSlides or
    ''' presentation mode; the chart also stays on the clipboard.
    ''' </summary>
    Private Sub CopyGraphToPresentationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyGraphToPresentationToolStripMenuItem.Click
        Try
            Clipboard.SetImage(Super2d3dGraph.Image)
            If Addin.PowerPointApp.Presentations.Count > 0 Then
                Dim i As Integer = Addin.PowerPointApp.ActivePresentation.Slides.Count + 1
                Addin.PowerPointApp.ActivePresentation.Slides.Add(i, PowerPoint.PpSlideLayout.ppLayoutBlank)
                Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Paste()
                Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Item(1).Top = 0
                Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Item(1).Left = 0
                Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Item(1).Height = Addin.PowerPointApp.ActivePresentation.SlideMaster.Height
                Addin.PowerPointApp.ActivePresentation.Slides.Item(i).Shapes.Item(1).Width = Addin.PowerPointApp.ActivePresentation.SlideMaster.Width
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The timer is disabled on entry, so the step runs once per key press. NextAction 1 activates
    ''' the slide-show window and advances it, 2 only activates it, and 3 activates it and exits the
    ''' show; any other value does nothing. Close runs outside the Try, so the form closes even if
    ''' the step fails.
    ''' </summary>
    Private Sub CloseFormTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseFormTimer.Tick

        CloseFormTimer.Enabled = False
        Try
            Select Case NextAction
                Case 1 '//Next slide
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Activate()
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.View.Next()
                Case 2 '//Previous slide
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Activate()
                Case 3 '//End Presentation
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Activate()
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.View.Exit()
            End Select
        Catch
        End Try

        Me.Close()

    End Sub

    ''' <summary>
    ''' Breaks a label into lines of about LineLength characters, joined by CRLF, with the trailing
    ''' CRLF removed. A single over-long word is cut into fixed chunks; otherwise words are packed
    ''' greedily, and any word longer than a line is split across lines.
    ''' </summary>
    Public Function WrapText(ByVal Text As String, ByVal LineLength As Integer) As String

        '//Splits the text with spaces to make it fit horizontaly within the graph
        Dim splits As New List(Of String)
        Dim i As Integer
        Dim j As Integer
        Dim l As Integer
        Dim Items() As String
        Dim w As String
        Dim t As Integer
        Dim s As String
        Dim WrapTextTitles As String

        WrapTextTitles = ""
        ' Because the text is split on single spaces after trimming, a run of spaces produces
        ' empty items, and each still costs a space.
        Text = Trim(Text)

        Items = Text.Split(New Char() {" "c})
        ' One long word is padded to whole chunks and cut. For example, a 14-character word with
        ' LineLength 5 gives l = 3 and padding to 15, so the chunks are 5, 5, and 4 letters plus a
        ' space.
        If Items.Length = 1 And Items(0).Length > LineLength Then
            l = Int(Text.Length / LineLength) + 1
            Text = Text.PadRight(l * LineLength)
            For i = 0 To l - 1
                j = i * LineLength
                splits.Add(Text.Substring(j, LineLength))
            Next
        Else
            Dim sb As New Text.StringBuilder
            For Each w In Items
                ' A word joins the current line only if the line plus the word stays strictly
                ' under LineLength. Every word is followed by a space, which is kept at line ends.
                If sb.Length + w.Length < LineLength Then
                    sb.Append(w & " ")
                Else
                    ' A word longer than a line fills what is left of the current line, then
                    ' continues in LineLength chunks, with the last piece starting the next line.
                    ' For example, with LineLength 10 and "a verylongwordhere", "a " leaves 8
                    ' characters, so "a verylong" is emitted and "wordhere " starts a new line.
                    If w.Length > LineLength Then
                        s = w.Substring(0, Math.Max(LineLength - sb.Length, 0))
                        sb.Append(s)
                        splits.Add(sb.ToString())
                        sb = New Text.StringBuilder
                        w = w.Substring(s.Length, (w.Length - s.Length))
                        ' t counts the remaining pieces. The last piece is not emitted here but
                        ' starts the next line, so following words can join it.
                        t = Int(w.Length / LineLength) + 1
                        For i = 1 To t
                            If i = t Then
                                sb.Append(w & " ")
                            Else
                                s = w.Substring(0, LineLength)
                                sb.Append(s)
                                splits.Add(sb.ToString())
                                sb = New Text.StringBuilder
                                w = w.Substring(s.Length, (w.Length - s.Length))
                            End If
                        Next
                    Else
                        ' A normal word that does not fit closes the current line and opens the
                        ' next.
                        splits.Add(sb.ToString())
                        sb = New Text.StringBuilder(w & " ")
                    End If
                End If
            Next

            ' Emits the line still being built.
            If sb.Length > 0 Then
                splits.Add(sb.ToString())
            End If
        End If

        For i = 0 To splits.Count - 1
            WrapTextTitles = WrapTextTitles & splits(i) & vbCrLf
        Next
        ' Drops the final CRLF added by the join loop.
        Return WrapTextTitles.Substring(0, WrapTextTitles.Length - 2)

    End Function

    Private Sub GraphDialog_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

    End Sub

End Class
