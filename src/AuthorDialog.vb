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

End Class
