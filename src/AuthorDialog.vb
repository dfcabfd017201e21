<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class AuthorDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is always disposed, even if releasing the component
        ' container throws.
        Try
            ' Components are released only on the disposing path, not from the finalizer path, and
            ' only if the designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents checkByGroup As System.Windows.Forms.CheckBox
    Friend WithEvents checkAutogenerate As System.Windows.Forms.CheckBox
    Friend WithEvents comboChartType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelChartType As System.Windows.Forms.Label
    Friend WithEvents CheckUseTimeControl As System.Windows.Forms.CheckBox
    Friend WithEvents LabelStartScore As System.Windows.Forms.Label
    Friend WithEvents groupByGroup As System.Windows.Forms.GroupBox
    Friend WithEvents radioKeyPadAnswer As System.Windows.Forms.RadioButton
    Friend WithEvents radioCurrentGroupAssignment As System.Windows.Forms.RadioButton
    Friend WithEvents checkAllowChanges As System.Windows.Forms.CheckBox
    Friend WithEvents GroupPlot As System.Windows.Forms.GroupBox
    Friend WithEvents radioPlotPercentageValues As System.Windows.Forms.RadioButton
    Friend WithEvents radioPlotAbsoluteValues As System.Windows.Forms.RadioButton
    Friend WithEvents labelByGroupRef As System.Windows.Forms.Label
    Friend WithEvents textByGroupRef As System.Windows.Forms.TextBox
    Friend WithEvents GroupAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents CheckAdvanceSlide As CheckBox
    Friend WithEvents LabelDurationTime As Label
    Friend WithEvents LabelDelayTime As Label
    Friend WithEvents textDurationTime As TextBox
    Friend WithEvents textDelayTime As TextBox
    Friend WithEvents CheckDurationTime As CheckBox
    Friend WithEvents CheckDelayStart As CheckBox
    Friend WithEvents GroupUseTimeControl As GroupBox
    Friend WithEvents textTimeStep As TextBox
    Friend WithEvents labelTimeStep As Label
    Friend WithEvents textScoreStep As TextBox
    Friend WithEvents labelScoreStep As Label
    Friend WithEvents textEndScore As TextBox
    Friend WithEvents labelEndScore As Label
    Friend WithEvents textStartScore As TextBox
    Friend WithEvents CheckShowWeighted As CheckBox
    ''' <summary>
    ''' These buttons apply preset colour schemes to the ten colour buttons, so any new preset must
    ''' cover all ten.
    ''' </summary>
    Friend WithEvents ButtonAllBlue As Button
    Friend WithEvents ButtonVariousColors As Button
    Friend WithEvents ButtonGreenToRedScale As Button
    Friend WithEvents ButtonAlternatingBlue As Button
    Friend WithEvents ButtonBlueScale As Button
    Friend WithEvents ButtonFlipColors As Button

    ''' <summary>
    ''' This field is not declared WithEvents, so no Handles clause can react to its events. It also
    ''' shares its name with its type.
    ''' </summary>
    Private PPTslide As PPTslide

    ''' <summary>
    ''' The answers' text boxes, colour buttons and correct-answer radios, indexed from 0.
    ''' </summary>
    Private AnswerBoxes() As TextBox
    Private ColorButtons() As Button
    Private CorrectRadios() As RadioButton

    ''' <summary>
    ''' Copies every setting of the given PPTslide into the controls. Setting Checked or
    ''' SelectedIndex here runs the matching handlers below whenever the value actually changes, and
    ''' those handlers enable or disable the dependent controls. A control whose loaded value equals
    ''' its designer value keeps its designer state. Nothing is written back to PPTslide until OK is
    ''' clicked.
    ''' </summary>
    Public Sub New(ByRef iPPTslide As PPTslide)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PPTslide = iPPTslide
        ' The three arrays must exist before comboAnswers.SelectedIndex is set below. That
        ' assignment can raise SelectedIndexChanged, whose handler, and
        ' checkCorrectAnswer_CheckedChanged through it, indexes these arrays, so building them
        ' later would fail with a null reference.
        AnswerBoxes = New TextBox() {txtAnswer1, txtAnswer2, txtAnswer3, txtAnswer4, txtAnswer5, txtAnswer6, txtAnswer7, txtAnswer8, txtAnswer9, txtAnswer10}
        ColorButtons = New Button() {buttonColor1, buttonColor2, buttonColor3, buttonColor4, buttonColor5, buttonColor6, buttonColor7, buttonColor8, buttonColor9, buttonColor10}
        CorrectRadios = New RadioButton() {radioCorrect1, radioCorrect2, radioCorrect3, radioCorrect4, radioCorrect5, radioCorrect6, radioCorrect7, radioCorrect8, radioCorrect9, radioCorrect10}
        ' The same five chart types as GraphOptionsDialog, since both index ChartType.
        comboChartType.Items.AddRange(New Object() {"Bar chart 2D", "Horizontal bar chart 2D", "Pie chart 2D", "Bar chart 3D", "Pie chart 3D"})

        txtQuestion.Text = PPTslide.Question
        ' Fewer than two answers show as two, the fewest the list offers.
        comboAnswers.SelectedIndex = Math.Min(Math.Max(PPTslide.NumberOfAnswers, 2), 10) - 2
        ' The loop reads ten entries, so AlternativeAnswers and Colors must hold at least ten.
        ' Answers beyond NumberOfAnswers are still loaded, so hidden answers keep their text and
        ' colour.
        For i As Integer = 0 To 9
            AnswerBoxes(i).Text = PPTslide.AlternativeAnswers(i)
            ColorButtons(i).BackColor = PPTslide.Colors(i)
        Next
        ' CorrectIndex is a key from 1, as VotingResults compares it with the keys.
        If PPTslide.CorrectIndex >= 1 And PPTslide.CorrectIndex <= 10 Then CorrectRadios(PPTslide.CorrectIndex - 1).Checked = True
        ' Setting this runs checkCorrectAnswer_CheckedChanged, so the correct-answer radios, the
        ' weight box and the time-control option follow the loaded value.
        checkCorrectAnswer.Checked = PPTslide.HasCorrectAnswer
        checkHideCorrectAnswer.Checked = PPTslide.HideAnswer
        ' The weight is shown as text and read back with CSng in OK_Button_Click.
        txtQuestionWeight.Text = CStr(PPTslide.Weight)
        checkGroupAssignment.Checked = PPTslide.UsedForGroupAssignment

        checkAutogenerate.Checked = PPTslide.AutoGenerateChart
        ' The chart type items are added above, before this line, so indices 0 to 4 are valid
        ' here. ChartType must lie between -1 and 4, because a SelectedIndex outside the item
        ' range throws. An index of -1 leaves no chart type selected.
        comboChartType.SelectedIndex = PPTslide.ChartType
        radioPlotAbsoluteValues.Checked = PPTslide.PlotAbsoluteValues
        radioPlotPercentageValues.Checked = Not PPTslide.PlotAbsoluteValues
        checkByGroup.Checked = PPTslide.PlotByGroup
        ' A nonzero PlotByGroupRef selects the keypad-answer radio, and zero selects the current
        ' group assignment. The text box shows the number in both cases.
        radioKeyPadAnswer.Checked = PPTslide.PlotByGroupRef <> 0
        radioCurrentGroupAssignment.Checked = PPTslide.PlotByGroupRef = 0
        textByGroupRef.Text = CStr(PPTslide.PlotByGroupRef)
        CheckShowWeighted.Checked = PPTslide.ShowWeighted

        checkAllowChanges.Checked = PPTslide.AllowChanges
        ' Only a positive delay counts as switched on. A zero or negative StartDelay leaves the
        ' box unchecked and shows as 0.
        CheckDelayStart.Checked = PPTslide.StartDelay > 0
        textDelayTime.Text = CStr(Math.Max(PPTslide.StartDelay, 0))
        ' -99 marks a question from before timed votes; it shows as no duration.
        CheckDurationTime.Checked = PPTslide.VoteDuration > 0
        ' Math.Max keeps negative markers out of the box, so -99 appears as 0.
        textDurationTime.Text = CStr(Math.Max(PPTslide.VoteDuration, 0))
        CheckAdvanceSlide.Checked = PPTslide.AdvanceSlide
        ' Setting this runs CheckUseTimeControl_CheckedChanged, which enables the four score and
        ' time fields below as a group.
        CheckUseTimeControl.Checked = PPTslide.UseTimeControlledWeights
        textStartScore.Text = CStr(PPTslide.StartWeight)
        textEndScore.Text = CStr(PPTslide.EndWeight)
        textScoreStep.Text = CStr(PPTslide.WeightStep)
        textTimeStep.Text = CStr(PPTslide.TimeStep)
    End Sub

    ''' <summary>
    ''' Writes every control back into the PPTslide. A number field that does not read as a
    ''' number is marked and focused, and the dialog stays open with all its input.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Each of the eight number boxes is checked in order, whether or not it is enabled, so an
        ' empty box that is disabled still blocks OK. The first box that fails stops the click
        ' before any value is written.
        For Each NumberBox As TextBox In New TextBox() {txtQuestionWeight, textByGroupRef, textDelayTime, textDurationTime, textStartScore, textEndScore, textScoreStep, textTimeStep}
            ' The mark is cleared first, so a box corrected since the last click goes back to the
            ' normal colour.
            NumberBox.BackColor = SystemColors.Window
            If Not IsNumeric(NumberBox.Text) Then
                NumberBox.BackColor = Color.MistyRose
                NumberBox.Focus()
                Exit Sub
            End If
        Next

        ' Writing starts only after every number box has passed, so a rejected click leaves
        ' PPTslide unchanged.
        PPTslide.Question = txtQuestion.Text
        ' This reverses the constructor's mapping: index 0 is two answers and index 8 is ten.
        PPTslide.NumberOfAnswers = comboAnswers.SelectedIndex + 2
        ' All ten answers and colours are saved, including those beyond the chosen count.
        ' CorrectIndex is set from 1, and each checked radio overwrites it, so the highest checked
        ' index wins. If no radio is checked, the old CorrectIndex stays.
        For i As Integer = 0 To 9
            PPTslide.AlternativeAnswers(i) = AnswerBoxes(i).Text
            PPTslide.Colors(i) = ColorButtons(i).BackColor
            If CorrectRadios(i).Checked Then PPTslide.CorrectIndex = i + 1
        Next
        PPTslide.HasCorrectAnswer = checkCorrectAnswer.Checked
        PPTslide.HideAnswer = checkHideCorrectAnswer.Checked
        PPTslide.Weight = CSng(txtQuestionWeight.Text)
        PPTslide.UsedForGroupAssignment = checkGroupAssignment.Checked

        PPTslide.AutoGenerateChart = checkAutogenerate.Checked
        PPTslide.ChartType = comboChartType.SelectedIndex
        PPTslide.PlotAbsoluteValues = radioPlotAbsoluteValues.Checked
        PPTslide.PlotByGroup = checkByGroup.Checked
        ' A reference is stored only when grouping by keypad answer. Otherwise 0 is stored, which
        ' the constructor reads back as the current group assignment.
        If radioKeyPadAnswer.Checked Then
            PPTslide.PlotByGroupRef = CInt(textByGroupRef.Text)
        Else
            PPTslide.PlotByGroupRef = 0
        End If
        PPTslide.ShowWeighted = CheckShowWeighted.Checked

        PPTslide.AllowChanges = checkAllowChanges.Checked
        ' An unchecked delay or duration is stored as 0. A -99 duration therefore becomes 0 once
        ' the dialog is confirmed. CInt rounds any fraction IsNumeric let through, so 7.5 becomes
        ' 8 and 6.5 becomes 6.
        PPTslide.StartDelay = If(CheckDelayStart.Checked, CInt(textDelayTime.Text), 0)
        PPTslide.VoteDuration = If(CheckDurationTime.Checked, CInt(textDurationTime.Text), 0)
        PPTslide.AdvanceSlide = CheckAdvanceSlide.Checked
        PPTslide.UseTimeControlledWeights = CheckUseTimeControl.Checked
        ' The time-controlled score settings are saved even when time control is off, so they come
        ' back unchanged the next time.
        PPTslide.StartWeight = CSng(textStartScore.Text)
        PPTslide.EndWeight = CSng(textEndScore.Text)
        PPTslide.WeightStep = CSng(textScoreStep.Text)
        PPTslide.TimeStep = CInt(textTimeStep.Text)

        ' Setting DialogResult on a modal dialog ends it, and the caller can test for OK before
        ' trusting PPTslide.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel writes nothing, because all copying into PPTslide happens in OK_Button_Click.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub buttonColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonColor1.Click, buttonColor2.Click, buttonColor3.Click, buttonColor4.Click, buttonColor5.Click, buttonColor6.Click, buttonColor7.Click, buttonColor8.Click, buttonColor9.Click, buttonColor10.Click
        ' The picker starts at the button's current colour, and the colour changes only on OK.
        ' Cancelling the picker leaves the button as it was.
        ColorDialog.Color = CType(sender, Button).BackColor
        If ColorDialog.ShowDialog() = DialogResult.OK Then CType(sender, Button).BackColor = ColorDialog.Color
    End Sub

    ''' <summary>
    ''' The correct-answer radios are offered for the answers in use only, with the settings
    ''' that need a correct answer: hiding it, its weight and time-controlled scores.
    ''' </summary>
    Private Sub checkCorrectAnswer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkCorrectAnswer.CheckedChanged
        ' A radio is shown and enabled only for answers in use while a correct answer is wanted.
        ' For example, SelectedIndex 2 means four answers, so radios 0 to 3 qualify.
        For i As Integer = 0 To 9
            CorrectRadios(i).Visible = checkCorrectAnswer.Checked And i < comboAnswers.SelectedIndex + 2
            CorrectRadios(i).Enabled = checkCorrectAnswer.Checked And i < comboAnswers.SelectedIndex + 2
        Next
        lblCorrect.Visible = checkCorrectAnswer.Checked
        checkHideCorrectAnswer.Enabled = checkCorrectAnswer.Checked
        txtQuestionWeight.Enabled = checkCorrectAnswer.Checked
        lblWeighting.Enabled = checkCorrectAnswer.Checked
        CheckUseTimeControl.Enabled = checkCorrectAnswer.Checked
    End Sub

    Private Sub comboAnswers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboAnswers.SelectedIndexChanged
        For i As Integer = 0 To 9
            ' Boxes past the chosen count are disabled, not cleared, so their text survives a
            ' change of count.
            AnswerBoxes(i).Enabled = i < comboAnswers.SelectedIndex + 2
            ColorButtons(i).Enabled = AnswerBoxes(i).Enabled
        Next
        ' The correct-answer radios depend on the answer count too, so their handler is rerun to
        ' match the new count.
        checkCorrectAnswer_CheckedChanged(sender, e)
    End Sub

    Private Sub txtQuestionWeight_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQuestionWeight.KeyDown
        ' Enter goes through PerformClick, so it passes the same validation as a mouse click on
        ' OK.
        If e.KeyCode = Keys.Enter Then OK_Button.PerformClick()
    End Sub

    Private Sub CheckDelayStart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDelayStart.CheckedChanged
        textDelayTime.Enabled = CheckDelayStart.Checked
        LabelDelayTime.Enabled = CheckDelayStart.Checked
    End Sub

    Private Sub CheckDurationTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckDurationTime.CheckedChanged
        textDurationTime.Enabled = CheckDurationTime.Checked
        LabelDurationTime.Enabled = CheckDurationTime.Checked
        ' Advancing the slide is offered only with a vote duration, since it depends on that
        ' duration.
        CheckAdvanceSlide.Enabled = CheckDurationTime.Checked
    End Sub

    Private Sub CheckUseTimeControl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckUseTimeControl.CheckedChanged
        For Each Field As Control In New Control() {textStartScore, LabelStartScore, textEndScore, labelEndScore, textScoreStep, labelScoreStep, textTimeStep, labelTimeStep}
            ' The four score and time boxes, with their labels, are switched together.
            Field.Enabled = CheckUseTimeControl.Checked
        Next
    End Sub

    ''' <summary>
    ''' Both the by-group check box and the keypad radio raise this handler. The reference box is
    ''' usable only when both are on.
    ''' </summary>
    Private Sub checkByGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkByGroup.CheckedChanged, radioKeyPadAnswer.CheckedChanged
        textByGroupRef.Enabled = checkByGroup.Checked And radioKeyPadAnswer.Checked
        labelByGroupRef.Enabled = textByGroupRef.Enabled
    End Sub

    ''' <summary>
    ''' The presets colour all ten buttons; Flip reverses their order.
    ''' </summary>
    Private Sub ButtonAllBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllBlue.Click
        ' Every button gets the same blue, whatever the answer count.
        For i As Integer = 0 To 9
            ColorButtons(i).BackColor = Color.Blue
        Next
    End Sub

    Private Sub ButtonAlternatingBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAlternatingBlue.Click
        For i As Integer = 0 To 9
            ' Even indices get Blue and odd ones LightSkyBlue, so the first answer is always the
            ' darker shade.
            ColorButtons(i).BackColor = If(i Mod 2 = 0, Color.Blue, Color.LightSkyBlue)
        Next
    End Sub

    Private Sub ButtonBlueScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBlueScale.Click
        For i As Integer = 0 To 9
            ' The red and green parts rise by 20 per answer, from (0,0,255) at index 0 to
            ' (180,180,255) at index 9, which stays within the 0 to 255 range.
            ColorButtons(i).BackColor = Color.FromArgb(20 * i, 20 * i, 255)
        Next
    End Sub

    Private Sub ButtonGreenToRedScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGreenToRedScale.Click
        For i As Integer = 0 To 9
            ' Index 0 gives (0,255,0), pure green, and index 9 gives (255,0,0), pure red. The
            ' division is floating-point and CInt rounds it, so index 4 gives 113.33 → 113 and
            ' 141.67 → 142.
            ColorButtons(i).BackColor = Color.FromArgb(CInt(255 * i / 9), CInt(255 * (9 - i) / 9), 0)
        Next
    End Sub

    Private Sub ButtonVariousColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonVariousColors.Click
        ' The scheme is indexed from 0 to 9, so it must keep exactly ten colours.
        Dim Scheme() As Color = {Color.Blue, Color.Red, Color.Green, Color.Orange, Color.Purple, Color.Gold, Color.Teal, Color.Brown, Color.DeepPink, Color.Gray}
        For i As Integer = 0 To 9
            ColorButtons(i).BackColor = Scheme(i)
        Next
    End Sub

    Private Sub ButtonFlipColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFlipColors.Click
        ' Flipped(9) declares ten elements, 0 to 9.
        Dim Flipped(9) As Color
        ' Colours are copied out before any are written. Swapping in place would give button 0 the
        ' colour of button 9 first, and then button 9 would read that same colour back.
        For i As Integer = 0 To 9
            Flipped(i) = ColorButtons(9 - i).BackColor
        Next
        For i As Integer = 0 To 9
            ColorButtons(i).BackColor = Flipped(i)
        Next
    End Sub

End Class
