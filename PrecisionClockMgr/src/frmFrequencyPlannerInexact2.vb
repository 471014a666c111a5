' Partial Windows Forms class for the frequency planner dialog. It holds the chosen plan results,
' the inexact-mode flags and list of answers, and the input-count values, alongside the
' designer-declared panels, ratio controls, buttons and count spinners. The constructor builds the
' controls and then fills both ratio hint labels. Dispose releases the designer container before
' the base form cleans up.
Option Strict On
Option Explicit On

Partial Public Class frmFrequencyPlannerInexact2
    Inherits System.Windows.Forms.Form

    Private _chipType As PrecisionClock.ChipTypeOption
    Private Const FORM_TITLE As String = "DSPLLsim: Frequency Planner"

    '------- private variables
    Private _planAnswer As FrequencyPlanner.FrequencyPlanValuesM
    Private _planAnswerBW As FrequencyPlanner.LoopBandwidthValues

    ' Inexact mode variables
    Private _allowInexact As Boolean
    Private _cameFromExactMode As Boolean
    Private _cameFromCkinrate As Boolean

    Private _answers As FrequencyPlanner.FrequencyPlanListInexact
    Private _selected As Integer

    Private _inexactModeDetails As String

    'for ENSP max input count feature... used to check if the use had to align N3 with BW
    Private _originalInputCount As Integer
    Private _originalInputMax As Integer

    '----- constants
    Private Const NO_PLAN_MSG As String = "The most common cause of not being able to find a solution is that all potential solutions would require an F3 that is below 2 kHz.  F3 is defined to be the frequency at the phase comparator and it is equal to the input clock frequency divided by the N3 divider.  If the output-to-input frequency ratio is comprised of large mutually prime numbers, F3 is forced to be low in value. The lower bound for F3 is 2 kHz, so DSPLLsim will not list any solutions with F3 less than 2 kHz."
    Private Const NO_PLAN_MSG2 As String = "Another potential issue is that the frequency resolution of CKIN is limited to 1 Hz.  Entering an input frequency to with more than 1 Hz resolution will cause DSPLLsim to not find a solution.  This can be avoided by rounding the entered value of CKIN to within 1 Hz, while keeping the exact desired input to output frequency ratio.  Note that there is no loss of precision or accuracy using this technique."
    ''' <summary>
    ''' The hint states that the ratio values are ratios of integers. The constructor writes it into
    ''' both hint labels, so they always show the same text.
    ''' </summary>
    Private Const HINT As String = "Note: These are ratios of integers and are exact."

    Private Const NO_PLAN_MSG_WB As String = "The most common cause of not being able to find a solution is that all potential solutions would require an f3 that is below 10 MHz.  f3 is defined to be the frequency at the phase comparator and it is equal to the input clock frequency divided by the N3 divider.  If the output-to-input frequency ratio is comprised of large mutually prime numbers, f3 is forced to be low in value. For wideband parts, the lower bound for f3 is 10 MHz; so DSPLLsim will not list any solutions with f3 less than 10 MHz."
    Private Const NO_PLAN_MSG2_WB As String = "Another potential issue is that the frequency resolution of CKIN is limited to 1 Hz.  Entering an input frequency to with more than 1 Hz resolution will cause DSPLLsim to not find a solution.  This can be avoided by rounding the entered value of CKIN to within 1 Hz, while keeping the exact desired input to output frequency ratio.  Note that there is no loss of precision or accuracy using this technique."

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This must come after InitializeComponent, because the labels are only created there.
        ' Setting the text earlier would dereference Nothing and throw a NullReferenceException.
        lblHintRatio.Text = HINT
        lblHintRatio2.Text = HINT
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the call comes from the finalizer. In that case the other
        ' managed objects may already be finalized, so the container is only disposed on an
        ' explicit Dispose call.
        If disposing Then
            ' components stays Nothing when the designer added no container-owned components, so
            ' this guard avoids a null dereference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' This runs whether or not disposing is set, so the base form always releases its window
        ' handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These WithEvents fields are assigned inside InitializeComponent. Any handler declared with a
    ''' Handles clause on them attaches when the field is set. The ratio controls cover inputs 2 to
    ''' 4 and outputs 2 to 5.
    ''' </summary>
    Friend WithEvents pInputsSub As System.Windows.Forms.Panel
    Friend WithEvents lblInputClocksDirections As System.Windows.Forms.Label
    Friend WithEvents CtlRatioOut5 As PrecisionClockMgr.ctlRatioWithMath
    Friend WithEvents lblPartNumber As System.Windows.Forms.Label
    Friend WithEvents CtlRatioOut4 As PrecisionClockMgr.ctlRatioWithMath
    Friend WithEvents CtlRatioOut3 As PrecisionClockMgr.ctlRatioWithMath
    Friend WithEvents CtlRatioOut2 As PrecisionClockMgr.ctlRatioWithMath
    Friend WithEvents CtlRatioIn4 As PrecisionClockMgr.ctlRatioWithMath
    Friend WithEvents CtlRatioIn3 As PrecisionClockMgr.ctlRatioWithMath
    Friend WithEvents CtlRatioIn2 As PrecisionClockMgr.ctlRatioWithMath
    Friend WithEvents btnNextOutputs As System.Windows.Forms.Button
    Friend WithEvents btnCancel4 As System.Windows.Forms.Button
    Friend WithEvents btnNextInputs As System.Windows.Forms.Button
    Friend WithEvents btnCancel2 As System.Windows.Forms.Button
    Friend WithEvents cbxEnableFSYNC As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rtbAnswer As System.Windows.Forms.RichTextBox
    Friend WithEvents btnCancel3 As System.Windows.Forms.Button
    Friend WithEvents btnCancel1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pConfiguration As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The two NumericUpDown controls hold the output and input counts. NumericUpDown enforces its
    ''' own Minimum and Maximum, so any typed value is clamped to that range.
    ''' </summary>
    Friend WithEvents nudCountOutput As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCountInput As System.Windows.Forms.NumericUpDown
End Class
