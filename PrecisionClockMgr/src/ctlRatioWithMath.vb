' A user control that scales an input frequency in Hz by a numerator/denominator ratio taken from
' two numeric up-down boxes, and shows both input and output in MHz. Setting InputFrequencyHz
' stores the value and recomputes the output. Changing or leaving either ratio box recomputes the
' output and raises ChangedOutputFrequencyValue. Pressing Enter in a box recomputes without
' raising the event. The labels are rebuilt from InputName and OutputName on load and whenever
' either name is set.
Imports System.Math
Public Class ctlRatioWithMath
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Event ChangedOutputFrequencyValue()
    ReadOnly Property RatioNumerator() As Long
        Get
            Return nudNumerator.Value
        End Get
    End Property
    ReadOnly Property RatioDenominator() As Long
        Get
            Return nudDenominator.Value
        End Get
    End Property
    WriteOnly Property InputFrequencyHz() As Long
        Set(ByVal Value As Long)
            _inputValue = Value
            ' The / operator gives floating division, so 10000000 Hz displays as "10.000000".
            tbxInputFreq.Text = (Value / 1000000).ToString("f6")
            ChangeOutputFreq()
        End Set
    End Property
    Property InputName() As String
        Get
            Return _inputName
        End Get
        Set(ByVal Value As String)
            _inputName = Value
            UpdateLabels()
        End Set
    End Property
    Property OutputName() As String
        Get
            Return _outputName
        End Get
        Set(ByVal Value As String)
            _outputName = Value
            UpdateLabels()
        End Set
    End Property
    Property RatioVisible() As Boolean
        Get
            ' The getter reports only the denominator box, while the setter toggles every
            ' ratio-related control together.
            Return nudDenominator.Visible
        End Get
        Set(ByVal Value As Boolean)
            nudDenominator.Visible = Value
            nudNumerator.Visible = Value
            lblDivide.Visible = Value
            lblRatio.Visible = Value
            lblX.Visible = Value
            lblEq.Visible = Value
            lblInputName.Visible = Value
            lblAnswerName.Visible = Value
            tbxAnswerFreq.Visible = Value
            tbxInputFreq.Visible = Value
        End Set
    End Property
    ReadOnly Property OutputFrequencyHz() As Long
        Get
            Return _outputValue
        End Get
    End Property
    Public Sub RatioReset()
        ' Each assignment fires ValueChanged, so a reset recomputes the output and raises the
        ' change event.
        nudDenominator.Value = 1
        nudNumerator.Value = 1
    End Sub

#End Region
    ''' <summary>
    ''' _outputValue stays 0 until the first recomputation.
    ''' </summary>
    Dim _inputValue, _outputValue As Long
    Dim _inputName As String
    Dim _outputName As String
    Private Sub ctlRatioWithMath_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MyBase.Load
        UpdateLabels()
    End Sub
    Private Sub UpdateLabels()
        lblAnswerName.Text = OutputName + " (MHz)"
        lblInputName.Text = InputName + " (MHz)"
        lblRatio.Text = OutputName + " to " + InputName + " Ratio"
    End Sub
    Private Sub ratio_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles nudDenominator.ValueChanged, nudNumerator.ValueChanged, nudNumerator.Leave, nudDenominator.Leave
        ChangeOutputFreq()
        RaiseEvent ChangedOutputFrequencyValue()
    End Sub
    Private Sub keydowneventhandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles nudDenominator.KeyUp, nudNumerator.KeyUp
        If (e.KeyData = Keys.Enter) Then
            ChangeOutputFreq()
        End If
    End Sub
    Private Sub ChangeOutputFreq()
        ' A zero denominator is forced to 1 before dividing; this assignment itself fires
        ' ValueChanged, which re-enters this method.
        If nudDenominator.Value = 0 Then
            nudDenominator.Value = 1
        End If
        Try
            ' For example, 10000000 Hz with a ratio of 3/2 gives 15000000. If CLng overflows, the
            ' Catch block sets the output to 1 and shows "NA".
            _outputValue = CLng(_inputValue * CDbl(nudNumerator.Value / nudDenominator.Value))
            tbxAnswerFreq.Text = (_outputValue / 1000000).ToString("f6")
        Catch e As Exception
            _outputValue = 1
            tbxAnswerFreq.Text = "NA"
        End Try
    End Sub

End Class
