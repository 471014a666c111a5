' A Windows Forms user control that relates an input and an output frequency, both typed in MHz,
' through an integer numerator/denominator ratio, and keeps the last values in whole Hz. The ratio
' can be derived by reducing the two frequencies by their greatest common divisor. Or the output
' can be derived by multiplying the input by the ratio. Pressing Enter in the ratio or input boxes
' runs the output calculation, and pressing Enter in the output box runs the ratio reduction. On
' load, the ratio resets to 1/1, both frequencies become 19.44 MHz and default names fill the
' labels.
Partial Public Class cltRatioWithReduce

    Event ChangedOutputFrequencyValue()


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _inputValue = 19440000
        nudNumerator.Value = 1
        nudDenominator.Value = 1

        _doNotRunFinHandler = True
        _doNotRunFoutHandler = True
        _wait = True
    End Sub

    Private _inputValue As Long
    Private _outputValue As Long
    Private _inputName As String
    Private _outputName As String

    Public ReadOnly Property RatioNumerator() As Long
        Get
            Return Convert.ToInt64(nudNumerator.Value)
        End Get
    End Property

    Public ReadOnly Property RatioDenominator() As Long
        Get
            Return Convert.ToInt64(nudDenominator.Value)
        End Get
    End Property

    Public ReadOnly Property InputFrequencyHz() As Long
        Get
            Return MyClass._inputValue
        End Get
    End Property

    Public Property InputName() As String
        Get
            Return MyClass._inputName
        End Get
        Set(ByVal Value As String)
            MyClass._inputName = Value
            ' Refreshing here keeps the label text matched to the name even when it is set after
            ' load.
            UpdateLabels()
        End Set
    End Property

    Public Property OutputName() As String
        Get
            Return MyClass._outputName
        End Get
        Set(ByVal Value As String)
            MyClass._outputName = Value
            UpdateLabels()
        End Set
    End Property

    ''' <summary>
    ''' One flag shows or hides every ratio and frequency control together; the getter reports only
    ''' the denominator box, assuming the others match it.
    ''' </summary>
    Public Property RatioVisible() As Boolean
        Get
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
            nudFin.Visible = Value
            nudFout.Visible = Value


        End Set
    End Property

    Public ReadOnly Property OutputFrequencyHz() As Long
        Get
            Return MyClass._outputValue
        End Get
    End Property

    Public Sub RatioReset()
        nudDenominator.Value = 1
        nudNumerator.Value = 1
    End Sub

    ''' <summary>
    ''' Load runs after the constructor, so these values are the ones the user first sees.
    ''' </summary>
    Private Sub ctlRatioWithMath_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RatioReset()
        _inputValue = 19440000
        _outputValue = 19440000


        nudFin.Value = 19.44D
        nudFout.Value = 19.44D

        OutputName = "CKOUT1"
        InputName = "CKIN1"
        UpdateLabels()
    End Sub

    Private Sub UpdateLabels()
        lblAnswerName.Text = OutputName & " (MHz)"
        lblInputName.Text = InputName & " (MHz)"
        ' The title names the output first because the ratio is output over input.
        lblRatio.Text = OutputName & " to " & InputName & " Ratio"

    End Sub

    Private _doNotRunFoutHandler As Boolean
    Private _doNotRunFinHandler As Boolean

    Private _wait As Boolean

    Private Sub btnUpdateRatio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalRatio.Click
        Dim commonDivisor As Long

        ' CLng rounds to whole Hz; for example 155.52 MHz gives 155520000 and 19.44 MHz gives
        ' 19440000.
        Dim Fo As Long = CLng(nudFout.Value * 10 ^ 6)
        Dim Fi As Long = CLng(nudFin.Value * 10 ^ 6)
        ' Determine the greatest common divisor.

        commonDivisor = FrequencyPlanner.GCD.ComputeGCD_Iterative(Fo, Fi)
        ' The GCD divides both frequencies exactly, so the ratio is in lowest terms; in the
        ' example, the GCD of 19440000 gives 8/1.
        nudNumerator.Value = Fo / commonDivisor
        nudDenominator.Value = Fi / commonDivisor
        _outputValue = Fo
        _inputValue = Fi


    End Sub


    Private Sub btnCalculateOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalOutput.Click

        _inputValue = nudFin.Value * 10 ^ 6
        ' The ratio is applied as a Double, and the Long assignment rounds the result, so 19440000
        ' × 8/1 stores 155520000.
        _outputValue = _inputValue * CDbl(nudNumerator.Value / nudDenominator.Value)

        ' Six decimals in MHz keep the result to whole-Hz resolution, giving 155.520000.
        nudFout.Value = CType((_outputValue / 10 ^ 6).ToString("f6"), System.Decimal)


    End Sub

    Private Sub keydowneventhandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudNumerator.KeyUp, nudFin.KeyUp, nudDenominator.KeyUp
        ' Enter in the numerator, denominator or input box recomputes the output from the current
        ' ratio.
        If e.KeyData = Keys.Enter Then

            btnCalculateOutput_Click(sender, e)
        End If

    End Sub

    Private Sub keydowneventhandler2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles nudFout.KeyUp
        If e.KeyData = Keys.Enter Then
            ' Enter in the output box works the other way, deriving the ratio from both
            ' frequencies.
            btnUpdateRatio_Click(sender, e)
        End If

    End Sub
End Class
