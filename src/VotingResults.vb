Imports System.Resources
Imports Microsoft.Office.Interop
Imports System.Text
Imports System.Security.Permissions
Imports System.IO.Ports
Imports System.Management
Imports System.Math

''' <summary>
''' One form instance owns every session array. MaxKeypads and MaxQuestions are read from
''' My.Settings when New sizes the arrays and again whenever ClearAll, ClearVote or
''' UpdatePresentationName loop over them, so a larger setting later would index past the arrays and
''' end in those methods' Catch blocks.
''' </summary>
Public Class VotingResults

    ''' <summary>
    ''' One entry per keypad seen in the session. The Keypad array keeps these entries sorted by
    ''' KeypadID, so an entry moves down one place whenever a keypad with a lower ID is inserted.
    ''' AnswerPointer does not move with it: it names the keypad's fixed column in every question's
    ''' Individual arrays.
    ''' </summary>
    Structure KeypadType
        ''' <summary>
        ''' Set to -99 by ClearAll for entries that no keypad uses yet.
        ''' </summary>
        Dim KeypadID As Long
        Dim Name As String
        ''' <summary>
        ''' TotalTime and TotalScore are sums over all questions. Insert and ClearVote add and
        ''' subtract a question's IndividualTime and IndividualScore so that the totals keep
        ''' matching those per-question values.
        ''' </summary>
        Dim TotalTime As Single
        Dim TotalScore As Single
        ''' <summary>
        ''' Assigned once, at the keypad's first vote, as the number of keypads active at that
        ''' moment. Slots 0..ActiveKeypads-1 are therefore all in use, each by exactly one keypad.
        ''' </summary>
        Dim AnswerPointer As Integer
        ''' <summary>
        ''' Starts at 1 for every keypad. It is added to WeightedNA for each answer and used by
        ''' Graph when a question's ShowWeighted is on.
        ''' </summary>
        Dim Weight As Integer
    End Structure

    ''' <summary>
    ''' Per-group result built by SortWinners from the group-assignment question. A group is
    ''' identified by the answer key that assigns keypads to it, so rank and group indexes start at
    ''' 1.
    ''' </summary>
    Public Structure GroupType
        Dim Name As String
        ''' <summary>
        ''' AverageTime and BestIndividualTime start at 999999 for groups with no members or no best
        ''' answer yet, so any measured time compares smaller.
        ''' </summary>
        Dim AverageTime As Single
        Dim AverageScore As Single
        Dim BestIndividualTime As Single
        Dim BestIndividualScore As Single
        ''' <summary>
        ''' Number of keypads whose answer to the group-assignment question picked this group.
        ''' </summary>
        Dim N As Integer
    End Structure

    ''' <summary>
    ''' One question slot. Arrays indexed by key (NA, WeightedNA, AlternativeAnswers, Color) are
    ''' sized 0..11 in New and used from MinKey to MaxKey. Arrays indexed by AnswerPointer
    ''' (IndividualAnswers, IndividualTime, IndividualScore) are sized to MaxKeypads.
    ''' </summary>
    Public Structure QuestionType
        Dim PresentationName As String
        ''' <summary>
        ''' PresentationName and SlideID together identify a slide's question. InitVote,
        ''' FinalizeVote, TildeCode2Value, Graph and RiskGraph look questions up by this pair.
        ''' </summary>
        Dim SlideID As Integer
        Dim Question As String
        Dim AlternativeAnswers() As String
        Dim Color() As System.Drawing.Color
        ''' <summary>
        ''' Insert drops keys outside MinKey..MaxKey with no effect on any counter.
        ''' </summary>
        Dim MinKey As Integer
        Dim MaxKey As Integer
        Dim HasCorrectAnswer As Boolean
        ''' <summary>
        ''' -99 when the question has no correct answer. No in-range key can equal it, so Insert
        ''' never awards points on such a question.
        ''' </summary>
        Dim CorrectAnswer As Integer
        ''' <summary>
        ''' Points a correct answer earns when UseTimeControlledWeights is off.
        ''' </summary>
        Dim Weight As Single
        Dim AllowChanges As Boolean
        ''' <summary>
        ''' Seconds InitVote waits, through StartDelayTimer, before voting starts. 0 starts at once.
        ''' </summary>
        Dim StartDelay As Integer
        ''' <summary>
        ''' Seconds of voting for the VotingTimer countdown. 0 or less, such as the -99 default,
        ''' means no countdown, and voting runs until stopped.
        ''' </summary>
        Dim VoteDuration As Integer
        Dim AdvanceSlide As Boolean
        Dim UseTimeControlledWeights As Boolean
        ''' <summary>
        ''' Read by Score: the weight starts at StartWeight and moves by WeightStep for every
        ''' TimeStep seconds, clamped between StartWeight and EndWeight.
        ''' </summary>
        Dim StartWeight As Single
        Dim EndWeight As Single
        Dim WeightStep As Single
        Dim TimeStep As Integer
        Dim UsedForGroupAssignment As Boolean
        Dim AutoGenerateChart As Boolean
        Dim ChartType As Integer
        Dim PlotAbsoluteValues As Boolean
        Dim PlotByGroup As Boolean
        ''' <summary>
        ''' 0 selects CurrentGroupAssignment, a negative value is an offset back from this question,
        ''' and a positive value is a slide ID searched within the same presentation.
        ''' </summary>
        Dim PlotByGroupRef As Integer ' Reference to the selected group assignment question
        Dim HideAnswer As Boolean
        Dim ShowWeighted As Boolean

        ''' <summary>
        ''' Answer key for each keypad slot, -99 until that keypad answers this question.
        ''' </summary>
        Dim IndividualAnswers() As Integer
        Dim IndividualTime() As Single
        Dim IndividualScore() As Single
        ''' <summary>
        ''' Number of responding keypads. A changed answer moves one count between NA entries but
        ''' leaves NR unchanged.
        ''' </summary>
        Dim NR As Integer
        Dim NA() As Integer
        ''' <summary>
        ''' Sum of keypad Weight for each key. Insert adds 1 for a brand-new keypad's first vote
        ''' because new keypads start at weight 1.
        ''' </summary>
        Dim WeightedNA() As Integer
    End Structure

    ''' <summary>
    ''' Sorted by KeypadID over 0..ActiveKeypads-1, which lets Insert find a keypad by binary
    ''' search. Entries past ActiveKeypads are unused.
    ''' </summary>
    Public Keypad() As KeypadType
    Public KeypadQuestion() As QuestionType
    ''' <summary>
    ''' Question that Timer_Tick feeds votes into. Score reads its weight settings from this
    ''' question too.
    ''' </summary>
    Public CurrentQuestion As Integer = 0
    ''' <summary>
    ''' Question whose answers assign keypads to groups. -1 means none, which switches off group
    ''' ranking in SortWinners and makes group codes answer N/A.
    ''' </summary>
    Public CurrentGroupAssignment As Integer = -1
    Public TotalQuestions As Integer = 0
    Public ActiveKeypads As Integer = 0
    ''' <summary>
    ''' True between StartVote and StopVote. The toggle menu and VotingTimer check it before
    ''' stopping or finalizing.
    ''' </summary>
    Public IsVoting As Boolean = False
    ''' <summary>
    ''' Cleared by every Insert call, even an ignored press, and set again only by ClearAll.
    ''' </summary>
    Public IsSaved As Boolean = True
    Public IsDisplayingGraph As Boolean = False

    ''' <summary>
    ''' One HITTsystem per base station. Entries whose construction threw stay Nothing, and the
    ''' loops in StartVote, StopVote and Timer_Tick skip them.
    ''' </summary>
    Private Brinofen() As HITTsystem
    Private PPT As PPTslide
    Private Addin As AddinModule
    ''' <summary>
    ''' All keypads ranked by TotalScore descending, then TotalTime ascending. SortWinners rebuilds
    ''' it.
    ''' </summary>
    Private WinnerKeypad() As KeypadType
    ''' <summary>
    ''' Ranking for one question only, using that question's score and time. SortWinners fills it
    ''' only when the question has a correct answer.
    ''' </summary>
    Private IndividualQuestionWinnerKeypad() As KeypadType
    ''' <summary>
    ''' AnswerWinner(r) is the key with the r-th largest count, counted from 1. 0 marks an empty
    ''' rank.
    ''' </summary>
    Private AnswerWinner() As Integer
    ''' <summary>
    ''' WinnerGroup(r) is the r-th ranked group, counted from 1.
    ''' </summary>
    Private WinnerGroup() As GroupType

    Dim VotingQueue As New Queue
    ''' <summary>
    ''' Next SlideID given to a quick poll, so each poll under the shared name "Quick poll" has its
    ''' own ID.
    ''' </summary>
    Dim QuickPollIndex As Integer = 1
    Dim QuickPollMode As Boolean = False
    ''' <summary>
    ''' Set by Insert when an in-range key arrives outside master-keypad handling, and reset at the
    ''' start of each vote. FinalizeVote builds the automatic chart only when it is set.
    ''' </summary>
    Public NewDataToPlot As Boolean
    Public GraphDialog As GraphDialog
    ''' <summary>
    ''' Question last ranked by SortWinners. TildeCode2Value re-sorts when a code asks about a
    ''' different question.
    ''' </summary>
    Private SortedQuestionID As Integer = 0
    ''' <summary>
    ''' When on, presses from MasterKeypadID set the correct answer instead of voting. The ~MKON and
    ''' ~MOFF codes switch it.
    ''' </summary>
    Private MasterKeypad As Boolean = False
    Private MasterKeypadID As Long

    ''' <summary>
    ''' Records one key press. Each accepted change keeps NA and WeightedNA, NR, the keypad's
    ''' TotalScore and TotalTime, and the per-slot answer, time and score in step. Any exception,
    ''' such as a Question index outside the arrays, is swallowed and the press is lost.
    ''' </summary>
    Public Sub Insert(ByVal Id As Long, ByVal Key As Long, ByVal Time As Single, ByVal Question As Integer)
        Try
            Dim n As Integer
            Dim pos As Integer
            Dim Hi As Integer
            ' Marks the session unsaved even when the press turns out to be ignored.
            IsSaved = False
            Hi = ActiveKeypads

            ' Keys outside the question's range are ignored entirely, including presses from the
            ' master keypad.
            If Key >= KeypadQuestion(Question).MinKey And Key <= KeypadQuestion(Question).MaxKey Then
                ' A master keypad press re-marks the correct answer. Every keypad is rescored
                ' against the new key, and the press itself is not counted as a vote. Only
                ' questions with a correct answer take this path; on other questions the master
                ' keypad votes like any other keypad.
                If MasterKeypad And MasterKeypadID = Id And KeypadQuestion(Question).HasCorrectAnswer Then

                    ' Pressing the key that is already correct changes nothing.
                    If KeypadQuestion(Question).CorrectAnswer <> Key Then
                        ' Visits every active keypad. Holders of the old correct answer lose the
                        ' points it earned, and holders of the new key gain points. The old and
                        ' new keys differ, so no keypad is touched by both steps.
                        For pos = 0 To ActiveKeypads - 1
                            If KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer) = KeypadQuestion(Question).CorrectAnswer Then
                                If KeypadQuestion(Question).UseTimeControlledWeights Then
                                    Keypad(pos).TotalScore = Keypad(pos).TotalScore - Score(KeypadQuestion(Question).IndividualTime(Keypad(pos).AnswerPointer))
                                    KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = 0
                                Else
                                    Keypad(pos).TotalScore = Keypad(pos).TotalScore - KeypadQuestion(Question).Weight
                                    KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = 0
                                End If
                            End If

                            ' Holders of the new key are now scored as correct, with Weight or
                            ' with a time-based score.
                            If KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer) = Key Then
                                If KeypadQuestion(Question).UseTimeControlledWeights Then
                                    ' The score is computed from each voter's own IndividualTime,
                                    ' the same time that is subtracted on a later change.
                                    Keypad(pos).TotalScore = Keypad(pos).TotalScore + Score(KeypadQuestion(Question).IndividualTime(Keypad(pos).AnswerPointer))
                                    KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = Score(KeypadQuestion(Question).IndividualTime(Keypad(pos).AnswerPointer))
                                Else
                                    Keypad(pos).TotalScore = Keypad(pos).TotalScore + KeypadQuestion(Question).Weight
                                    KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = KeypadQuestion(Question).Weight
                                End If
                            End If
                        Next

                        ' Keys 1..10 turn red and the new correct key turns lime, so charts mark
                        ' the new answer. Example: with key 3 pressed, Color(3) becomes Lime and
                        ' the other keys 1..10 become Red.
                        For n = 1 To 10
                            KeypadQuestion(Question).Color(n) = System.Drawing.Color.Red
                        Next
                        KeypadQuestion(Question).Color(Key) = System.Drawing.Color.Lime
                        KeypadQuestion(Question).CorrectAnswer = Key
                    End If
                Else
                    ' Any in-range vote outside the master path makes FinalizeVote eligible to
                    ' draw its chart, even if the press is then rejected below.
                    NewDataToPlot = True
                    ' Lower-bound binary search: pos ends at the first entry whose KeypadID is not
                    ' less than Id. With IDs 100, 205, 310 and Id 250, pos moves 0 to 2 and Hi
                    ' moves 3 to 2, so 250 would be inserted at index 2. With Id 205 the search
                    ' ends at 1, on the match.
                    While pos < Hi
                        n = (pos + Hi) \ 2
                        If Keypad(n).KeypadID < Id Then
                            pos = n + 1
                        Else
                            Hi = n
                        End If
                    End While
                    ' Match found: this keypad has voted before, on this question or another.
                    If pos < ActiveKeypads And Keypad(pos).KeypadID = Id Then
                        ' -99 means this is the keypad's first answer to this question. The key's
                        ' count, weighted count and NR rise, and the time is stored for scoring
                        ' and for later changes.
                        If KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer) = -99 Then
                            KeypadQuestion(Question).NA(Key) += 1
                            KeypadQuestion(Question).WeightedNA(Key) += Keypad(pos).Weight
                            KeypadQuestion(Question).NR += 1
                            KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer) = Key
                            KeypadQuestion(Question).IndividualTime(Keypad(pos).AnswerPointer) = Time
                            ' Adds this answer's time, so TotalTime keeps equalling the sum of
                            ' IndividualTime over all questions.
                            Keypad(pos).TotalTime += Time
                            ' A question without a correct answer has CorrectAnswer -99, which no
                            ' in-range key equals, so no score is given.
                            If Key = KeypadQuestion(Question).CorrectAnswer Then
                                If KeypadQuestion(Question).UseTimeControlledWeights Then
                                    ' Score reads CurrentQuestion's settings and takes Time as an
                                    ' Integer, so a time of 12.6 s is scored as 13 s.
                                    Keypad(pos).TotalScore = Keypad(pos).TotalScore + Score(Time)
                                    KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = Score(Time)
                                Else
                                    Keypad(pos).TotalScore = Keypad(pos).TotalScore + KeypadQuestion(Question).Weight
                                    KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = KeypadQuestion(Question).Weight
                                End If
                            End If
                        ElseIf KeypadQuestion(Question).AllowChanges Then
                            ' Pressing the same key again changes nothing, so the original time is
                            ' kept.
                            If KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer) <> Key Then
                                ' The points the old answer earned are taken back first, and the
                                ' new key is scored afterwards with the new time.
                                If KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer) = KeypadQuestion(Question).CorrectAnswer Then
                                    If KeypadQuestion(Question).UseTimeControlledWeights Then
                                        Keypad(pos).TotalScore = Keypad(pos).TotalScore - Score(KeypadQuestion(Question).IndividualTime(Keypad(pos).AnswerPointer))
                                        KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = 0
                                    Else
                                        Keypad(pos).TotalScore = Keypad(pos).TotalScore - KeypadQuestion(Question).Weight
                                        KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = 0
                                    End If
                                End If
                                If Key = KeypadQuestion(Question).CorrectAnswer Then
                                    If KeypadQuestion(Question).UseTimeControlledWeights Then
                                        Keypad(pos).TotalScore = Keypad(pos).TotalScore + Score(Time)
                                        KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = Score(Time)
                                    Else
                                        Keypad(pos).TotalScore = Keypad(pos).TotalScore + KeypadQuestion(Question).Weight
                                        KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = KeypadQuestion(Question).Weight
                                    End If
                                End If
                                ' The count moves from the old key to the new one. NR stays the
                                ' same because the keypad is still one response. These steps come
                                ' after the score checks because they read the old answer before
                                ' it is overwritten.
                                KeypadQuestion(Question).NA(KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer)) -= 1
                                KeypadQuestion(Question).WeightedNA(KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer)) -= Keypad(pos).Weight
                                KeypadQuestion(Question).NA(Key) += 1
                                KeypadQuestion(Question).WeightedNA(Key) += Keypad(pos).Weight
                                ' The old time must leave TotalTime before the slot's time is
                                ' overwritten with the new one.
                                Keypad(pos).TotalTime -= KeypadQuestion(Question).IndividualTime(Keypad(pos).AnswerPointer)
                                KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer) = Key
                                KeypadQuestion(Question).IndividualTime(Keypad(pos).AnswerPointer) = Time
                                Keypad(pos).TotalTime += Time
                            End If
                        End If
                    ElseIf ActiveKeypads < My.Settings.MaxKeypads Then
                        ' Shifts the entries from pos upward by one place to keep IDs sorted.
                        ' Going from the top down moves each entry before the one below overwrites
                        ' it.
                        For n = ActiveKeypads - 1 To pos Step -1
                            Keypad(n + 1) = Keypad(n)
                        Next
                        Keypad(pos).KeypadID = Id
                        ' The new keypad takes the next free column, so columns already used by
                        ' other keypads never move.
                        Keypad(pos).AnswerPointer = ActiveKeypads
                        ' TotalTime and TotalScore start from this vote alone, since the keypad
                        ' has no earlier answers.
                        Keypad(pos).TotalTime = Time
                        Keypad(pos).Name = "Anonymous"
                        Keypad(pos).Weight = 1
                        If Key = KeypadQuestion(Question).CorrectAnswer Then
                            If KeypadQuestion(Question).UseTimeControlledWeights Then
                                Keypad(pos).TotalScore = Score(Time)
                                KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = Score(Time)
                            Else
                                Keypad(pos).TotalScore = KeypadQuestion(Question).Weight
                                KeypadQuestion(Question).IndividualScore(Keypad(pos).AnswerPointer) = KeypadQuestion(Question).Weight
                            End If
                        Else
                            Keypad(pos).TotalScore = 0
                        End If

                        ' ActiveKeypads rises after the keypad is placed. The per-question writes
                        ' below use only AnswerPointer.
                        ActiveKeypads += 1
                        KeypadQuestion(Question).IndividualAnswers(Keypad(pos).AnswerPointer) = Key
                        KeypadQuestion(Question).IndividualTime(Keypad(pos).AnswerPointer) = Time
                        KeypadQuestion(Question).NA(Key) += 1
                        ' Adds 1, the Weight just given to the new keypad.
                        KeypadQuestion(Question).WeightedNA(Key) += 1
                        KeypadQuestion(Question).NR += 1
                    End If
                    ' Runs after every non-master press, rejected ones included, so the label
                    ' shows the stored count.
                    lblNR.Text = KeypadQuestion(Question).NR
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Prepares voting for a slide. QuestionID is returned ByRef as either the existing slot for
    ''' this PresentationName and SlideID or the next free slot, TotalQuestions. A new question
    ''' copies its settings from PPT and starts, at once or after StartDelay. An existing one is
    ''' shown stopped with its stored results, and voting resumes only through the toggle menu.
    ''' </summary>
    Public Sub InitVote(ByVal PresentationName As String, ByVal SlideID As Integer, ByRef QuestionID As Integer)
        Dim Found As Boolean = False
        Dim n As Integer = 0
        Dim PortNames() As String = SerialPort.GetPortNames, i As Integer
        Dim PortList As New List(Of String)
        Try
            QuickPollMode = False
            NewDataToPlot = False
            ' Linear search over the stored questions. When nothing matches, n ends at
            ' TotalQuestions, the first unused slot.
            While n < Me.TotalQuestions And Found = False
                If Me.KeypadQuestion(n).PresentationName = PresentationName And Me.KeypadQuestion(n).SlideID = SlideID Then
                    Found = True
                Else
                    n += 1
                End If
            End While

            ' The slot is stamped before the capacity check. When the session is full,
            ' TotalQuestions does not grow, so later searches, which stop at TotalQuestions, do
            ' not see this stamp.
            Me.KeypadQuestion(n).PresentationName = PresentationName
            Me.KeypadQuestion(n).SlideID = SlideID
            QuestionID = n
            Me.CurrentQuestion = n
            ' Voting on a group-assignment slide makes this question the active grouping for
            ' SortWinners and the group codes, even when the question already existed.
            If PPT.UsedForGroupAssignment Then Me.CurrentGroupAssignment = n

            ' With plug-and-play, a single station that has received votes before is created once,
            ' without rescanning ports. Timer_Tick stored PortName and BaudRate in My.Settings
            ' when votes first arrived. Otherwise every candidate port is tried.
            If My.Settings.PlugnPlay Then
                If My.Settings.MultipleBaseStations = False And My.Settings.VotingSuccessful = True Then
                    ReDim Brinofen(0)
                    Brinofen(0) = New HITTsystem()
                Else
                    ' Collect the COM ports of USB serial devices through WMI, or all serial ports if that fails
                    PortList.Clear()
                    Try
                        ' WMI lists such devices by names like "USB Serial Port (COM4)". Taking
                        ' the text after the prefix and trimming the closing parenthesis gives
                        ' "COM4".
                        Dim moCollection As ManagementObjectCollection = New ManagementObjectSearcher("Select * from Win32_PnPEntity").Get()
                        For Each MyManagementObject As ManagementObject In moCollection
                            If CType(MyManagementObject.Properties("Name").Value(), System.String).Contains("USB Serial Port (") Then
                                PortList.Add(CType(MyManagementObject.Properties("Name").Value(), System.String).Substring("USB Serial Port (".Length).TrimEnd(New Char() {")"c}))
                            End If
                        Next
                    Catch
                        ' Fallback when the WMI query throws: every serial port name the system
                        ' lists.
                        For i = 0 To PortNames.GetUpperBound(0)
                            PortList.Add(PortNames(i))
                        Next
                    End Try
                    ' Try to connect a base station on every COM port found
                    ReDim Brinofen(PortList.Count - 1)
                    For i = 0 To PortList.Count - 1
                        Try
                            ' HITTsystem is created with no arguments; the port and a rate of
                            ' 19200 are put in My.Settings just before each one is created. A
                            ' station that throws while being created leaves its entry Nothing.
                            My.Settings.PortName = PortList(i)
                            My.Settings.BaudRate = 19200
                            Brinofen(i) = New HITTsystem()
                        Catch
                        End Try
                    Next
                End If
            Else
                ' Without plug-and-play a single station is created, with no port scan.
                ReDim Brinofen(0)
                Brinofen(0) = New HITTsystem()
            End If

            If Not Found Then
                ' Capacity rule: a new question needs TotalQuestions below MaxQuestions-1. With
                ' MaxQuestions 100, at most 99 slots ever hold questions.
                If TotalQuestions < My.Settings.MaxQuestions - 1 Then
                    TotalQuestions += 1
                    If PPT.UsedForGroupAssignment Then
                        Me.KeypadQuestion(QuestionID).UsedForGroupAssignment = True
                    Else
                        Me.KeypadQuestion(QuestionID).UsedForGroupAssignment = False
                    End If
                    ' Keys 1..NumberOfAnswers are accepted. PPT's lists are 0-based, so answer i
                    ' comes from element i-1.
                    Me.KeypadQuestion(QuestionID).MaxKey = PPT.NumberOfAnswers
                    Me.KeypadQuestion(QuestionID).MinKey = 1
                    Me.KeypadQuestion(QuestionID).Question = PPT.Question
                    For i = 1 To PPT.NumberOfAnswers
                        Me.KeypadQuestion(QuestionID).AlternativeAnswers(i) = PPT.AlternativeAnswers(i - 1)
                        Me.KeypadQuestion(QuestionID).Color(i) = PPT.Colors(i - 1)
                    Next
                    ' PPT.CorrectIndex becomes the key number that Insert compares each press
                    ' against.
                    If PPT.HasCorrectAnswer Then
                        Me.KeypadQuestion(QuestionID).HasCorrectAnswer = True
                        Me.KeypadQuestion(QuestionID).CorrectAnswer = PPT.CorrectIndex
                        Me.KeypadQuestion(QuestionID).Weight = PPT.Weight
                    Else
                        Me.KeypadQuestion(QuestionID).HasCorrectAnswer = False
                        ' -99 can never equal a key, so no vote earns points on this question.
                        Me.KeypadQuestion(QuestionID).CorrectAnswer = -99
                        Me.KeypadQuestion(QuestionID).Weight = 0
                    End If
                    ' Chart, timing and weighting settings are copied from PPT only here. An
                    ' existing question skips this block, so later slide edits do not reach a
                    ' question already stored.
                    Me.KeypadQuestion(QuestionID).AutoGenerateChart = PPT.AutoGenerateChart
                    Me.KeypadQuestion(QuestionID).ChartType = PPT.ChartType
                    Me.KeypadQuestion(QuestionID).PlotAbsoluteValues = PPT.PlotAbsoluteValues
                    Me.KeypadQuestion(QuestionID).PlotByGroup = PPT.PlotByGroup
                    Me.KeypadQuestion(QuestionID).PlotByGroupRef = PPT.PlotByGroupRef
                    Me.KeypadQuestion(QuestionID).HideAnswer = PPT.HideAnswer
                    Me.KeypadQuestion(QuestionID).ShowWeighted = PPT.ShowWeighted
                    Me.KeypadQuestion(QuestionID).AllowChanges = PPT.AllowChanges
                    Me.KeypadQuestion(QuestionID).StartDelay = PPT.StartDelay
                    Me.KeypadQuestion(QuestionID).VoteDuration = PPT.VoteDuration
                    Me.KeypadQuestion(QuestionID).AdvanceSlide = PPT.AdvanceSlide
                    Me.KeypadQuestion(QuestionID).UseTimeControlledWeights = PPT.UseTimeControlledWeights
                    Me.KeypadQuestion(QuestionID).StartWeight = PPT.StartWeight
                    Me.KeypadQuestion(QuestionID).EndWeight = PPT.EndWeight
                    Me.KeypadQuestion(QuestionID).WeightStep = PPT.WeightStep
                    Me.KeypadQuestion(QuestionID).TimeStep = PPT.TimeStep
                    Me.lblNR.Text = "0"
                    ' A start delay hands the start to StartDelayTimer, and voting begins at its
                    ' first tick. Example: StartDelay 3 gives an interval of 3000 ms.
                    If KeypadQuestion(QuestionID).StartDelay > 0 Then
                        StartDelayTimer.Interval = 1000 * KeypadQuestion(QuestionID).StartDelay
                        StartDelayTimer.Enabled = True
                    Else
                        ' Without a delay voting starts here, and StartVote shows the form.
                        StartVote(QuestionID)
                    End If
                Else
                    MsgBox("You have reached the maximum number of questions allowed in one session. Please save your work and clear the voting results to continue.", MsgBoxStyle.Information)
                    ' Session full: the stations are dropped and the form is hidden without
                    ' voting.
                    Brinofen = Nothing
                    Me.Hide()
                End If
            Else 'Question already exists
                ' Existing question: voting is left stopped, the timers are not restarted, and the
                ' stored count is shown.
                lblNR.Text = KeypadQuestion(QuestionID).NR
                Timer.Enabled = False
                IsVoting = False
                MenuToolStripMenuItem.Image = ImageList.Images(1)
                ToggleVotingToolStripMenuItem.Text = "Start voting"
                ToggleVotingToolStripMenuItem.Image = ImageList.Images(0)
                ' A question with a duration is treated as finished, so its bar is shown full and
                ' red. A question without one shows an empty green bar.
                If KeypadQuestion(QuestionID).VoteDuration > 0 Then
                    ProgressBar.Value = ProgressBar.Maximum
                    ProgressBar.ForeColor = Color.Red
                Else
                    ProgressBar.Value = ProgressBar.Minimum
                    ProgressBar.ForeColor = Color.Lime
                End If
                Me.Show()
            End If
        Catch
            If My.Settings.DebugMode Then MsgBox("Catch error in Voting.InitVote", MsgBoxStyle.Information, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new question from free text and starts voting at once in quick-poll mode.
    ''' StartVote shows the form modally in this mode, so this call returns only after the form is
    ''' hidden. Quick polls have no correct answer, allow answer changes and have no duration.
    ''' </summary>
    Public Sub InitQuickPoll(ByVal Question As String, ByVal Answers() As String)
        Dim PortNames() As String = SerialPort.GetPortNames, i As Integer
        Dim PortList As New List(Of String)
        Try
            Dim n As Integer
            QuickPollMode = True
            NewDataToPlot = False
            ' Always the next free slot. Quick polls are never looked up again by name and slide.
            n = Me.TotalQuestions
            If My.Settings.PlugnPlay Then
                If My.Settings.MultipleBaseStations = False And My.Settings.VotingSuccessful = True Then
                    ReDim Brinofen(0)
                    Brinofen(0) = New HITTsystem()
                Else
                    ' Collect the COM ports of USB serial devices through WMI, or all serial ports if that fails
                    PortList.Clear()
                    Try
                        Dim moCollection As ManagementObjectCollection = New ManagementObjectSearcher("Select * from Win32_PnPEntity").Get()
                        For Each MyManagementObject As ManagementObject In moCollection
                            If CType(MyManagementObject.Properties("Name").Value(), System.String).Contains("USB Serial Port (") Then
                                PortList.Add(CType(MyManagementObject.Properties("Name").Value(), System.String).Substring("USB Serial Port (".Length).TrimEnd(New Char() {")"c}))
                            End If
                        Next
                    Catch
                        For i = 0 To PortNames.GetUpperBound(0)
                            PortList.Add(PortNames(i))
                        Next
                    End Try
                    ' Try to connect a base station on every COM port found
                    ReDim Brinofen(PortList.Count - 1)
                    For i = 0 To PortList.Count - 1
                        Try
                            My.Settings.PortName = PortList(i)
                            My.Settings.BaudRate = 19200
                            Brinofen(i) = New HITTsystem()
                        Catch
                        End Try
                    Next
                End If
            Else
                ReDim Brinofen(0)
                Brinofen(0) = New HITTsystem()
            End If

            If TotalQuestions < My.Settings.MaxQuestions - 1 Then
                TotalQuestions += 1
                KeypadQuestion(n).PresentationName = "Quick poll"
                KeypadQuestion(n).SlideID = QuickPollIndex
                QuickPollIndex += 1
                KeypadQuestion(n).UsedForGroupAssignment = False
                ' One key per answer text. More than 11 answers would run past the 0..11 answer
                ' arrays and end in the Catch.
                KeypadQuestion(n).MaxKey = Answers.Length
                KeypadQuestion(n).MinKey = 1
                KeypadQuestion(n).Question = Question
                For i = 1 To KeypadQuestion(n).MaxKey
                    KeypadQuestion(n).AlternativeAnswers(i) = Answers(i - 1)
                    ' Colors are graded with f = (i-1)/MaxKey, from (0,0,192) toward
                    ' (205,261,252). With at most 11 keys, f stays at or below 10/11, so green
                    ' peaks at 237 and remains a valid byte. Example: MaxKey 4 and i 2 give f 0.25
                    ' and the color (51,65,207).
                    KeypadQuestion(n).Color(i) = Color.FromArgb(CInt(205 * ((i - 1) / KeypadQuestion(n).MaxKey)), CInt(261 * ((i - 1) / KeypadQuestion(n).MaxKey)), CInt(192 + 60 * ((i - 1) / KeypadQuestion(n).MaxKey)))
                Next
                KeypadQuestion(n).HasCorrectAnswer = False
                KeypadQuestion(n).CorrectAnswer = -99
                KeypadQuestion(n).Weight = 0
                KeypadQuestion(n).AutoGenerateChart = True
                KeypadQuestion(n).ChartType = 0
                KeypadQuestion(n).PlotAbsoluteValues = True
                KeypadQuestion(n).PlotByGroup = False
                KeypadQuestion(n).HideAnswer = False
                KeypadQuestion(n).ShowWeighted = False
                KeypadQuestion(n).AllowChanges = True
                KeypadQuestion(n).StartDelay = 0
                ' -99 means no VotingTimer, so the poll runs until it is finalized.
                KeypadQuestion(n).VoteDuration = -99
                KeypadQuestion(n).AdvanceSlide = False
                KeypadQuestion(n).UseTimeControlledWeights = False
                KeypadQuestion(n).StartWeight = 5
                KeypadQuestion(n).EndWeight = 0
                KeypadQuestion(n).WeightStep = -1
                KeypadQuestion(n).TimeStep = 10
                Me.lblNR.Text = "0"
                StartVote(n)
            Else
                MsgBox("You have reached the maximum number of questions allowed in one session. Please save your work and clear the voting results to continue.", MsgBoxStyle.Information)
                Brinofen = Nothing
                ' FormClosing cancels the close. Because the form is not visible yet, FinalizeVote
                ' is not run.
                Me.Close()
            End If
        Catch
            If My.Settings.DebugMode Then MsgBox("Catch error in Voting.InitQuickPoll", MsgBoxStyle.Information, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Brinofen must already be filled by InitVote or InitQuickPoll. On failure, the menu and flags
    ''' are put back to the stopped state.
    ''' </summary>
    Private Sub StartVote(ByVal QuestionID As Integer)
        ' Starts every created station, updates the menu to the voting state and turns on the
        ' vote-draining Timer before the form or countdown is shown.
        Try
            Dim i As Integer

            ' Every created station is told to start. Nothing entries from failed ports are
            ' skipped.
            For i = 0 To Brinofen.GetUpperBound(0)
                If Brinofen(i) IsNot Nothing Then Brinofen(i).StartVote()
            Next

            MenuToolStripMenuItem.Image = ImageList.Images(0)
            ToggleVotingToolStripMenuItem.Text = "Stop voting"
            ToggleVotingToolStripMenuItem.Image = ImageList.Images(1)
            CurrentQuestion = QuestionID
            ' The Timer drives Timer_Tick, which pulls queued votes into Insert.
            Timer.Enabled = True

            IsVoting = True
            If QuickPollMode Then
                ProgressBar.Value = ProgressBar.Minimum
                ProgressBar.ForeColor = Color.Lime
                If Not Me.Visible Then
                    ' Quick polls show the form modally, so control stays here until FinalizeVote
                    ' hides it.
                    Me.ShowDialog()
                End If
            Else
                If KeypadQuestion(QuestionID).VoteDuration > 0 Then
                    ProgressBar.Value = ProgressBar.Minimum
                    ' The countdown ticks every twentieth of the duration. VoteDuration 30 gives
                    ' 1000*30/20+0.5 = 1500.5, which CInt rounds to the even value 1500 ms.
                    VotingTimer.Interval = CInt(1000 * KeypadQuestion(QuestionID).VoteDuration / 20 + 0.5)
                    ProgressBar.ForeColor = Color.Lime
                    VotingTimer.Enabled = True
                Else
                    ProgressBar.Value = ProgressBar.Minimum
                    ProgressBar.ForeColor = Color.Lime
                    VotingTimer.Enabled = False
                End If
                If Not Me.Visible Then
                    Me.Show()
                End If
                ' An open chart window is brought back to the front above the voting form.
                If Not IsNothing(GraphDialog) Then
                    If GraphDialog.Visible Then
                        GraphDialog.TopMost = True
                        GraphDialog.Activate()
                    End If
                End If
            End If
        Catch
            NewDataToPlot = False
            MenuToolStripMenuItem.Image = ImageList.Images(1)
            ToggleVotingToolStripMenuItem.Text = "Start voting"
            ToggleVotingToolStripMenuItem.Image = ImageList.Images(0)

            Timer.Enabled = False
            IsVoting = False
            MsgBox("Catch error in Voting.StartVote")
        End Try
    End Sub

    Private Sub StopVote()
        Try
            Dim i As Integer
            ' Only stations still voting are stopped, before the final drain reads their queues.
            For i = 0 To Brinofen.GetUpperBound(0)
                If Brinofen(i) IsNot Nothing AndAlso Brinofen(i).IsVoting Then Brinofen(i).StopVote()
            Next
            ' Votes the stations decoded while stopping are counted before the timer stops.
            Timer_Tick(Me, EventArgs.Empty)
            Timer.Enabled = False
            IsVoting = False
            MenuToolStripMenuItem.Image = ImageList.Images(1)
            ToggleVotingToolStripMenuItem.Text = "Start voting"
            ToggleVotingToolStripMenuItem.Image = ImageList.Images(0)
        Catch
            Me.Hide()
            MsgBox("Catch error in stop voting")
        End Try
    End Sub

    Public Sub FinalizeVote()
        ' Ends the current vote. With responses, it writes a backup in SafeMode, ranks the results
        ' and may show the automatic chart. With no responses, it drops the question if it is the
        ' newest one.
        Try
            Dim n As Integer
            Me.Hide()
            StopVote()
            ' NR stays 0 when nobody answered, or when the master keypad only re-marked the
            ' correct answer.
            If KeypadQuestion(CurrentQuestion).NR > 0 Then
                ' The backup lists each keypad's answer and time in the tab-separated layout that
                ' LoadKeypressesFromBackupfile reads back.
                If My.Settings.SafeMode Then SaveVotingCSV()
                ' Rankings are refreshed here, so winner and sorted-answer codes read after the
                ' vote reflect it.
                SortWinners(CurrentQuestion)
                ' The automatic chart needs both the slide's AutoGenerateChart setting and at
                ' least one in-range, non-master press during this vote.
                If KeypadQuestion(CurrentQuestion).AutoGenerateChart And NewDataToPlot Then
                    GraphDialog = New GraphDialog(Addin, Me, True)
                    Dim GroupingID As Integer = -1
                    Dim Found As Boolean = False

                    If KeypadQuestion(CurrentQuestion).PlotByGroup Then
                        ' Grouping reference: 0 takes the current group assignment, which may be
                        ' -1 for none. A negative value is an offset, so -2 on question 5 selects
                        ' question 3. A positive value is a slide ID searched newest first within
                        ' this presentation, giving -1 when absent.
                        If KeypadQuestion(CurrentQuestion).PlotByGroupRef = 0 Then
                            GroupingID = CurrentGroupAssignment
                        ElseIf KeypadQuestion(CurrentQuestion).PlotByGroupRef < 0 Then
                            GroupingID = CurrentQuestion + KeypadQuestion(CurrentQuestion).PlotByGroupRef
                        Else
                            n = TotalQuestions
                            Found = False
                            While n > 0 And Not Found
                                n = n - 1
                                Found = (KeypadQuestion(n).SlideID = KeypadQuestion(CurrentQuestion).PlotByGroupRef And KeypadQuestion(n).PresentationName = KeypadQuestion(CurrentQuestion).PresentationName)
                            End While
                            If Found Then
                                GroupingID = n
                            Else
                                GroupingID = -1
                            End If
                        End If
                    End If

                    ' The fourth argument is the inverse of PlotAbsoluteValues, the same order the
                    ' chart menu items use.
                    GraphDialog.SetupGraph(CurrentQuestion, GroupingID, KeypadQuestion(CurrentQuestion).ChartType, Not KeypadQuestion(CurrentQuestion).PlotAbsoluteValues, KeypadQuestion(CurrentQuestion).HideAnswer, KeypadQuestion(CurrentQuestion).ShowWeighted)
                    IsDisplayingGraph = True
                    Me.GraphDialog.Show()
                    Me.GraphDialog.TopMost = True

                End If
            Else
                ' A vote with no responses is dropped by lowering the counts, when it is the last
                ' question. Its slot is reused by the next new question.
                If CurrentQuestion = TotalQuestions - 1 Then
                    ' Example: TotalQuestions 3 and CurrentQuestion 2 become 2 and 1.
                    ' CurrentQuestion stays at 0 when it is the only question.
                    If CurrentQuestion > 0 Then
                        CurrentQuestion -= 1
                    End If
                    If TotalQuestions > 0 Then
                        TotalQuestions -= 1
                    End If
                End If
            End If
        Catch
            If My.Settings.DebugMode Then MsgBox("Catch error in Voting.FinalizeVote", MsgBoxStyle.Information, "Error")
        End Try
    End Sub

    Private Sub ClearVote(ByVal QuestionID As Integer)
        ' Erases one question's results and takes its contributions back out of the keypads'
        ' totals. The keypads themselves stay registered with their columns.
        Try
            ' This local counter shadows the Keypad field, so the array is reached through
            ' Me.Keypad below.
            Dim Keypad As Integer
            KeypadQuestion(QuestionID).NR = 0

            ' All 12 key counters are zeroed, not only MinKey..MaxKey.
            For Key As Integer = 0 To 11
                KeypadQuestion(QuestionID).NA(Key) = 0
                KeypadQuestion(QuestionID).WeightedNA(Key) = 0
            Next

            ' This must run before the per-slot arrays are reset, because it reads the scores and
            ' times it subtracts.
            For Keypad = 0 To ActiveKeypads - 1
                If KeypadQuestion(QuestionID).IndividualScore(Me.Keypad(Keypad).AnswerPointer) <> 0 Then
                    Me.Keypad(Keypad).TotalScore = Me.Keypad(Keypad).TotalScore - KeypadQuestion(QuestionID).IndividualScore(Me.Keypad(Keypad).AnswerPointer)
                End If
                If KeypadQuestion(QuestionID).IndividualTime(Me.Keypad(Keypad).AnswerPointer) <> 0 Then
                    Me.Keypad(Keypad).TotalTime = Me.Keypad(Keypad).TotalTime - KeypadQuestion(QuestionID).IndividualTime(Me.Keypad(Keypad).AnswerPointer)
                End If
            Next

            ' Resets every slot up to MaxKeypads, including slots no keypad holds yet.
            For Keypad = 0 To My.Settings.MaxKeypads - 1
                KeypadQuestion(QuestionID).IndividualAnswers(Keypad) = -99
                KeypadQuestion(QuestionID).IndividualScore(Keypad) = 0
                KeypadQuestion(QuestionID).IndividualTime(Keypad) = 0
            Next
        Catch
        End Try
    End Sub

    Private Sub ToggleVotingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToggleVotingToolStripMenuItem.Click
        Try
            ' The menu caption serves as the start/stop state. StartVote and StopVote set it as
            ' well.
            If ToggleVotingToolStripMenuItem.Text = "Start voting" Then
                StartVote(CurrentQuestion)
                ToggleVotingToolStripMenuItem.Text = "Stop voting"
                ToggleVotingToolStripMenuItem.Image = ImageList.Images(1)
            Else
                ToggleVotingToolStripMenuItem.Text = "Start voting"
                ToggleVotingToolStripMenuItem.Image = ImageList.Images(0)
                ' StopVote runs only while a vote is active, so a second stop does not drain or
                ' touch the stations again.
                If IsVoting Then StopVote()
            End If
        Catch
        End Try
    End Sub

    Public Sub ClearAll()
        ' Returns the whole session to its empty state: all keypads, all question slots and the
        ' group ranking. New calls it after sizing the arrays, and it relies on those arrays
        ' already existing.
        Try
            Dim n As Integer
            Dim i As Integer
            For n = 0 To My.Settings.MaxKeypads - 1
                ' -99 marks a keypad entry that is not in use.
                Keypad(n).KeypadID = -99
                Keypad(n).Name = "Anonymous"
                Keypad(n).AnswerPointer = 0
                Keypad(n).TotalScore = 0
                Keypad(n).TotalTime = 0
                Keypad(n).Weight = 1
            Next

            For i = 0 To My.Settings.MaxQuestions - 1
                KeypadQuestion(i).NR = 0
                ' Unused slots default to keys 1..10, no correct answer and no duration (-99).
                KeypadQuestion(i).MaxKey = 10
                KeypadQuestion(i).MinKey = 1
                KeypadQuestion(i).Question = ""
                KeypadQuestion(i).HasCorrectAnswer = False
                KeypadQuestion(i).CorrectAnswer = -99
                KeypadQuestion(i).Weight = 0
                For n = 0 To 11
                    KeypadQuestion(i).NA(n) = 0
                    KeypadQuestion(i).WeightedNA(n) = 0
                    KeypadQuestion(i).AlternativeAnswers(n) = ""
                    KeypadQuestion(i).Color(n) = Color.Blue
                Next
                KeypadQuestion(i).AutoGenerateChart = True
                KeypadQuestion(i).ChartType = 0
                KeypadQuestion(i).PlotAbsoluteValues = True
                KeypadQuestion(i).PlotByGroup = False
                KeypadQuestion(i).HideAnswer = False
                KeypadQuestion(i).ShowWeighted = False
                KeypadQuestion(i).PresentationName = ""
                KeypadQuestion(i).SlideID = 0
                KeypadQuestion(i).AllowChanges = True
                KeypadQuestion(i).StartDelay = 0
                KeypadQuestion(i).VoteDuration = -99
                KeypadQuestion(i).AdvanceSlide = False
                KeypadQuestion(i).UseTimeControlledWeights = False
                KeypadQuestion(i).StartWeight = 5
                KeypadQuestion(i).EndWeight = 1
                KeypadQuestion(i).WeightStep = -1
                KeypadQuestion(i).TimeStep = 10
                KeypadQuestion(i).UsedForGroupAssignment = False
                For n = 0 To My.Settings.MaxKeypads - 1
                    KeypadQuestion(i).IndividualAnswers(n) = -99
                    KeypadQuestion(i).IndividualTime(n) = 0
                    KeypadQuestion(i).IndividualScore(n) = 0
                Next
            Next
            ' WinnerGroup was sized 0..10 in New. Times of 999999 make unranked groups lose every
            ' time comparison.
            For n = 0 To 10
                WinnerGroup(n).Name = ""
                WinnerGroup(n).AverageScore = 0
                WinnerGroup(n).AverageTime = 999999
                WinnerGroup(n).BestIndividualScore = 0
                WinnerGroup(n).BestIndividualTime = 999999
                WinnerGroup(n).N = 0
            Next

            ' CurrentGroupAssignment -1 switches off group ranking until a group-assignment slide
            ' is voted on.
            CurrentQuestion = 0
            CurrentGroupAssignment = -1
            TotalQuestions = 0
            ActiveKeypads = 0
            IsVoting = False
            IsSaved = True
        Catch

        End Try
    End Sub

    Public Sub New(ByRef iPPT As PPTslide, ByRef iAddin As AddinModule)
        MyBase.New()
        InitializeComponent()
        ' Cleared so that the first vote received in this form records its station's port in
        ' Timer_Tick.
        My.Settings.VotingSuccessful = False
        Try
            PPT = iPPT
            Addin = iAddin

            ' Per-keypad arrays get MaxKeypads entries and the question list gets MaxQuestions
            ' slots. Key-indexed arrays get 0..11, room for keys up to 11; index 0 is not reached
            ' by key loops starting at MinKey 1.
            ReDim Keypad(My.Settings.MaxKeypads - 1)
            ReDim WinnerKeypad(My.Settings.MaxKeypads - 1)
            ReDim IndividualQuestionWinnerKeypad(My.Settings.MaxKeypads - 1)
            ' Group ranks use indexes 1..10, matching the 10-group loops in SortWinners.
            ReDim WinnerGroup(10)
            ReDim AnswerWinner(11)
            ReDim KeypadQuestion(My.Settings.MaxQuestions - 1)
            For i As Integer = 0 To My.Settings.MaxQuestions - 1
                ReDim KeypadQuestion(i).IndividualAnswers(My.Settings.MaxKeypads - 1)
                ReDim KeypadQuestion(i).IndividualScore(My.Settings.MaxKeypads - 1)
                ReDim KeypadQuestion(i).IndividualTime(My.Settings.MaxKeypads - 1)
                ReDim KeypadQuestion(i).NA(11)
                ReDim KeypadQuestion(i).WeightedNA(11)
                ReDim KeypadQuestion(i).AlternativeAnswers(11)
                ReDim KeypadQuestion(i).Color(11)
            Next
            ' Fills the freshly sized arrays with their starting values, replacing the Nothing
            ' strings and zero numbers that new structure arrays hold.
            ClearAll()
        Catch

        End Try
    End Sub

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        Dim Response As HITTsystem.ResponseType
        Try
            ' Each tick drains every station's queue completely. Responses are inserted into
            ' CurrentQuestion in arrival order, one station after another.
            For i As Integer = 0 To Brinofen.GetUpperBound(0)
                While Brinofen(i) IsNot Nothing AndAlso Brinofen(i).Votes.Count > 0
                    Response = Brinofen(i).Votes.Dequeue
                    Insert(Response.ID, Response.Key, Response.Time, CurrentQuestion)
                    ' The session's first response marks plug-and-play as successful and stores
                    ' that station's port and baud rate, so InitVote can later create a single
                    ' station without scanning.
                    If My.Settings.VotingSuccessful = False Then
                        My.Settings.VotingSuccessful = True
                        My.Settings.PortName = Brinofen(i).SerialPort.PortName
                        My.Settings.BaudRate = Brinofen(i).SerialPort.BaudRate
                    End If
                End While
            Next
        Catch
            If My.Settings.DebugMode Then MsgBox("Catch error in Voting.TimerTick", MsgBoxStyle.Information, "Error")
        End Try
    End Sub

    Private Sub ClearResultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearResultsToolStripMenuItem.Click
        Try
            ' Clears the current question only; other questions and the keypad list stay as they
            ' are.
            ClearVote(CurrentQuestion)
            lblNR.Text = KeypadQuestion(CurrentQuestion).NR
        Catch
        End Try
    End Sub

    Private Sub ViewResultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewResultsToolStripMenuItem.Click
        Try
            Dim ResultsForm As New ResultsDialog(Me)
            ResultsForm.ShowDialog()
        Catch
        End Try
    End Sub

    Private Sub VotingResults_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' The form is never actually closed, only hidden. Closing it while it is visible
            ' finalizes the vote instead.
            e.Cancel = True
            If Me.Visible Then
                FinalizeVote()
            End If
        Catch
        End Try
    End Sub

    Private Sub Voting_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Forward keys move the slide show on. A quick poll has no slide, so the same keys
            ' finalize the poll instead.
            If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Next Then
                If QuickPollMode Then
                    FinalizeVote()
                Else
                    ' The slide show window is activated first, so the step goes to the running
                    ' show rather than to this form.
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Activate()
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.View.Next()
                End If
            End If
            ' Backward keys step the show back, or finalize a quick poll.
            If e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Prior Then
                If QuickPollMode Then
                    FinalizeVote()
                Else
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Activate()
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.View.Previous()
                End If
            End If
            ' Escape returns focus to the slide show without moving it, or ends a quick poll.
            If e.KeyCode = Keys.Escape Then
                If QuickPollMode Then
                    FinalizeVote()
                Else
                    Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Activate()
                End If
            End If
            ' Ctrl+R injects the same 100 test presses as the menu item.
            If e.KeyCode = Keys.R And e.Control Then
                RandomKeypressesToolStripMenuItem_Click(sender, e)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Chart of the current question with no grouping. The arguments follow FinalizeVote's order:
    ''' question, grouping -1, chart type 0, absolute values, answer shown, unweighted.
    ''' </summary>
    Private Sub BarChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarChartToolStripMenuItem.Click
        Try
            ' This local GraphDialog shadows the field, so the shared GraphDialog and
            ' IsDisplayingGraph are left unchanged.
            Dim GraphDialog As GraphDialog = New GraphDialog(Addin, Me, True)
            GraphDialog.SetupGraph(CurrentQuestion, -1, 0, False, False, False)
            GraphDialog.Show()
            GraphDialog.TopMost = True
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same as the bar chart item, with chart type 1.
    ''' </summary>
    Private Sub TransposedBarChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransposedBarChartToolStripMenuItem.Click
        Try
            Dim GraphDialog As GraphDialog = New GraphDialog(Addin, Me, True)
            GraphDialog.SetupGraph(CurrentQuestion, -1, 1, False, False, False)
            GraphDialog.Show()
            GraphDialog.TopMost = True
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Same as the bar chart item, with chart type 2.
    ''' </summary>
    Private Sub PieChartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PieChartToolStripMenuItem.Click
        Try
            Dim GraphDialog As GraphDialog = New GraphDialog(Addin, Me, True)
            GraphDialog.SetupGraph(CurrentQuestion, -1, 2, False, False, False)
            GraphDialog.Show()
            GraphDialog.TopMost = True
        Catch
        End Try
    End Sub

    Private Sub SortWinners(ByVal QuestionID As Integer)
        ' Builds up to four rankings from the current totals: all keypads by session score, groups
        ' when a group assignment exists, keypads by this question's score when it has a correct
        ' answer, and answer keys by count. Results stay in the fields until the next call.
        Try
            Dim i As Integer
            Dim WinnerRank As Integer
            Dim j As Integer
            Dim LeftPointer, RightPointer, MiddlePointer, Group, BestGroup As Integer
            Dim IQCurrentScore As Single
            Dim TempGroup() As GroupType
            ReDim TempGroup(10)
            ' Recorded first, so TildeCode2Value can tell which question AnswerWinner and
            ' IndividualQuestionWinnerKeypad belong to.
            SortedQuestionID = QuestionID
            WinnerRank = 0
            ' Groups are named from the assignment question's answers. Index 0 is unused, and best
            ' times start at 999999 so any real time beats them.
            If CurrentGroupAssignment >= 0 Then
                For i = 1 To 10
                    TempGroup(i).Name = KeypadQuestion(CurrentGroupAssignment).AlternativeAnswers(i)
                    TempGroup(i).AverageScore = 0
                    TempGroup(i).AverageTime = 0
                    TempGroup(i).BestIndividualScore = 0
                    TempGroup(i).BestIndividualTime = 999999
                    TempGroup(i).N = 0
                Next
            End If
            ' Binary insertion: the first WinnerRank entries are already ordered, and LeftPointer
            ' finds the first one that is not better than keypad i. Better means a higher
            ' TotalScore, or an equal score with a smaller TotalTime. On a full tie the newcomer
            ' goes first.
            For i = 0 To ActiveKeypads - 1
                LeftPointer = 0
                RightPointer = WinnerRank
                MiddlePointer = (LeftPointer + RightPointer) \ 2
                While LeftPointer < RightPointer
                    MiddlePointer = (LeftPointer + RightPointer) \ 2
                    ' Example with ranked (score, time) pairs (3,10) and (2,5) and newcomer (3,8):
                    ' Middle 1 is not better, so RightPointer becomes 1. Middle 0 is not better
                    ' either, since 10 is not below 8, so the newcomer goes to rank 0.
                    If WinnerKeypad(MiddlePointer).TotalScore > Keypad(i).TotalScore Or (WinnerKeypad(MiddlePointer).TotalScore = Keypad(i).TotalScore And WinnerKeypad(MiddlePointer).TotalTime < Keypad(i).TotalTime) Then
                        LeftPointer = MiddlePointer + 1
                    Else
                        RightPointer = MiddlePointer
                    End If
                End While

                ' Entries LeftPointer..WinnerRank-1 move down one place, starting from the bottom,
                ' to open the slot.
                For j = WinnerRank - 1 To LeftPointer Step -1
                    WinnerKeypad(j + 1).KeypadID = WinnerKeypad(j).KeypadID
                    WinnerKeypad(j + 1).AnswerPointer = WinnerKeypad(j).AnswerPointer
                    WinnerKeypad(j + 1).Name = WinnerKeypad(j).Name
                    WinnerKeypad(j + 1).TotalScore = WinnerKeypad(j).TotalScore
                    WinnerKeypad(j + 1).TotalTime = WinnerKeypad(j).TotalTime
                    WinnerKeypad(j + 1).Weight = WinnerKeypad(j).Weight
                Next
                WinnerKeypad(LeftPointer).KeypadID = Keypad(i).KeypadID
                WinnerKeypad(LeftPointer).AnswerPointer = Keypad(i).AnswerPointer
                WinnerKeypad(LeftPointer).Name = Keypad(i).Name
                WinnerKeypad(LeftPointer).TotalScore = Keypad(i).TotalScore
                WinnerKeypad(LeftPointer).TotalTime = Keypad(i).TotalTime
                WinnerKeypad(LeftPointer).Weight = Keypad(i).Weight
                WinnerRank += 1
                ' Group totals use session-wide TotalScore and TotalTime, not this question's
                ' values.
                If CurrentGroupAssignment >= 0 Then
                    Group = KeypadQuestion(CurrentGroupAssignment).IndividualAnswers(Keypad(i).AnswerPointer)
                    ' Keypads that did not answer the assignment question (-99) belong to no
                    ' group.
                    If Group >= KeypadQuestion(CurrentGroupAssignment).MinKey And Group <= KeypadQuestion(CurrentGroupAssignment).MaxKey Then
                        TempGroup(Group).AverageScore += Keypad(i).TotalScore
                        TempGroup(Group).AverageTime += Keypad(i).TotalTime
                        TempGroup(Group).N += 1
                        ' Best individual: a higher score wins, and at equal score a shorter time
                        ' wins.
                        If Keypad(i).TotalScore > TempGroup(Group).BestIndividualScore Then
                            TempGroup(Group).BestIndividualScore = Keypad(i).TotalScore
                            TempGroup(Group).BestIndividualTime = Keypad(i).TotalTime
                        ElseIf Keypad(i).TotalScore = TempGroup(Group).BestIndividualScore And Keypad(i).TotalTime < TempGroup(Group).BestIndividualTime Then
                            TempGroup(Group).BestIndividualScore = Keypad(i).TotalScore
                            TempGroup(Group).BestIndividualTime = Keypad(i).TotalTime
                        End If
                    End If
                End If
            Next
            If CurrentGroupAssignment >= 0 Then
                For Group = 1 To KeypadQuestion(CurrentGroupAssignment).MaxKey
                    TempGroup(Group).Name = KeypadQuestion(CurrentGroupAssignment).AlternativeAnswers(Group)
                    ' Empty groups get an average score of 0 and a time of 999999, so they lose
                    ' ties to any group with members.
                    If TempGroup(Group).N > 0 Then TempGroup(Group).AverageScore /= TempGroup(Group).N Else TempGroup(Group).AverageScore = 0
                    If TempGroup(Group).N > 0 Then TempGroup(Group).AverageTime /= TempGroup(Group).N Else TempGroup(Group).AverageTime = 999999
                Next
                ' Selection ranking: each pass takes the best of TempGroup(1..Group), with
                ' ties keeping the lower index, and stores it at rank MaxKey-Group+1. For
                ' MaxKey 3, the first pass fills WinnerGroup(1).
                For Group = KeypadQuestion(CurrentGroupAssignment).MaxKey To 1 Step -1
                    BestGroup = 1
                    For j = 1 To Group
                        ' CalcGroupMethod 1 ranks by average; any other value ranks by best
                        ' individual answer.
                        If My.Settings.CalcGroupMethod = 1 Then 'Average
                            If TempGroup(j).AverageScore > TempGroup(BestGroup).AverageScore Then
                                BestGroup = j
                            ElseIf TempGroup(j).AverageScore = TempGroup(BestGroup).AverageScore And TempGroup(j).AverageTime < TempGroup(BestGroup).AverageTime Then
                                BestGroup = j
                            End If
                        Else 'Best individual answer
                            If TempGroup(j).BestIndividualScore > TempGroup(BestGroup).BestIndividualScore Then
                                BestGroup = j
                            ElseIf TempGroup(j).BestIndividualScore = TempGroup(BestGroup).BestIndividualScore And TempGroup(j).BestIndividualTime < TempGroup(BestGroup).BestIndividualTime Then
                                BestGroup = j
                            End If
                        End If
                    Next
                    WinnerGroup(KeypadQuestion(CurrentGroupAssignment).MaxKey - Group + 1) = TempGroup(BestGroup)
                    ' Removes the chosen group by shifting the rest left, so 1..Group-1 holds
                    ' the groups still unranked.
                    For j = BestGroup To Group - 1
                        TempGroup(j) = TempGroup(j + 1)
                    Next
                Next
            End If

            ' Per-question ranking: a keypad scores its IndividualScore only if its answer is
            ' correct, otherwise 0. Its time is its time on this question, which is 0 for keypads
            ' that did not answer, so among zero scores they rank ahead of wrong answers.
            If KeypadQuestion(QuestionID).HasCorrectAnswer Then
                WinnerRank = 0
                For i = 0 To ActiveKeypads - 1
                    LeftPointer = 0
                    RightPointer = WinnerRank
                    MiddlePointer = (LeftPointer + RightPointer) \ 2
                    If KeypadQuestion(QuestionID).IndividualAnswers(Keypad(i).AnswerPointer) = KeypadQuestion(QuestionID).CorrectAnswer Then
                        IQCurrentScore = KeypadQuestion(QuestionID).IndividualScore(Keypad(i).AnswerPointer)
                    Else
                        IQCurrentScore = 0
                    End If

                    While LeftPointer < RightPointer
                        MiddlePointer = (LeftPointer + RightPointer) \ 2
                        If IndividualQuestionWinnerKeypad(MiddlePointer).TotalScore > IQCurrentScore Or (IndividualQuestionWinnerKeypad(MiddlePointer).TotalScore = IQCurrentScore And IndividualQuestionWinnerKeypad(MiddlePointer).TotalTime < KeypadQuestion(QuestionID).IndividualTime(Keypad(i).AnswerPointer)) Then
                            LeftPointer = MiddlePointer + 1
                        Else
                            RightPointer = MiddlePointer
                        End If
                    End While

                    For j = WinnerRank - 1 To LeftPointer Step -1
                        IndividualQuestionWinnerKeypad(j + 1).KeypadID = IndividualQuestionWinnerKeypad(j).KeypadID
                        IndividualQuestionWinnerKeypad(j + 1).AnswerPointer = IndividualQuestionWinnerKeypad(j).AnswerPointer
                        IndividualQuestionWinnerKeypad(j + 1).Name = IndividualQuestionWinnerKeypad(j).Name
                        IndividualQuestionWinnerKeypad(j + 1).TotalScore = IndividualQuestionWinnerKeypad(j).TotalScore
                        IndividualQuestionWinnerKeypad(j + 1).TotalTime = IndividualQuestionWinnerKeypad(j).TotalTime
                        IndividualQuestionWinnerKeypad(j + 1).Weight = IndividualQuestionWinnerKeypad(j).Weight
                    Next
                    IndividualQuestionWinnerKeypad(LeftPointer).KeypadID = Keypad(i).KeypadID
                    IndividualQuestionWinnerKeypad(LeftPointer).AnswerPointer = Keypad(i).AnswerPointer
                    IndividualQuestionWinnerKeypad(LeftPointer).Name = Keypad(i).Name
                    IndividualQuestionWinnerKeypad(LeftPointer).TotalScore = IQCurrentScore
                    IndividualQuestionWinnerKeypad(LeftPointer).TotalTime = KeypadQuestion(QuestionID).IndividualTime(Keypad(i).AnswerPointer)
                    IndividualQuestionWinnerKeypad(LeftPointer).Weight = Keypad(i).Weight
                    WinnerRank += 1
                Next
            End If

            ' AnswerWinner(0..10) is cleared. Index 0 is never used as a rank.
            For i = 0 To 10
                AnswerWinner(i) = 0
            Next

            ' Insertion by count: each key goes before the first ranked key with a smaller count,
            ' or into the first empty rank, and equal counts keep the lower key first. Example:
            ' NA(1)=4, NA(2)=7 and NA(3)=4 give the ranks 2, 1, 3.
            For i = KeypadQuestion(QuestionID).MinKey To KeypadQuestion(QuestionID).MaxKey
                MiddlePointer = 1
                While AnswerWinner(MiddlePointer) <> 0 AndAlso KeypadQuestion(QuestionID).NA(i) <= KeypadQuestion(QuestionID).NA(AnswerWinner(MiddlePointer))
                    MiddlePointer += 1
                End While
                ' The shift starts at MaxKey-1, so rank MaxKey is the last one written.
                For j = KeypadQuestion(QuestionID).MaxKey - 1 To MiddlePointer Step -1
                    AnswerWinner(j + 1) = AnswerWinner(j)
                Next
                AnswerWinner(MiddlePointer) = i
            Next
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Turns a text code into a display value. The first five characters are the tag. The rest can
    ''' hold, in order, a number n, ".k" for decimals, "(ref)" for the question, and "GROUP" with a
    ''' group number and "(ref)" for the grouping question. Any failure, a code shorter than five
    ''' characters included, returns "Syntax Error"; tags that do not apply or lack data return
    ''' "N/A".
    ''' </summary>
    Public Function TildeCode2Value(ByVal TildeCode As String) As String
        Dim CodeTag As String
        Dim GroupingOption As Integer
        Dim CheckID As Integer
        Dim IntegerPartA As String
        Dim DecimalPoint As Integer
        Dim DecimalsPart As String
        Dim QuestionRefPart As String
        Dim j As Integer
        Dim Found As Boolean
        Dim IntegerPartGrouping As String
        Dim n As Integer
        Dim k As Integer
        Dim QuestionRef As Integer
        Dim Group As Integer

        Dim TildeCodeArray(,) As Integer
        Dim TempSum As Integer
        Dim TempSum2 As Single
        Dim TempSum3 As Single
        Dim GroupingRefPart As String

        Dim TempKeypad As KeypadType
        Dim i As Integer
        Dim MaxValue As Integer
        Dim GroupStart As Integer
        Dim Bracket As Integer
        Dim GroupingRef As Integer

        Dim IQTempKeypad As KeypadType
        Dim TempAnswer As Integer
        Dim GroupAnswer As Integer

        Try
            Dim TildeCodeTemp As String

            ' Example: "~PANS2.1(-1)GROUP3(5)" splits into the tag "~PANS", n 2, k 1, question
            ' reference -1, group 3 and grouping reference 5.
            TildeCodeTemp = Trim(TildeCode)
            CodeTag = TildeCodeTemp.Substring(0, 5)
            IntegerPartA = TildeCodeTemp.Substring(5, TildeCodeTemp.Length - 5)
            DecimalsPart = "0"
            QuestionRefPart = "0"
            IntegerPartGrouping = "-99"
            GroupingRefPart = "0"
            ReDim TildeCodeArray(0, 0)

            If IntegerPartA.Length > 0 Then
                'Grouping
                GroupStart = IntegerPartA.ToUpper.IndexOf("GROUP")
                Select Case GroupStart
                    Case -1
                        IntegerPartGrouping = "-99"
                        GroupingRefPart = "0"
                    Case Else
                        ' Everything after "GROUP" is the grouping part, and the text before it
                        ' goes back to IntegerPartA. A "(" there splits off the grouping
                        ' reference, dropping the last character as the closing bracket. "(5)"
                        ' with no group number in front leaves group 0.
                        IntegerPartGrouping = IntegerPartA.Substring(GroupStart + 5, IntegerPartA.Length - GroupStart - 5)
                        IntegerPartA = IntegerPartA.Substring(0, IntegerPartA.Length - IntegerPartGrouping.Length - 5)
                        Bracket = IntegerPartGrouping.IndexOf("(")
                        Select Case Bracket
                            Case -1
                                GroupingRefPart = "0"
                            Case 0
                                GroupingRefPart = IntegerPartGrouping.Substring(Bracket + 1, IntegerPartGrouping.Length - Bracket - 2)
                                IntegerPartGrouping = "0"
                            Case Else
                                GroupingRefPart = IntegerPartGrouping.Substring(Bracket + 1, IntegerPartGrouping.Length - Bracket - 2)
                                IntegerPartGrouping = IntegerPartGrouping.Substring(0, Bracket)
                        End Select
                End Select
                ' Group
                Bracket = IntegerPartA.IndexOf("(")
                ' The same bracket rule applies to the question reference. "(5001)" alone, as
                ' ~MKON codes use it, leaves n 0 and a reference of 5001.
                Select Case Bracket
                    Case -1
                        QuestionRefPart = "0"
                    Case 0
                        QuestionRefPart = IntegerPartA.Substring(Bracket + 1, IntegerPartA.Length - Bracket - 2)
                        DecimalsPart = "0"
                        IntegerPartA = "0"
                    Case Else
                        QuestionRefPart = IntegerPartA.Substring(Bracket + 1, IntegerPartA.Length - Bracket - 2)
                        IntegerPartA = IntegerPartA.Substring(0, Bracket)
                End Select
                ' Question
                DecimalPoint = IntegerPartA.IndexOf(".")
                Select Case (DecimalPoint)
                    Case -1
                        DecimalsPart = "0"
                    Case 0
                        DecimalsPart = IntegerPartA.Substring(DecimalPoint + 1, IntegerPartA.Length - DecimalPoint - 1)
                        IntegerPartA = "0"
                    Case Else
                        DecimalsPart = IntegerPartA.Substring(DecimalPoint + 1, IntegerPartA.Length - DecimalPoint - 1)
                        IntegerPartA = IntegerPartA.Substring(0, DecimalPoint)
                End Select
            Else
                IntegerPartA = "0"
            End If


            ' Parts that are not numeric fall back: n, k and both references to 0, and the group
            ' to -99, which means no grouping.
            If IsNumeric(IntegerPartA) Then
                n = CInt(IntegerPartA)
            Else
                n = 0
            End If
            If IsNumeric(DecimalsPart) Then
                k = CInt(DecimalsPart)
            Else
                k = 0
            End If

            If IsNumeric(QuestionRefPart) Then
                QuestionRef = CInt(QuestionRefPart)
            Else
                QuestionRef = 0
            End If
            If IsNumeric(IntegerPartGrouping) Then
                Group = CInt(IntegerPartGrouping)
            Else
                Group = -99
            End If
            If IsNumeric(GroupingRefPart) Then
                GroupingRef = CInt(GroupingRefPart)
            Else
                GroupingRef = 0
            End If


            ' Question reference: a negative value is an offset from CurrentQuestion, 0 is the
            ' current question, and a positive value is a slide ID searched newest first among
            ' questions of the current presentation. A slide that is not found gives -99.
            Select Case (QuestionRef)
                Case Is < 0
                    CheckID = CurrentQuestion + QuestionRef
                Case 0
                    CheckID = CurrentQuestion
                Case Is > 0
                    Found = False
                    j = TotalQuestions
                    While j > 0 And Not Found
                        j = j - 1
                        Found = (KeypadQuestion(j).SlideID = QuestionRef And KeypadQuestion(j).PresentationName = KeypadQuestion(CurrentQuestion).PresentationName)
                    End While
                    If Found Then
                        CheckID = j
                    Else
                        CheckID = -99
                    End If
            End Select
            ' The grouping reference resolves the same way, except that 0 means
            ' CurrentGroupAssignment, which is -1 when there is none.
            Select Case (GroupingRef)
                Case Is < 0
                    GroupingOption = CurrentQuestion + GroupingRef
                Case 0
                    GroupingOption = CurrentGroupAssignment
                Case Is > 0
                    Found = False
                    j = TotalQuestions
                    While j > 0 And Not Found
                        j = j - 1
                        Found = (KeypadQuestion(j).SlideID = GroupingRef And KeypadQuestion(j).PresentationName = KeypadQuestion(CurrentQuestion).PresentationName)
                    End While
                    If Found Then
                        GroupingOption = j
                    Else
                        GroupingOption = -99
                    End If
            End Select

            ' Cross table of answers against groups, with the row at answer-1 and the column at
            ' group-1. It loops over slot indexes directly, which covers every active keypad
            ' because slots 0..ActiveKeypads-1 are all assigned. It runs before CheckID is
            ' validated, so an unresolved question or grouping here ends in "Syntax Error".
            If Group <> -99 Then
                ReDim TildeCodeArray(KeypadQuestion(CheckID).MaxKey - 1, KeypadQuestion(GroupingOption).MaxKey - 1)
                For i = 0 To KeypadQuestion(CheckID).MaxKey - 1
                    For j = 0 To KeypadQuestion(GroupingOption).MaxKey - 1
                        TildeCodeArray(i, j) = 0
                    Next
                Next
                For i = 0 To ActiveKeypads - 1
                    TempAnswer = KeypadQuestion(CheckID).IndividualAnswers(i)
                    GroupAnswer = KeypadQuestion(GroupingOption).IndividualAnswers(i)
                    ' A keypad counts only when it answered both questions with keys in range.
                    If (TempAnswer >= KeypadQuestion(CheckID).MinKey And TempAnswer <= KeypadQuestion(CheckID).MaxKey) AndAlso (GroupAnswer >= KeypadQuestion(GroupingOption).MinKey And GroupAnswer <= KeypadQuestion(GroupingOption).MaxKey) Then
                        TildeCodeArray(TempAnswer - 1, GroupAnswer - 1) += 1
                    End If
                Next
            End If
            ' Default result: an unknown tag, or one whose own range checks fail, stays "Syntax
            ' Error".
            TildeCode2Value = "Syntax Error"
            ' CheckID must name a stored question. Only the master-keypad tags work without one.
            If (CheckID >= 0 And CheckID < TotalQuestions) Or CodeTag.ToUpper = "~MKON" Or CodeTag.ToUpper = "~MOFF" Then
                Select Case CodeTag.ToUpper
                    Case "~TANS"
                        ' Group below 1 means no grouping, so the total is NR. With a group, the
                        ' total is that group's column of the cross table, counting members who
                        ' answered both questions.
                        If Group < 1 Then
                            TildeCode2Value = KeypadQuestion(CheckID).NR
                        Else
                            TempSum = 0
                            For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                TempSum += TildeCodeArray(i - 1, Group - 1)
                            Next
                            TildeCode2Value = TempSum
                        End If
                    Case "~NANS"
                        If Group < 1 Then
                            If n > 0 And n <= KeypadQuestion(CheckID).MaxKey Then
                                TildeCode2Value = KeypadQuestion(CheckID).NA(n)
                            End If
                        Else
                            If n > 0 And n <= KeypadQuestion(CheckID).MaxKey And Group > 0 And Group <= KeypadQuestion(GroupingOption).MaxKey Then
                                TildeCode2Value = TildeCodeArray(n - 1, Group - 1)
                            End If
                        End If
                    ' Percentage of answer n, shown to k decimals. With a group, the base is
                    ' either the group members who answered this question (BaseAnswersOnly) or all
                    ' members of the group. Example: 10 members, 8 answering and 2 choosing n give
                    ' 25.0% or 20.0% with k 1.
                    Case "~PANS"
                        If Group < 1 Then
                            If n > 0 And n <= KeypadQuestion(CheckID).MaxKey Then
                                If KeypadQuestion(CheckID).NR > 0 Then
                                    TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", 100 * KeypadQuestion(CheckID).NA(n) / KeypadQuestion(CheckID).NR) & "%"
                                Else
                                    TildeCode2Value = "N/A"
                                End If
                            End If
                        Else
                            If n > 0 And n <= KeypadQuestion(CheckID).MaxKey And Group > 0 And Group <= KeypadQuestion(GroupingOption).MaxKey Then
                                If KeypadQuestion(GroupingOption).NR > 0 Then
                                    If My.Settings.BaseAnswersOnly Then
                                        TempSum = 0
                                        For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                            TempSum += TildeCodeArray(i - 1, Group - 1)
                                        Next
                                        If TempSum > 0 Then
                                            TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", 100 * TildeCodeArray(n - 1, Group - 1) / TempSum) & "%"
                                        Else
                                            TildeCode2Value = "N/A"
                                        End If

                                    ElseIf KeypadQuestion(GroupingOption).NA(Group) > 0 Then
                                        TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", 100 * TildeCodeArray(n - 1, Group - 1) / KeypadQuestion(GroupingOption).NA(Group)) & "%"
                                    Else
                                        TildeCode2Value = "N/A"
                                    End If
                                Else
                                    TildeCode2Value = "N/A"
                                End If
                            End If
                        End If
                    ' Relative size as a fraction with 8 decimals. k 0 divides by the response
                    ' total; any other k divides by the largest answer count. Example: counts 3,
                    ' 6, 1 with NR 10 give 0.30000000 or 0.50000000 for n 1.
                    Case "~RSIZ"
                        If Group < 1 Then
                            If n > 0 And n <= KeypadQuestion(CheckID).MaxKey Then
                                If KeypadQuestion(CheckID).NR > 0 Then
                                    MaxValue = 0
                                    For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                        If KeypadQuestion(CheckID).NA(i) > MaxValue Then MaxValue = KeypadQuestion(CheckID).NA(i)
                                    Next
                                    If k = 0 Then
                                        TildeCode2Value = String.Format("{0:f8}", (KeypadQuestion(CheckID).NA(n) / KeypadQuestion(CheckID).NR))
                                    Else
                                        TildeCode2Value = String.Format("{0:f8}", (KeypadQuestion(CheckID).NA(n) / MaxValue))
                                    End If
                                Else
                                    TildeCode2Value = 0
                                End If
                            Else
                                TildeCode2Value = 0
                            End If
                        Else
                            ' The grouped form uses the group's column, with the same two bases as
                            ' ~PANS when k is 0 and the column's largest count otherwise.
                            If n > 0 And n <= KeypadQuestion(CheckID).MaxKey And Group > 0 And Group <= KeypadQuestion(GroupingOption).MaxKey Then
                                If KeypadQuestion(GroupingOption).NR > 0 Then
                                    MaxValue = 0
                                    For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                        If TildeCodeArray(i - 1, Group - 1) > MaxValue Then MaxValue = TildeCodeArray(i - 1, Group - 1)
                                    Next

                                    If k = 0 Then
                                        If My.Settings.BaseAnswersOnly Then
                                            TempSum = 0
                                            For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                                TempSum += TildeCodeArray(i - 1, Group - 1)
                                            Next
                                            If TempSum > 0 Then
                                                TildeCode2Value = String.Format("{0:f8}", (TildeCodeArray(n - 1, Group - 1) / TempSum))
                                            Else
                                                TildeCode2Value = 0
                                            End If
                                        ElseIf KeypadQuestion(GroupingOption).NA(Group) > 0 Then
                                            TildeCode2Value = String.Format("{0:f8}", (TildeCodeArray(n - 1, Group - 1) / KeypadQuestion(GroupingOption).NA(Group)))
                                        Else
                                            TildeCode2Value = 0
                                        End If
                                    Else
                                        If MaxValue > 0 Then
                                            TildeCode2Value = String.Format("{0:f8}", (TildeCodeArray(n - 1, Group - 1) / MaxValue))
                                        Else
                                            TildeCode2Value = 0
                                        End If
                                    End If
                                Else
                                    TildeCode2Value = 0
                                End If
                            Else
                                TildeCode2Value = 0
                            End If
                        End If
                    ' Count for the correct answer. Only correct answers 1..10 count, so the -99
                    ' of a question without one gives "N/A".
                    Case "~NCOR"
                        If Group < 1 Then
                            If KeypadQuestion(CheckID).CorrectAnswer >= 1 And KeypadQuestion(CheckID).CorrectAnswer <= 10 Then
                                TildeCode2Value = KeypadQuestion(CheckID).NA(KeypadQuestion(CheckID).CorrectAnswer)
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        Else
                            ' With a group, the count is the correct answer's cell in that group's
                            ' column.
                            If KeypadQuestion(CheckID).CorrectAnswer >= 1 And KeypadQuestion(CheckID).CorrectAnswer <= 10 Then
                                TildeCode2Value = TildeCodeArray(KeypadQuestion(CheckID).CorrectAnswer - 1, Group - 1)
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        End If
                    ' Share of correct answers to k decimals, with the same two group bases as
                    ' ~PANS.
                    Case "~PCOR"
                        If Group < 1 Then
                            If KeypadQuestion(CheckID).NR > 0 And KeypadQuestion(CheckID).CorrectAnswer >= 1 And KeypadQuestion(CheckID).CorrectAnswer <= 10 Then
                                TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", 100 * KeypadQuestion(CheckID).NA(KeypadQuestion(CheckID).CorrectAnswer) / KeypadQuestion(CheckID).NR) & "%"
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        Else
                            If KeypadQuestion(CheckID).NR > 0 And KeypadQuestion(CheckID).CorrectAnswer >= 1 And KeypadQuestion(CheckID).CorrectAnswer <= 10 Then
                                If My.Settings.BaseAnswersOnly Then
                                    TempSum = 0
                                    For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                        TempSum += TildeCodeArray(i - 1, Group - 1)
                                    Next
                                    If TempSum > 0 Then
                                        TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", (100 * TildeCodeArray(KeypadQuestion(CheckID).CorrectAnswer - 1, Group - 1) / TempSum)) & "%"
                                    Else
                                        TildeCode2Value = "N/A"
                                    End If

                                ElseIf KeypadQuestion(GroupingOption).NA(Group) > 0 Then
                                    TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", 100 * TildeCodeArray(KeypadQuestion(CheckID).CorrectAnswer - 1, Group - 1) / KeypadQuestion(GroupingOption).NA(Group)) & "%"
                                Else
                                    TildeCode2Value = "N/A"
                                End If
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        End If
                    ' Winner tags read the overall ranking from the last SortWinners call. n
                    ' counts from 1, and n 0 reaches index -1 and gives "Syntax Error".
                    Case "~WNAM"
                        If n <= ActiveKeypads Then
                            TempKeypad = WinnerKeypad(n - 1)
                            TildeCode2Value = TempKeypad.Name
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~WKID"
                        If n <= ActiveKeypads Then
                            TempKeypad = WinnerKeypad(n - 1)
                            TildeCode2Value = TempKeypad.KeypadID
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~WSCO"
                        If n <= ActiveKeypads Then
                            TempKeypad = WinnerKeypad(n - 1)
                            TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", TempKeypad.TotalScore)
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~WTIM"
                        If n <= ActiveKeypads Then
                            TempKeypad = WinnerKeypad(n - 1)
                            TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", TempKeypad.TotalTime)
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    ' Mean of the answer numbers weighted by their counts. Counts 2, 3, 5 for keys
                    ' 1, 2, 3 give 23/10 = 2.3.
                    Case "~AVER"
                        ' Mean estimate calculation
                        If Group < 1 Then
                            TempSum2 = 0
                            TempSum = 0
                            For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                TempSum2 += i * KeypadQuestion(CheckID).NA(i)
                                TempSum += KeypadQuestion(CheckID).NA(i)
                            Next
                            If TempSum > 0 Then
                                TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", TempSum2 / TempSum)
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        Else
                            TempSum3 = 0
                            TempSum = 0
                            For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                TempSum3 += i * TildeCodeArray(i - 1, Group - 1)
                                TempSum += TildeCodeArray(i - 1, Group - 1)
                            Next
                            If TempSum > 0 Then
                                TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", TempSum3 / TempSum)
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        End If
                    ' Sum of each answer number times its count. The counts 2, 3, 5 above give 23.
                    Case "~ASUM"
                        If Group < 1 Then
                            TempSum2 = 0
                            For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                TempSum2 += i * KeypadQuestion(CheckID).NA(i)
                            Next
                            TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", TempSum2)
                        Else
                            TempSum3 = 0
                            For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                TempSum3 += i * TildeCodeArray(i - 1, Group - 1)
                            Next
                            TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", TempSum3)
                        End If
                    ' The mean subtracted from 6.5, so a mean of 2.3 gives 4.2.
                    Case "~TYAA"
                        If Group < 1 Then
                            TempSum2 = 0
                            TempSum = 0
                            For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                TempSum2 += i * KeypadQuestion(CheckID).NA(i)
                                TempSum += KeypadQuestion(CheckID).NA(i)
                            Next
                            If TempSum > 0 Then
                                TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", 6.5 - (TempSum2 / TempSum))
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        Else
                            TempSum3 = 0
                            TempSum = 0
                            For i = KeypadQuestion(CheckID).MinKey To KeypadQuestion(CheckID).MaxKey
                                TempSum3 += i * TildeCodeArray(i - 1, Group - 1)
                                TempSum += TildeCodeArray(i - 1, Group - 1)
                            Next
                            If TempSum > 0 Then
                                TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", 6.5 - (TempSum3 / TempSum))
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        End If
                    ' List tags give one line per active keypad, in KeypadID order. With a group,
                    ' only keypads that chose that group in the grouping question are listed.
                    Case "~IKID"
                        If KeypadQuestion(CheckID).NR > 0 Then
                            TildeCode2Value = ""
                            For i = 0 To ActiveKeypads - 1
                                If Group > 0 Then
                                    If KeypadQuestion(GroupingOption).IndividualAnswers(Keypad(i).AnswerPointer) = Group Then TildeCode2Value &= Keypad(i).KeypadID.ToString & vbCrLf
                                Else
                                    TildeCode2Value &= Keypad(i).KeypadID.ToString & vbCrLf
                                End If
                            Next
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~INAM"
                        If KeypadQuestion(CheckID).NR > 0 Then
                            TildeCode2Value = ""
                            For i = 0 To ActiveKeypads - 1
                                If Group > 0 Then
                                    If KeypadQuestion(GroupingOption).IndividualAnswers(Keypad(i).AnswerPointer) = Group Then TildeCode2Value &= Keypad(i).Name.ToString & vbCrLf
                                Else
                                    TildeCode2Value &= Keypad(i).Name.ToString & vbCrLf
                                End If
                            Next
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    ' Each answer gets a random offset in [-0.125, 0.125) from Rnd, so answer 3
                    ' prints between 2.875 and 3.125 at k decimals. Keypads that did not answer
                    ' get an empty line, which keeps one line per keypad.
                    Case "~IANS"
                        If KeypadQuestion(CheckID).NR > 0 Then
                            TildeCode2Value = ""
                            For i = 0 To ActiveKeypads - 1
                                If Group > 0 Then
                                    If KeypadQuestion(GroupingOption).IndividualAnswers(Keypad(i).AnswerPointer) = Group Then
                                        If KeypadQuestion(CheckID).IndividualAnswers(Keypad(i).AnswerPointer) > 0 Then
                                            TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", KeypadQuestion(CheckID).IndividualAnswers(Keypad(i).AnswerPointer) + 0.25 * Rnd() - 0.125) & vbCrLf
                                        Else
                                            TildeCode2Value &= vbCrLf
                                        End If
                                    End If
                                Else
                                    If KeypadQuestion(CheckID).IndividualAnswers(Keypad(i).AnswerPointer) > 0 Then
                                        TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", (KeypadQuestion(CheckID).IndividualAnswers(Keypad(i).AnswerPointer) + 0.25 * Rnd() - 0.125)) & vbCrLf
                                    Else
                                        TildeCode2Value &= vbCrLf
                                    End If
                                End If
                            Next
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    ' Time on this question for each keypad, 0 for keypads that did not answer.
                    Case "~ITIM"
                        If KeypadQuestion(CheckID).NR > 0 Then
                            TildeCode2Value = ""
                            For i = 0 To ActiveKeypads - 1
                                If Group > 0 Then
                                    If KeypadQuestion(GroupingOption).IndividualAnswers(Keypad(i).AnswerPointer) = Group Then TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", (KeypadQuestion(CheckID).IndividualTime(Keypad(i).AnswerPointer))) & vbCrLf
                                Else
                                    TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", (KeypadQuestion(CheckID).IndividualTime(Keypad(i).AnswerPointer))) & vbCrLf
                                End If
                            Next
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    ' Session totals: TotalTime here, and TotalScore in ~ITOS.
                    Case "~ITOT"
                        If KeypadQuestion(CheckID).NR > 0 Then
                            TildeCode2Value = ""
                            For i = 0 To ActiveKeypads - 1
                                If Group > 0 Then
                                    If KeypadQuestion(GroupingOption).IndividualAnswers(Keypad(i).AnswerPointer) = Group Then TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", (Keypad(i).TotalTime)) & vbCrLf
                                Else
                                    TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", Keypad(i).TotalTime) & vbCrLf
                                End If
                            Next
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    ' This question's score for each keypad, 0 for wrong or missing answers.
                    Case "~ISCO"
                        If KeypadQuestion(CheckID).NR > 0 Then
                            TildeCode2Value = ""
                            For i = 0 To ActiveKeypads - 1
                                If Group > 0 Then
                                    If KeypadQuestion(GroupingOption).IndividualAnswers(Keypad(i).AnswerPointer) = Group Then TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", KeypadQuestion(CheckID).IndividualScore(Keypad(i).AnswerPointer)) & vbCrLf
                                Else
                                    TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", KeypadQuestion(CheckID).IndividualScore(Keypad(i).AnswerPointer)) & vbCrLf
                                End If
                            Next
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~ITOS"
                        If KeypadQuestion(CheckID).NR > 0 Then
                            TildeCode2Value = ""
                            For i = 0 To ActiveKeypads - 1
                                If Group > 0 Then
                                    If KeypadQuestion(GroupingOption).IndividualAnswers(Keypad(i).AnswerPointer) = Group Then TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", (Keypad(i).TotalScore)) & vbCrLf
                                Else
                                    TildeCode2Value &= String.Format("{0:f" & CStr(k) & "}", (Keypad(i).TotalScore)) & vbCrLf
                                End If
                            Next
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~QUES"
                        TildeCode2Value = KeypadQuestion(CheckID).Question
                    Case "~ANSW"
                        ' n must be 1..10; otherwise the value stays "Syntax Error".
                        If n > 0 And n <= 10 Then TildeCode2Value = KeypadQuestion(CheckID).AlternativeAnswers(n)
                    ' Group ranks use CurrentGroupAssignment, not the grouping reference in the
                    ' code. n may go up to the group question's MaxKey.
                    Case "~GWNA"
                        If CurrentGroupAssignment >= 0 Then
                            If n <= KeypadQuestion(CurrentGroupAssignment).MaxKey Then
                                TildeCode2Value = WinnerGroup(n).Name
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~GWSC"
                        If CurrentGroupAssignment >= 0 Then
                            If n <= KeypadQuestion(CurrentGroupAssignment).MaxKey Then
                                If My.Settings.CalcGroupMethod = 1 Then 'Average
                                    TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", WinnerGroup(n).AverageScore)
                                Else 'Best individual answer
                                    TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", WinnerGroup(n).BestIndividualScore)
                                End If
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~GWTI"
                        If CurrentGroupAssignment >= 0 Then
                            If n <= KeypadQuestion(CurrentGroupAssignment).MaxKey Then
                                If My.Settings.CalcGroupMethod = 1 Then 'Average
                                    TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", (WinnerGroup(n).AverageTime))
                                Else 'Best individual answer
                                    TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", (WinnerGroup(n).BestIndividualTime))
                                End If
                            Else
                                TildeCode2Value = "N/A"
                            End If
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    ' Re-sorts when the code asks about a question other than the last ranked one.
                    ' The per-question ranking exists only for questions with a correct answer.
                    Case "~QWNA"
                        If CheckID <> SortedQuestionID Then SortWinners(CheckID)
                        If n <= ActiveKeypads Then
                            IQTempKeypad = IndividualQuestionWinnerKeypad(n - 1)
                            TildeCode2Value = IQTempKeypad.Name
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~QWID"
                        If CheckID <> SortedQuestionID Then SortWinners(CheckID)
                        If n <= ActiveKeypads Then
                            IQTempKeypad = IndividualQuestionWinnerKeypad(n - 1)
                            TildeCode2Value = IQTempKeypad.KeypadID
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    Case "~QWSC"
                        If CheckID <> SortedQuestionID Then SortWinners(CheckID)
                        If n <= ActiveKeypads Then
                            IQTempKeypad = IndividualQuestionWinnerKeypad(n - 1)
                            TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", (IQTempKeypad.TotalScore))
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    ' Reads the per-question ranking as last sorted, without the re-sort check the
                    ' three tags above make.
                    Case "~QWTI"
                        If n <= ActiveKeypads Then
                            IQTempKeypad = IndividualQuestionWinnerKeypad(n - 1)
                            TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", (IQTempKeypad.TotalTime))
                        Else
                            TildeCode2Value = "N/A"
                        End If
                    ' Sorted-answer tags: AnswerWinner(n) is the key with the n-th largest count.
                    Case "~SNAN"
                        If CheckID <> SortedQuestionID Then SortWinners(CheckID)
                        If Group < 1 Then
                            If n > 0 And n <= KeypadQuestion(CheckID).MaxKey Then
                                TildeCode2Value = KeypadQuestion(CheckID).NA(AnswerWinner(n))
                            End If
                        End If
                    Case "~SPAN"
                        If CheckID <> SortedQuestionID Then SortWinners(CheckID)
                        If Group < 1 Then
                            If n > 0 And n <= KeypadQuestion(CheckID).MaxKey Then
                                If KeypadQuestion(CheckID).NR > 0 Then
                                    TildeCode2Value = String.Format("{0:f" & CStr(k) & "}", 100 * KeypadQuestion(CheckID).NA(AnswerWinner(n)) / KeypadQuestion(CheckID).NR) & "%"
                                Else
                                    TildeCode2Value = "N/A"
                                End If
                            End If
                        End If
                    Case "~SANS"
                        If CheckID <> SortedQuestionID Then SortWinners(CheckID)
                        ' Answer text of the n-th most chosen key, re-sorting first when needed.
                        If n > 0 And n <= 10 Then TildeCode2Value = KeypadQuestion(CheckID).AlternativeAnswers(AnswerWinner(n))
                    ' Example: "~MKON(5001)" turns on master keypad 5001, with the reference read
                    ' as a keypad ID instead of a question. ~MOFF returns presses from that keypad
                    ' to normal voting.
                    Case "~MKON"
                        MasterKeypad = True
                        MasterKeypadID = QuestionRef
                        TildeCode2Value = "Master keypad=" & String.Format("{0:#}", QuestionRef) & " on"
                    Case "~MOFF"
                        MasterKeypad = False
                        TildeCode2Value = "Master keypad off"
                End Select
            Else
                TildeCode2Value = "N/A"
            End If
        Catch
            TildeCode2Value = "Syntax Error"
        End Try
    End Function

    Private Sub SaveVotingCSV()
        Dim CSVFileName As String
        Dim CSVStreamWriter As System.IO.StreamWriter = Nothing
        Dim i As Integer
        i = 0
        Try
            ' The file name is built from the question number and the time, e.g. question index 2
            ' gives a name starting "\Q3-". The leading backslash joins the name to the folder
            ' path.
            CSVFileName = "\Q" & (CurrentQuestion + 1).ToString & "-" & String.Format("{0:yyMMdd}", Now) & "-" & String.Format("{0:HHmmss}", Now) & ".csv"
            Try
                ' The configured Path is tried first, and the desktop folder if opening there
                ' throws.
                CSVStreamWriter = New System.IO.StreamWriter(My.Settings.Path & CSVFileName, False)
            Catch
                CSVStreamWriter = New System.IO.StreamWriter(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & CSVFileName, False)
            End Try
            ' The header line is skipped when the file is loaded back.
            CSVStreamWriter.WriteLine("Presentation: " & KeypadQuestion(CurrentQuestion).PresentationName & ", SlideID: " & KeypadQuestion(CurrentQuestion).SlideID.ToString & ", Question: " & KeypadQuestion(CurrentQuestion).Question)
            ' One line per keypad in ID order: the ID, answer and time separated by tabs, or just
            ' the ID and a tab for keypads that did not answer.
            For i = 0 To ActiveKeypads - 1
                If KeypadQuestion(CurrentQuestion).IndividualAnswers(Keypad(i).AnswerPointer) >= KeypadQuestion(CurrentQuestion).MinKey And KeypadQuestion(CurrentQuestion).IndividualAnswers(Keypad(i).AnswerPointer) <= KeypadQuestion(CurrentQuestion).MaxKey Then
                    CSVStreamWriter.WriteLine(Keypad(i).KeypadID.ToString + vbTab + KeypadQuestion(CurrentQuestion).IndividualAnswers(Keypad(i).AnswerPointer).ToString + vbTab + KeypadQuestion(CurrentQuestion).IndividualTime(Keypad(i).AnswerPointer).ToString)
                Else
                    CSVStreamWriter.WriteLine(Keypad(i).KeypadID.ToString + vbTab)
                End If
            Next
            CSVStreamWriter.Close()
        Catch
            Try
                CSVStreamWriter.Close()
            Catch
            End Try
        End Try
    End Sub

    Private Sub RandomKeypressesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RandomKeypressesToolStripMenuItem.Click
        Dim RndID(100) As Long
        Try
            Dim Response As HITTsystem.ResponseType
            ' Rnd(-1) followed by Randomize with a fixed seed gives the same 100 IDs on each run,
            ' between 421000 and 427000, so repeated runs hit the same keypads. Repeated IDs act
            ' as answer changes, which Insert applies only when AllowChanges is on.
            Rnd(-1)
            Randomize(10)
            For i As Integer = 1 To 100
                RndID(i) = 421000 + CInt(6000 * Rnd())
            Next
            Rnd(-1)
            ' Re-seeded from the clock for keys and times.
            Randomize()
            For n As Integer = 1 To 100
                Response.ID = RndID(n)
                ' CInt(MaxKey*Rnd()+0.5) ranges over 0..MaxKey. Key 0 appears only when Rnd
                ' returns exactly 0, and Insert ignores it. Times fall between 0.5 and 20 seconds.
                Response.Key = CInt(KeypadQuestion(CurrentQuestion).MaxKey * Rnd() + 0.5)
                Response.Time = 0.5 + 19.5 * Rnd()
                Insert(Response.ID, Response.Key, Response.Time, CurrentQuestion)
            Next
        Catch
        End Try
    End Sub

    Private Sub LoadKeypressesFromBackupfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadKeypressesFromBackupfileToolStripMenuItem.Click
        Dim BackupfileName As String
        Dim ResultLine As String = ""
        Dim ResultLineItems() As String
        Try
            If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                BackupfileName = OpenFileDialog.FileName
                If System.IO.File.Exists(BackupfileName) Then
                    Dim ResultLog As New System.IO.StreamReader(BackupfileName)
                    ' The first line is the header written by SaveVotingCSV and is skipped.
                    ' Presses go into CurrentQuestion through Insert, so keypads that already
                    ' answered keep their answer unless changes are allowed.
                    If ResultLog.Peek <> -1 Then ResultLine = ResultLog.ReadLine()
                    While ResultLog.Peek <> -1
                        ResultLine = ResultLog.ReadLine()
                        ResultLineItems = Split(ResultLine, vbTab)
                        ' A line that fails to convert ends the load at that point with the error
                        ' message.
                        ' A line with the keypad ID alone is a keypad that did not answer.
                        If ResultLineItems(1) <> "" Then Insert(CLng(ResultLineItems(0)), CInt(ResultLineItems(1)), CSng(ResultLineItems(2)), CurrentQuestion)
                    End While
                    ResultLog.Dispose()
                End If
            End If
        Catch
            MsgBox("File cannot be read.", MsgBoxStyle.Exclamation, "Error")
        End Try
    End Sub

    Private Sub OnscreenKeypadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnscreenKeypadToolStripMenuItem.Click
        Try
            Dim KeypadDialog As New KeypadSimulatorDialog(Me)
            KeypadDialog.ShowDialog()
        Catch
        End Try
    End Sub

    Private Sub VotingTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VotingTimer.Tick
        Try
            ' Each tick moves the bar one Step. Past 70% of its range the bar turns orange.
            If ProgressBar.Value < ProgressBar.Maximum Then
                ProgressBar.Value += ProgressBar.Step
                If ProgressBar.Value > 0.7 * (ProgressBar.Maximum - ProgressBar.Minimum) Then
                    ProgressBar.ForeColor = Color.Orange
                End If
            Else
                ' At the end the bar turns red and the timer stops. With AdvanceSlide the vote is
                ' finalized and the show moves on, unless an automatic chart was just opened.
                ' Otherwise voting stops and the form stays up.
                ProgressBar.ForeColor = Color.Red
                VotingTimer.Enabled = False
                If KeypadQuestion(CurrentQuestion).AdvanceSlide Then
                    ' IsVoting keeps a vote that was already stopped by hand from being finalized
                    ' here.
                    If IsVoting Then
                        FinalizeVote()
                        If Not (KeypadQuestion(CurrentQuestion).AutoGenerateChart And NewDataToPlot) Then
                            Addin.PowerPointApp.ActivePresentation.SlideShowWindow.Activate()
                            Addin.PowerPointApp.ActivePresentation.SlideShowWindow.View.Next()
                        End If
                    End If
                Else
                    StopVote()
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Time-controlled weight: i = Time/TimeStep - 0.5, rounded to an Integer, gives the number of
    ''' steps, and the result is StartWeight + i*WeightStep clamped between StartWeight and
    ''' EndWeight. With StartWeight 5, WeightStep -1, TimeStep 10 and EndWeight 1: 4 s gives i 0 and
    ''' 5; 23 s gives 1.8, i 2 and 3; 60 s gives 5.5, i 6 and -1, clamped to 1. It reads
    ''' CurrentQuestion's settings.
    ''' </summary>
    Private Function Score(ByVal Time As Integer) As Single
        Try
            Dim i As Integer
            ' If TimeStep is 0, the division gives an infinite or NaN value, the Integer
            ' conversion throws, and the Catch returns this 1.
            Score = 1
            i = (Time) / KeypadQuestion(CurrentQuestion).TimeStep - 0.5
            Score = KeypadQuestion(CurrentQuestion).StartWeight + i * KeypadQuestion(CurrentQuestion).WeightStep
            ' The clamp follows the sign of the step: a falling weight is held between EndWeight
            ' and StartWeight, and a rising one between StartWeight and EndWeight.
            If KeypadQuestion(CurrentQuestion).WeightStep < 0 Then
                If Score < KeypadQuestion(CurrentQuestion).EndWeight Then Score = KeypadQuestion(CurrentQuestion).EndWeight
                If Score > KeypadQuestion(CurrentQuestion).StartWeight Then Score = KeypadQuestion(CurrentQuestion).StartWeight
            Else
                If Score > KeypadQuestion(CurrentQuestion).EndWeight Then Score = KeypadQuestion(CurrentQuestion).EndWeight
                If Score < KeypadQuestion(CurrentQuestion).StartWeight Then Score = KeypadQuestion(CurrentQuestion).StartWeight
            End If
        Catch

        End Try
    End Function

    Private Sub StartDelayTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartDelayTimer.Tick
        ' One-shot: the timer disables itself before starting the delayed vote for
        ' CurrentQuestion, which InitVote set to the new slot.
        StartDelayTimer.Enabled = False
        StartVote(CurrentQuestion)

    End Sub

    ''' <summary>
    ''' Draws a 3D point chart of two questions' answers: one jittered point per keypad that
    ''' answered both, plus a second series holding the mean point. Any failure returns the
    ''' syntaxerror resource image.
    ''' </summary>
    Public Function RiskGraph(ByVal TildeCode As String, ByVal Height As Single, ByVal Width As Single) As Image
        Dim ShapeGraph As Super2d3dGraphLibrary.Super2d3dGraph
        Dim SeriesFactory1 As Super2d3dGraphLibrary.SeriesFactory
        Dim SlideList As String = ""
        Dim i As Integer
        Dim n As Integer
        Dim SlideID1 As Integer
        Dim SlideID2 As Integer
        Dim Found As Boolean = False

        Try
            Dim TildeCodeTemp As String
            Dim MeanX, MeanY As Single
            MeanX = 0
            MeanY = 0
            n = 0
            TildeCodeTemp = Trim(TildeCode)
            ' The slide list starts after the code's first 11 characters and stops before its last
            ' one. Its first three characters are one slide ID and everything after the fourth is
            ' the other, so "003,005" gives slides 3 and 5.
            SlideList = Trim(TildeCodeTemp.Substring(11, TildeCodeTemp.Length - 12))

            If IsNumeric(SlideList.Substring(0, 3)) Then
                SlideID1 = CInt(SlideList.Substring(0, 3))
                Found = False
                i = TotalQuestions
                While i > 0 And Not Found
                    i = i - 1
                    ' Slide IDs are matched within the active presentation, newest first. If no
                    ' question matches, the slide number itself is then used as the question
                    ' index.
                    Found = (KeypadQuestion(i).SlideID = SlideID1 And KeypadQuestion(i).PresentationName = Addin.PowerPointApp.ActivePresentation.Name)
                End While
                If Found Then SlideID1 = i
            End If

            If IsNumeric(Trim(SlideList.Substring(4, SlideList.Length - 4))) Then
                SlideID2 = CInt(Trim(SlideList.Substring(4, SlideList.Length - 4)))
                Found = False
                i = TotalQuestions
                While i > 0 And Not Found
                    i = i - 1
                    Found = (KeypadQuestion(i).SlideID = SlideID2 And KeypadQuestion(i).PresentationName = Addin.PowerPointApp.ActivePresentation.Name)
                End While
                If Found Then SlideID2 = i
            End If

            ShapeGraph = New Super2d3dGraphLibrary.Super2d3dGraph()
            With ShapeGraph
                .AutoRefresh = False
                .Reset(True)
                ' Round(x+0.5) sizes the image up, so 300.2 becomes 301.
                .Height = CInt(Round(Height + 0.5, 0))
                .Width = CInt(Round(Width + 0.5, 0))
                .Title = ""
                .LicenseeIdentifier = "YOUR_LICENSEE_ID"
                .BorderStyle = System.Windows.Forms.BorderStyle.None
                .BorderColor = Color.Transparent
                .BackStyle = Super2d3dGraphLibrary.STYLEBACKGROUND.STYLEBACKGROUNDTRANSPARENT
                .BackColor = Color.Transparent
                .HotSpotsEnabled = False
                .Style = Super2d3dGraphLibrary.STYLE2D3D.STYLEPoint3D
                .ShowValues = False
                .ShowLegend = False
                .ShowDataTable = False
                .SeriesPointStyle = New Super2d3dGraphLibrary.STYLEPOINT() {Super2d3dGraphLibrary.STYLEPOINT.STYLEPOINTSPHERE, Super2d3dGraphLibrary.STYLEPOINT.STYLEPOINTREGULARCUBE}
                .SeriesPointSize = New Integer() {5, 10}
                .SeriesColor = New Color() {Color.Blue, Color.Black}
                .WallsBackStyle = Super2d3dGraphLibrary.STYLEWALLBACKGROUND.STYLEWALLBACKGROUNDNONE
                .XAxisScaleMode = Super2d3dGraphLibrary.SCALEMODE.SCALEMODEMINMAX
                ' The axes span half a unit past the first and last key, so every key's points
                ' fall inside the range.
                .XAxisScaleMinimum = KeypadQuestion(SlideID1).MinKey - 0.5
                .XAxisScaleMaximum = KeypadQuestion(SlideID1).MaxKey + 0.5
                .XAxisDividersCount = 1
                .ShowXAxis = False
                .YAxisLeftWidth = 1
                .YAxisScaleMode = Super2d3dGraphLibrary.SCALEMODE.SCALEMODEMINMAX
                .YAxisScaleMinimum = KeypadQuestion(SlideID2).MinKey - 0.5
                .YAxisScaleMaximum = KeypadQuestion(SlideID2).MaxKey + 0.5
                .YAxisDividersCount = 1
                .XAxisHeight = 1
                .ShowYAxis = False
                .ShowItemsLegend = False
                SeriesFactory1 = New Super2d3dGraphLibrary.SeriesFactory()
                If KeypadQuestion(SlideID1).NR > 0 And KeypadQuestion(SlideID2).NR > 0 Then
                    For i = 0 To ActiveKeypads - 1
                        If KeypadQuestion(SlideID1).IndividualAnswers(Keypad(i).AnswerPointer) > 0 And KeypadQuestion(SlideID2).IndividualAnswers(Keypad(i).AnswerPointer) > 0 Then
                            ' Each point is jittered by up to 0.2 either way, so keypads with
                            ' identical answers do not land on one spot. The means use the
                            ' unjittered answers.
                            SeriesFactory1.AddPoint(KeypadQuestion(SlideID1).IndividualAnswers(Keypad(i).AnswerPointer) + 0.4 * Rnd() - 0.2, KeypadQuestion(SlideID2).IndividualAnswers(Keypad(i).AnswerPointer) + 0.4 * Rnd() - 0.2)
                            MeanX += KeypadQuestion(SlideID1).IndividualAnswers(Keypad(i).AnswerPointer)
                            MeanY += KeypadQuestion(SlideID2).IndividualAnswers(Keypad(i).AnswerPointer)
                            n += 1
                        End If
                    Next
                End If
                ' The mean series is added only when at least one keypad answered both questions;
                ' otherwise the chart is drawn empty.
                If n > 0 Then
                    SeriesFactory1.NewSerie()
                    SeriesFactory1.AddPoint(MeanX / n, MeanY / n)
                    SeriesFactory1.ApplyTo(ShapeGraph)
                End If
                .RefreshChart()
            End With

            ' The image is taken before the graph control is disposed.
            RiskGraph = ShapeGraph.Image
            ShapeGraph.Dispose()
        Catch
            RiskGraph = My.Resources.syntaxerror
        End Try
    End Function

    ''' <summary>
    ''' Builds a chart image for one question, optionally split by a grouping question, using that
    ''' question's chart type, plot and color settings. A code with no slide list, a grouping with
    ''' no responses, or any failure gives the syntaxerror image.
    ''' </summary>
    Public Function Graph(ByVal TildeCode As String, ByVal Height As Single, ByVal Width As Single) As Image
        Dim i As Integer
        Dim j As Integer
        Dim LineLength As Integer
        Dim QuestionID As Integer = -99
        Dim GroupingID As Integer = -99
        Dim TildeCodeArray(,) As Integer
        Dim SumAnswer As Integer
        Dim MaxPercent As Single = 0
        Dim MaxValue As Integer = 0
        Dim k As Integer
        Dim ValueLabels() As System.Collections.ArrayList
        Dim SeriesColor() As Drawing.Color
        Dim ValueColors() As System.Collections.ArrayList
        Dim ValueLabelsString() As String

        Dim SerieNumber As Integer
        Dim Found As Boolean
        Dim ValueLabelsTemp() As System.Collections.ArrayList
        Dim SerieValues() As System.Collections.ArrayList
        Dim TempAnswer As Integer
        Dim diffanswer As Integer


        Try
            Dim TildeCodeTemp As String = Trim(TildeCode)
            Dim SlideList As String = ""
            ReDim TildeCodeArray(0, 0)
            SumAnswer = 0
            SerieNumber = 0
            ReDim SerieValues(0)
            ReDim ValueLabelsTemp(0)
            ReDim ValueLabels(0)
            ReDim ValueColors(0)

            ' The slide list lies between the code's first 7 characters and its last one, holding
            ' "q" or "q,g" slide IDs.
            If TildeCodeTemp.Length > 7 Then SlideList = Trim(TildeCodeTemp.Substring(7, TildeCodeTemp.Length - 8))
            If SlideList.Length > 0 Then
                If SlideList.Contains(",") Then
                    If IsNumeric(Trim(SlideList.Substring(0, SlideList.IndexOf(",")))) Then QuestionID = CInt(Trim(SlideList.Substring(0, SlideList.IndexOf(","))))
                    If IsNumeric(Trim(SlideList.Substring(SlideList.IndexOf(",") + 1, SlideList.Length - SlideList.IndexOf(",") - 1))) Then GroupingID = CInt(Trim(SlideList.Substring(SlideList.IndexOf(",") + 1, SlideList.Length - SlideList.IndexOf(",") - 1)))
                Else
                    If IsNumeric(SlideList) Then QuestionID = CInt(SlideList)
                End If
                ' IDs are matched in the active presentation, newest first. An unmatched number is
                ' used as a question index as it stands.
                Found = False
                i = TotalQuestions
                While i > 0 And Not Found
                    i = i - 1
                    Found = (KeypadQuestion(i).SlideID = QuestionID And KeypadQuestion(i).PresentationName = Addin.PowerPointApp.ActivePresentation.Name)
                End While
                If Found Then QuestionID = i
                If GroupingID <> -99 Then
                    Found = False
                    i = TotalQuestions
                    While i > 0 And Not Found
                        i = i - 1
                        Found = (KeypadQuestion(i).SlideID = GroupingID And KeypadQuestion(i).PresentationName = Addin.PowerPointApp.ActivePresentation.Name)
                    End While
                    If Found Then GroupingID = i
                End If

                Dim ShapeGraph As Super2d3dGraphLibrary.Super2d3dGraph = New Super2d3dGraphLibrary.Super2d3dGraph

                With ShapeGraph
                    .AutoRefresh = False
                    .Reset(True)
                    .Height = 768
                    .Width = 1024

                    .Title = ""
                    .LicenseeIdentifier = "YOUR_LICENSEE_ID"
                    .BorderStyle = System.Windows.Forms.BorderStyle.None
                    .BorderColor = Color.Transparent
                    .BackStyle = Super2d3dGraphLibrary.STYLEBACKGROUND.STYLEBACKGROUNDTRANSPARENT
                    .BackColor = Color.Transparent
                    .HotSpotsEnabled = False
                    .WallsBackStyle = Super2d3dGraphLibrary.STYLEWALLBACKGROUND.STYLEWALLBACKGROUNDNONE
                    .WallStyle = Super2d3dGraphLibrary.STYLEWALLS.STYLEWALLNONE
                    .LegendText = ""
                    .ValuesBackColor = Color.White
                    .ValuesLocationStyle = Super2d3dGraphLibrary.STYLECAPTIONLOCATION.STYLECAPTIONLOCATIONOUTSIDEEND
                    .DataTableFont = New System.Drawing.Font("Arial", 14, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .LegendFont = New System.Drawing.Font("Arial", 20, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .TitleFont = New System.Drawing.Font("Arial", 24, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .ValuesFont = New System.Drawing.Font("Arial", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .XAxisTitleFont = New System.Drawing.Font("Arial", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .XAxisValuesFont = New System.Drawing.Font("Arial", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .YAxisTitleFont = New System.Drawing.Font("Arial", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .YAxisValuesFont = New System.Drawing.Font("Arial", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .ZAxisTitleFont = New System.Drawing.Font("Arial", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
                    .ZAxisValuesFont = New System.Drawing.Font("Arial", 18, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

                    ' Ungrouped: one column of counts, weighted when ShowWeighted is on.
                    ' MaxPercent is the largest share of the sum, so counts 2, 3, 5 give 0.5.
                    If GroupingID = -99 Then
                        ReDim TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, 0)
                        For i = 0 To KeypadQuestion(QuestionID).MaxKey - 1
                            If KeypadQuestion(QuestionID).ShowWeighted Then
                                TildeCodeArray(i, 0) = KeypadQuestion(QuestionID).WeightedNA(i + 1)
                                SumAnswer += KeypadQuestion(QuestionID).WeightedNA(i + 1)
                            Else
                                TildeCodeArray(i, 0) = KeypadQuestion(QuestionID).NA(i + 1)
                                SumAnswer += KeypadQuestion(QuestionID).NA(i + 1)
                            End If
                        Next
                        For i = 0 To KeypadQuestion(QuestionID).MaxKey - 1
                            If TildeCodeArray(i, 0) > MaxValue Then MaxValue = TildeCodeArray(i, 0)
                            If SumAnswer > 0 Then
                                If TildeCodeArray(i, 0) / SumAnswer > MaxPercent Then
                                    MaxPercent = TildeCodeArray(i, 0) / SumAnswer
                                End If
                            End If
                        Next
                    Else
                        ' Grouped: rows 0..MaxKey-1 hold the counts per answer and group, and the
                        ' extra row MaxKey holds each group's total, the base for percentages
                        ' within that group.
                        If KeypadQuestion(GroupingID).NR > 0 Then
                            ReDim TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, KeypadQuestion(GroupingID).MaxKey - 1)
                            For i = 0 To KeypadQuestion(QuestionID).MaxKey
                                For j = 0 To KeypadQuestion(GroupingID).MaxKey - 1
                                    TildeCodeArray(i, j) = 0
                                Next
                            Next
                            ' Keypads count only when they answered both questions with keys in
                            ' range.
                            For i = 0 To ActiveKeypads - 1
                                TempAnswer = KeypadQuestion(QuestionID).IndividualAnswers(Keypad(i).AnswerPointer)
                                diffanswer = KeypadQuestion(GroupingID).IndividualAnswers(Keypad(i).AnswerPointer)
                                If (TempAnswer >= KeypadQuestion(QuestionID).MinKey And TempAnswer <= KeypadQuestion(QuestionID).MaxKey) AndAlso (diffanswer >= KeypadQuestion(GroupingID).MinKey And diffanswer <= KeypadQuestion(GroupingID).MaxKey) Then
                                    If KeypadQuestion(QuestionID).ShowWeighted Then
                                        TildeCodeArray(TempAnswer - 1, diffanswer - 1) += Keypad(i).Weight
                                        SumAnswer += Keypad(i).Weight
                                        TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, diffanswer - 1) += Keypad(i).Weight
                                    Else
                                        TildeCodeArray(TempAnswer - 1, diffanswer - 1) += 1
                                        SumAnswer += 1
                                        TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, diffanswer - 1) += 1
                                    End If
                                End If
                            Next
                            For i = 0 To KeypadQuestion(QuestionID).MaxKey - 1
                                For j = 0 To KeypadQuestion(GroupingID).MaxKey - 1
                                    If TildeCodeArray(i, j) > MaxValue Then MaxValue = TildeCodeArray(i, j)
                                    If TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, j) > 0 Then
                                        If TildeCodeArray(i, j) / TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, j) > MaxPercent Then
                                            MaxPercent = TildeCodeArray(i, j) / TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, j)
                                        End If
                                    End If
                                Next
                            Next
                        Else
                            Graph = My.Resources.syntaxerror
                            Exit Function
                        End If
                    End If

                    If GroupingID <> -99 Then
                        ReDim SerieValues(KeypadQuestion(GroupingID).MaxKey - 1)
                        ReDim ValueLabelsTemp(KeypadQuestion(GroupingID).MaxKey - 1)
                        ReDim ValueColors(KeypadQuestion(GroupingID).MaxKey - 1)
                        ReDim ValueLabels(KeypadQuestion(GroupingID).MaxKey - 1)
                    End If
                    ReDim ValueLabelsString(KeypadQuestion(QuestionID).MaxKey - 1)
                    .XAxisLabelsRotated90 = False
                    .XAxisHeight = 100
                    ' ChartType picks the style: 0 column, 1 bar with rotated labels, 2 pie, 3
                    ' cone, 4 stacked column.
                    Select Case KeypadQuestion(QuestionID).ChartType
                        Case 0 'Column
                            .Style = Super2d3dGraphLibrary.STYLE2D3D.STYLEColumn3D
                        Case 1 'Bar
                            .Style = Super2d3dGraphLibrary.STYLE2D3D.STYLEBar3D
                            .XAxisLabelsRotated90 = True
                        Case 2 'Pie
                            .Style = Super2d3dGraphLibrary.STYLE2D3D.STYLEPie3D
                        Case 3
                            .Style = Super2d3dGraphLibrary.STYLE2D3D.STYLECone3D
                            ' Cone width from the answer count: 4 answers give Round(0.9*1024/4) -
                            ' 30 = 230 - 30 = 200.
                            .Thickness = CInt(Round(0.9 * ShapeGraph.Width / (KeypadQuestion(QuestionID).MaxKey - KeypadQuestion(QuestionID).MinKey + 1), 0) - 30)
                        Case 4
                            .Style = Super2d3dGraphLibrary.STYLE2D3D.STYLEStackedColumn3D
                    End Select

                    .ShowXAxis = False
                    .ShowYAxis = False
                    .ShowZAxis = False
                    .ShowValues = True
                    .ShowLegend = False
                    .ShowItemsLegend = False
                    .ShowDataTable = False
                    .ShowLegendInDataTable = False
                    If KeypadQuestion(QuestionID).ShowWeighted Then
                        .Title = vbCrLf & KeypadQuestion(QuestionID).Question & vbCrLf & "(Weighted result)"
                    Else
                        .Title = vbCrLf & KeypadQuestion(QuestionID).Question
                    End If

                    ' The label wrap width shrinks with more answers: 4 answers give 25 characters
                    ' and 10 give 10.
                    LineLength = CInt(Round(100 / (KeypadQuestion(QuestionID).MaxKey - KeypadQuestion(QuestionID).MinKey + 1), 0))
                    ' Pie and stacked charts keep their default axes; the other styles get a Y
                    ' axis starting at 0.
                    If .Style <> Super2d3dGraphLibrary.STYLE2D3D.STYLEPie3D And .Style <> Super2d3dGraphLibrary.STYLE2D3D.STYLEStackedColumn3D Then
                        .YAxisScaleMode = Super2d3dGraphLibrary.SCALEMODE.SCALEMODEMINMAX
                        .YAxisScaleMinimum = 0
                        .ShowXAxis = True
                        .ShowYAxis = True
                        If Not KeypadQuestion(QuestionID).PlotAbsoluteValues Then
                            .YAxisNumericFormat = "0%"
                            .ValuesFormat = "0%"
                            ' Percent scale: below 70% the top is MaxPercent plus 5 points rounded
                            ' to tenths, so 0.42 gives 0.5 with 5 dividers; otherwise the top is
                            ' 100% with 10 dividers.
                            If MaxPercent < 0.7 Then
                                .YAxisScaleMaximum = Round(MaxPercent + 0.05, 1)
                                .YAxisDividersCount = CInt(10 * .YAxisScaleMaximum)
                            Else
                                .YAxisScaleMaximum = 1
                                .YAxisDividersCount = 10
                            End If
                        Else
                            .YAxisNumericFormat = "0"
                            .ValuesFormat = "0"
                            ' Count scale: 5 or 10 for small counts, steps of 10 up to 150 and
                            ' steps of 50 above. 37 gives Round(4.2) = 4, so a top of 40 with 4
                            ' dividers; 163 gives Round(3.76) = 4, so 200 with 4 dividers.
                            If MaxValue <= 5 Then
                                .YAxisScaleMaximum = 5
                                .YAxisDividersCount = 5
                            ElseIf MaxValue <= 10 Then
                                .YAxisScaleMaximum = 10
                                .YAxisDividersCount = 10
                            ElseIf MaxValue <= 150 Then
                                .YAxisScaleMaximum = CInt(10 * Round(MaxValue / 10 + 0.5, 0))
                                .YAxisDividersCount = CInt(.YAxisScaleMaximum / 10)
                            Else
                                .YAxisScaleMaximum = CInt(50 * Round(MaxValue / 50 + 0.5, 0))
                                .YAxisDividersCount = CInt(.YAxisScaleMaximum / 50)
                            End If
                        End If
                    End If

                    ' Ungrouped series: one value per answer, as a share of SumAnswer or as a
                    ' count. With HideAnswer every bar is red.
                    If GroupingID = -99 Then
                        k = 1
                        SerieValues(SerieNumber) = New ArrayList()
                        ValueLabelsTemp(SerieNumber) = New ArrayList()
                        ValueLabels(SerieNumber) = New ArrayList()
                        ValueColors(SerieNumber) = New ArrayList()
                        For i = KeypadQuestion(QuestionID).MinKey To KeypadQuestion(QuestionID).MaxKey
                            If Not KeypadQuestion(QuestionID).PlotAbsoluteValues Then
                                If SumAnswer > 0 Then
                                    SerieValues(SerieNumber).Add(TildeCodeArray(i - 1, k - 1) / SumAnswer)
                                    ValueLabelsTemp(SerieNumber).Add(0)
                                    ValueLabels(SerieNumber).Add(String.Format("{0:0%}", TildeCodeArray(i - 1, k - 1) / SumAnswer))
                                    ValueLabelsString(i - KeypadQuestion(QuestionID).MinKey) = WrapText(KeypadQuestion(QuestionID).AlternativeAnswers(i), LineLength)
                                Else
                                    SerieValues(SerieNumber).Add(0)
                                    ValueLabelsTemp(SerieNumber).Add(0)
                                    ValueLabels(SerieNumber).Add("N/A")
                                    ValueLabelsString(i - KeypadQuestion(QuestionID).MinKey) = WrapText(KeypadQuestion(QuestionID).AlternativeAnswers(i), LineLength)
                                End If
                            Else
                                SerieValues(SerieNumber).Add(TildeCodeArray(i - 1, k - 1))
                                ValueLabelsTemp(SerieNumber).Add(0)
                                ValueLabels(SerieNumber).Add(String.Format("{0:0}", TildeCodeArray(i - 1, k - 1)))
                                ValueLabelsString(i - KeypadQuestion(QuestionID).MinKey) = WrapText(KeypadQuestion(QuestionID).AlternativeAnswers(i), LineLength)
                            End If
                            If KeypadQuestion(QuestionID).HideAnswer Then
                                ValueColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(255, 0, 0)))
                            Else
                                ValueColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(KeypadQuestion(QuestionID).Color(i).R, KeypadQuestion(QuestionID).Color(i).G, KeypadQuestion(QuestionID).Color(i).B)))
                            End If
                        Next
                        .Series = SerieValues
                        .ItemsLegend = ValueLabelsString
                        If .Style <> Super2d3dGraphLibrary.STYLE2D3D.STYLEPie3D And .Style <> Super2d3dGraphLibrary.STYLE2D3D.STYLEStackedColumn3D Then .ItemColors = ValueColors
                    Else
                        ' Grouped: one series per group, each bar a share of that group's total
                        ' row or a count.
                        For k = KeypadQuestion(GroupingID).MinKey To KeypadQuestion(GroupingID).MaxKey

                            SerieValues(SerieNumber) = New ArrayList()
                            ValueLabelsTemp(SerieNumber) = New ArrayList()
                            ValueLabels(SerieNumber) = New ArrayList()
                            ValueColors(SerieNumber) = New ArrayList()
                            For i = KeypadQuestion(QuestionID).MinKey To KeypadQuestion(QuestionID).MaxKey
                                If Not KeypadQuestion(QuestionID).PlotAbsoluteValues Then
                                    If KeypadQuestion(QuestionID).MaxKey > 0 Then
                                        If TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, k - 1) > 0 Then
                                            SerieValues(SerieNumber).Add(TildeCodeArray(i - 1, k - 1) / TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, k - 1))
                                            ValueLabelsTemp(SerieNumber).Add(0)
                                            ValueLabels(SerieNumber).Add(String.Format("{0:0%}", TildeCodeArray(i - 1, k - 1) / TildeCodeArray(KeypadQuestion(QuestionID).MaxKey, k - 1)))
                                            ValueLabelsString(i - KeypadQuestion(QuestionID).MinKey) = WrapText(KeypadQuestion(QuestionID).AlternativeAnswers(i), LineLength)
                                        Else
                                            SerieValues(SerieNumber).Add(0)
                                            ValueLabelsTemp(SerieNumber).Add(0)
                                            ValueLabels(SerieNumber).Add("N/A")
                                            ValueLabelsString(i - KeypadQuestion(QuestionID).MinKey) = WrapText(KeypadQuestion(QuestionID).AlternativeAnswers(i), LineLength)
                                        End If
                                    Else
                                        SerieValues(SerieNumber).Add(0)
                                        ValueLabelsTemp(SerieNumber).Add(0)
                                        ValueLabels(SerieNumber).Add("N/A")
                                        ValueLabelsString(i - KeypadQuestion(QuestionID).MinKey) = WrapText(KeypadQuestion(QuestionID).AlternativeAnswers(i), LineLength)
                                    End If
                                Else
                                    SerieValues(SerieNumber).Add(TildeCodeArray(i - 1, k - 1))
                                    ValueLabelsTemp(SerieNumber).Add(0)
                                    ValueLabels(SerieNumber).Add(String.Format("{0:0}", TildeCodeArray(i - 1, k - 1)))
                                    ValueLabelsString(i - KeypadQuestion(QuestionID).MinKey) = WrapText(KeypadQuestion(QuestionID).AlternativeAnswers(i), LineLength)
                                End If
                                ' Bar colors come from the group, except that the correct answer's
                                ' bar takes its own answer color unless HideAnswer is on.
                                If KeypadQuestion(QuestionID).HasCorrectAnswer Then
                                    If KeypadQuestion(QuestionID).HideAnswer Then
                                        ValueColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(KeypadQuestion(GroupingID).Color(k).R, KeypadQuestion(GroupingID).Color(k).G, KeypadQuestion(GroupingID).Color(k).B)))
                                    Else
                                        If KeypadQuestion(QuestionID).CorrectAnswer = i Then
                                            ValueColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(KeypadQuestion(QuestionID).Color(i).R, KeypadQuestion(QuestionID).Color(i).G, KeypadQuestion(QuestionID).Color(i).B)))
                                        Else
                                            ValueColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(KeypadQuestion(GroupingID).Color(k).R, KeypadQuestion(GroupingID).Color(k).G, KeypadQuestion(GroupingID).Color(k).B)))
                                        End If
                                    End If
                                Else
                                    ValueColors(SerieNumber).Add(System.Drawing.ColorTranslator.FromOle(RGB(KeypadQuestion(GroupingID).Color(k).R, KeypadQuestion(GroupingID).Color(k).G, KeypadQuestion(GroupingID).Color(k).B)))
                                End If
                            Next
                            ' SerieNumber stops at MaxKey-1, the last index of arrays sized from the
                            ' group question's answer count.
                            If k < KeypadQuestion(GroupingID).MaxKey Then SerieNumber += 1
                        Next

                        .Series = SerieValues
                        ' Series legend texts and colors come from the grouping question's
                        ' answers, stored from index 0.
                        Dim SeriesLegendText(KeypadQuestion(GroupingID).MaxKey - KeypadQuestion(GroupingID).MinKey) As String
                        Dim SeriesColor2(KeypadQuestion(GroupingID).MaxKey - KeypadQuestion(GroupingID).MinKey) As System.Drawing.Color
                        For k = 1 To KeypadQuestion(GroupingID).MaxKey
                            SeriesLegendText(k - 1) = KeypadQuestion(GroupingID).AlternativeAnswers(k)
                            SeriesColor2(k - 1) = System.Drawing.ColorTranslator.FromOle(RGB(KeypadQuestion(GroupingID).Color(k).R, KeypadQuestion(GroupingID).Color(k).G, KeypadQuestion(GroupingID).Color(k).B))
                        Next
                        .ItemsLegend = ValueLabelsString
                        .SeriesLegend = SeriesLegendText
                        .SeriesColor = SeriesColor2
                        .ItemColors = ValueColors
                        .ShowLegend = True
                    End If
                    ' Pie and stacked charts color by answer instead of by item, all red when a
                    ' correct answer is hidden.
                    If .Style = Super2d3dGraphLibrary.STYLE2D3D.STYLEPie3D Or .Style = Super2d3dGraphLibrary.STYLE2D3D.STYLEStackedColumn3D Then
                        ReDim SeriesColor(KeypadQuestion(QuestionID).MaxKey - 1)
                        If Not KeypadQuestion(QuestionID).PlotAbsoluteValues Then
                            .ValuesFormat = "0%"
                        Else
                            .ValuesFormat = "0"
                        End If
                        If KeypadQuestion(QuestionID).HasCorrectAnswer And KeypadQuestion(QuestionID).HideAnswer Then
                            For i = 1 To KeypadQuestion(QuestionID).MaxKey
                                SeriesColor(i - 1) = Drawing.Color.Red
                            Next
                        Else
                            For i = 1 To KeypadQuestion(QuestionID).MaxKey
                                SeriesColor(i - 1) = System.Drawing.ColorTranslator.FromOle(RGB(KeypadQuestion(QuestionID).Color(i).R, KeypadQuestion(QuestionID).Color(i).G, KeypadQuestion(QuestionID).Color(i).B))
                            Next
                        End If
                        .SeriesColor = SeriesColor
                        .ShowItemsLegend = True
                    End If
                    .AutoRefresh = True
                    .RefreshChart()
                End With
                ' The image is taken before the graph control is disposed.
                Graph = ShapeGraph.Image
                ShapeGraph.Dispose()
            Else
                Graph = My.Resources.syntaxerror
            End If
        Catch
            Graph = My.Resources.syntaxerror
        End Try
    End Function

    Public Sub UpdatePresentationName(ByVal FromName As String, ByVal ToName As String)
        ' Renames every slot, used or not, so lookups that compare PresentationName keep finding
        ' the questions under the new name.
        Try
            Dim i As Integer
            For i = 0 To My.Settings.MaxQuestions - 1
                If KeypadQuestion(i).PresentationName = FromName Then KeypadQuestion(i).PresentationName = ToName
            Next

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Splits text into lines joined by CR LF. A single word longer than LineLength is cut into
    ''' fixed pieces, the last padded with spaces. Otherwise words are packed greedily, and a word
    ''' longer than a line fills the current line and spills into the following ones.
    ''' </summary>
    Public Function WrapText(ByVal Text As String, ByVal LineLength As Integer) As String
        Dim i As Integer
        Dim WrappedText As String = ""
        Dim LineBreakText As New List(Of String)
        Dim n As Integer
        Dim k As Integer
        Dim j As Integer
        Dim s As String
        Text = Trim(Text)
        Dim WordList() As String = Text.Split(" "c)
        ' Example: "ABCDEFGHIJ" with LineLength 4 gives n 3, is padded to 12 characters and yields
        ' "ABCD", "EFGH" and "IJ  ".
        If WordList.Length = 1 And WordList(0).Length > LineLength Then
            n = Int(Text.Length / LineLength) + 1
            Text = Text.PadRight(n * LineLength)
            For i = 0 To n - 1
                k = i * LineLength
                LineBreakText.Add(Text.Substring(k, LineLength))
            Next
        Else
            Dim WrapTextStringBuilder As StringBuilder = New StringBuilder
            For Each Word As String In WordList
                ' The line length includes the trailing space after each word, and the test is
                ' strict: with LineLength 10, "one two three" gives "one two " and then "three ".
                If WrapTextStringBuilder.Length + Word.Length < LineLength Then
                    WrapTextStringBuilder.Append(Word + " ")
                Else
                    If Word.Length > LineLength Then
                        ' The first piece fills the current line up to LineLength. The rest is cut
                        ' into LineLength chunks, and the tail starts the next line.
                        s = Word.Substring(0, LineLength - WrapTextStringBuilder.Length)
                        WrapTextStringBuilder.Append(s)
                        LineBreakText.Add(WrapTextStringBuilder.ToString)
                        WrapTextStringBuilder = New StringBuilder
                        Word = Word.Substring(s.Length, Word.Length - s.Length)
                        n = Int(Word.Length / LineLength) + 1
                        For j = 1 To n
                            If j = n Then
                                WrapTextStringBuilder.Append(Word + " ")
                            Else
                                s = Word.Substring(0, LineLength)
                                WrapTextStringBuilder.Append(s)
                                LineBreakText.Add(WrapTextStringBuilder.ToString)
                                WrapTextStringBuilder = New StringBuilder
                                Word = Word.Substring(s.Length, Word.Length - s.Length)
                            End If
                        Next
                    Else
                        LineBreakText.Add(WrapTextStringBuilder.ToString)
                        WrapTextStringBuilder = New StringBuilder(Word & " ")
                    End If
                End If
            Next
            If WrapTextStringBuilder.Length > 0 Then
                LineBreakText.Add(WrapTextStringBuilder.ToString)
            End If
        End If
        'Write Formatted Lines

        For i = 0 To LineBreakText.Count - 1
            WrappedText = WrappedText & LineBreakText(i) & vbCrLf
        Next
        ' Every line was followed by CR LF, and the last pair is removed here. Empty text gives a
        ' single space.
        WrapText = WrappedText.Substring(0, WrappedText.Length - 2)
    End Function

End Class
