''' <summary>
''' A settings dialog for a voting-results chart: it fills its controls from the shared
''' VotingResults and redraws the chart live through GraphDialog.SetupGraph whenever a control
''' changes. The SupressRedraw flag is raised while code fills or resets controls, so the change
''' handlers do not redraw in the middle. Load fills the combos from VotingResults. Cancel puts back
''' the current question's stored settings and redraws once. OK only closes and keeps the last chart
''' drawn.
''' </summary>
Public Class GraphOptionsDialog
    Private VotingResults As VotingResults
    Private GraphDialog As GraphDialog
    ''' <summary>
    ''' While True, every change handler and RedrawChart skip drawing. It must be set back to False
    ''' after filling controls, or live updates stop.
    ''' </summary>
    Private SupressRedraw As Boolean = False

    ''' <summary>
    ''' Nothing is written back here, because each change was already pushed to GraphDialog as it
    ''' happened.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Undoes the preview by loading the current question's stored settings back into the controls,
    ''' then redraws once with those settings.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            SupressRedraw = True

            If Me.VotingResults.TotalQuestions > 0 Then
                ComboQuestion.SelectedIndex = Me.VotingResults.CurrentQuestion
                If Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).PlotByGroup Then
                    ' ComboByQuestion starts with a "None" item, so group question n sits at item
                    ' n+1; for example, CurrentGroupAssignment 2 selects item 3.
                    ComboByQuestion.SelectedIndex = Me.VotingResults.CurrentGroupAssignment + 1
                Else
                    ComboByQuestion.SelectedIndex = 0
                End If
            End If
            comboChartType.SelectedIndex = Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).ChartType
            RadioPlotAbsoluteValues.Checked = Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).PlotAbsoluteValues
            RadioPlotPercentageValues.Checked = Not Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).PlotAbsoluteValues
            CheckShowWeighted.Checked = Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).ShowWeighted
            ' The box is ticked only if the question has a correct answer and that answer is set
            ' to be hidden.
            CheckHideAnswer.Checked = Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).HasCorrectAnswer And Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).HideAnswer
            ' The flag is cleared before the call because RedrawChart checks it itself and would
            ' do nothing otherwise.
            SupressRedraw = False
            Me.RedrawChart()
            Me.DialogResult = DialogResult.Cancel

            Me.Close()
        Catch
        End Try

    End Sub

    Private Sub GraphOptionsDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            SupressRedraw = True
            ' Both lists are rebuilt with labels that count from 1, so question 0 shows as "1:
            ' ...". The "None" entry moves ComboByQuestion's indexes up by one compared with
            ' ComboQuestion's.
            ComboQuestion.Items.Clear()
            ComboByQuestion.Items.Clear()
            ComboByQuestion.Items.Add("None")
            For I As Integer = 0 To Me.VotingResults.TotalQuestions - 1
                ComboQuestion.Items.Add(I + 1 & ": " & Me.VotingResults.KeypadQuestion(I).Question)
                ComboByQuestion.Items.Add(I + 1 & ": " & Me.VotingResults.KeypadQuestion(I).Question)
            Next
            ComboByQuestion.SelectedIndex = 0
            If Me.VotingResults.TotalQuestions > 0 Then
                ComboQuestion.SelectedIndex = Me.VotingResults.CurrentQuestion
                If Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).PlotByGroup Then
                    ComboByQuestion.SelectedIndex = Me.VotingResults.CurrentGroupAssignment + 1
                Else
                    ComboByQuestion.SelectedIndex = 0
                End If
            End If
            comboChartType.SelectedIndex = Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).ChartType
            RadioPlotAbsoluteValues.Checked = Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).PlotAbsoluteValues
            RadioPlotPercentageValues.Checked = Not Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).PlotAbsoluteValues
            CheckShowWeighted.Checked = Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).ShowWeighted

            ' Hiding the answer only makes sense when the question has one, so the box is disabled
            ' and unticked otherwise.
            If Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).HasCorrectAnswer Then
                CheckHideAnswer.Enabled = True
                CheckHideAnswer.Checked = Me.VotingResults.KeypadQuestion(Me.VotingResults.CurrentQuestion).HideAnswer

            Else
                CheckHideAnswer.Enabled = False
                CheckHideAnswer.Checked = False
            End If

            ' No redraw happens on load, so the chart stays as GraphDialog drew it until the user
            ' changes something.
            SupressRedraw = False
        Catch
        End Try

    End Sub

    Public Sub New(ByRef iVoting As VotingResults, ByRef iGraphDialog As GraphDialog)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.VotingResults = iVoting
        Me.GraphDialog = iGraphDialog
    End Sub

    Private Sub buttonMoreOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonMoreOptions.Click
        Try
        Catch
        End Try
    End Sub

    Private Sub CheckHideAnswer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckHideAnswer.CheckedChanged
        If Not SupressRedraw Then Me.RedrawChart()
    End Sub

    Private Sub ComboByQuestion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboByQuestion.SelectedIndexChanged
        If Not SupressRedraw Then RedrawChart()
    End Sub

    ''' <summary>
    ''' Changing the question refreshes the hide-answer box for the new question. A changed Checked
    ''' value fires its own handler, so one switch may redraw twice.
    ''' </summary>
    Private Sub ComboQuestion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboQuestion.SelectedIndexChanged
        Try
            If Not SupressRedraw Then
                If Me.VotingResults.KeypadQuestion(ComboQuestion.SelectedIndex).HasCorrectAnswer Then
                    CheckHideAnswer.Enabled = True
                    CheckHideAnswer.Checked = Me.VotingResults.KeypadQuestion(ComboQuestion.SelectedIndex).HideAnswer
                Else
                    CheckHideAnswer.Enabled = False
                    CheckHideAnswer.Checked = False
                End If
                RedrawChart()
            End If
        Catch
        End Try

    End Sub

    Private Sub comboChartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboChartType.SelectedIndexChanged
        If Not SupressRedraw Then RedrawChart()
    End Sub

    Private Sub RadioPlotPercentageValues_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioPlotPercentageValues.CheckedChanged
        If Not SupressRedraw Then RedrawChart()
    End Sub

    ''' <summary>
    ''' Maps the controls to SetupGraph's arguments. Grouping is passed only when a group question
    ''' is chosen and it differs from the charted question; otherwise -1 is passed. Example:
    ''' question 2 with by-item 3 gives group 2, the same question, so -1 is used. By-item 1 gives
    ''' group 0.
    ''' </summary>
    Private Sub RedrawChart()
        Try
            If Not SupressRedraw Then
                ' And does not short-circuit in VB, so all three tests always run. With no
                ' question selected, nothing is drawn.
                If ComboByQuestion.SelectedIndex > 0 And ComboQuestion.SelectedIndex > -1 And Not ComboByQuestion.SelectedIndex - 1 = ComboQuestion.SelectedIndex Then

                    ' Percentage mode is read from its radio button, so absolute mode is simply
                    ' when that button is unchecked.
                    Me.GraphDialog.SetupGraph(ComboQuestion.SelectedIndex, ComboByQuestion.SelectedIndex - 1, comboChartType.SelectedIndex, RadioPlotPercentageValues.Checked, CheckHideAnswer.Checked, CheckShowWeighted.Checked)
                ElseIf ComboQuestion.SelectedIndex > -1 Then
                    Me.GraphDialog.SetupGraph(ComboQuestion.SelectedIndex, -1, comboChartType.SelectedIndex, RadioPlotPercentageValues.Checked, CheckHideAnswer.Checked, CheckShowWeighted.Checked)
                End If
            End If
        Catch
        End Try

    End Sub

    Private Sub CheckShowWeighted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckShowWeighted.CheckedChanged
        If Not SupressRedraw Then RedrawChart()
    End Sub
End Class
