Imports PrecisionClock

Namespace PrecisionClockEVB
    ''' <summary>The board's CPLD: bits of its registers set and cleared through the board's MCU.</summary>
    Public Class CPLD
        Private _board As New PrecisionClkLowLevel

        Public Sub Open(ByVal serialNumber As String)
            _board.Open(serialNumber)
        End Sub

        Public Sub SetDigitalBits(ByVal address As Byte, ByVal mask As Byte)
            _board.WriteReg(address, _board.ReadReg(address) Or mask)
        End Sub

        Public Sub ClearDigitalBits(ByVal address As Byte, ByVal mask As Byte)
            _board.WriteReg(address, _board.ReadReg(address) And Not mask)
        End Sub

        Public Sub Close()
            _board.Close()
        End Sub
    End Class
End Namespace
