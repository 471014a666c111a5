Namespace FrequencyPlanner
    ''' <summary>
    ''' The loop bandwidths a plan allows, widest first: item Count - 1 is the narrowest, which Glue
    ''' programs and prints first. k is BWSEL_REG for register chips and the BWSEL[1:0] pin code
    ''' (BwselPin, e.g. "LM", read as a base-3 number with L = 0, M = 1, H = 2) for pin chips.
    ''' </summary>
    Public Class LoopBandwidthValues
        Private _k As New ArrayList
        Private _f3db As New ArrayList
        Private _bwselPin As New ArrayList

        Public ReadOnly Property Count() As Integer
            Get
                Return _k.Count
            End Get
        End Property

        Public Function GetkItem(ByVal i As Integer) As Integer
            Return _k(i)
        End Function

        ''' <summary>The 3 dB bandwidth in whole Hz.</summary>
        Public Function Getf3dbItem(ByVal i As Integer) As Double
            Return _f3db(i)
        End Function

        Public Function GetBwselPinItem(ByVal i As Integer) As String
            Return _bwselPin(i)
        End Function

        Friend Sub Add(ByVal k As Integer, ByVal f3db As Double, ByVal bwselPin As String)
            _k.Add(k)
            _f3db.Add(f3db)
            _bwselPin.Add(bwselPin)
        End Sub
    End Class
End Namespace
