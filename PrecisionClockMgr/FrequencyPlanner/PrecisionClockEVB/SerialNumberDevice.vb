Imports PrecisionClock

Namespace PrecisionClockEVB
    ''' <summary>The board's serial-number device on the MCU's I2C bus (address pins select deviceNumber).</summary>
    Public Class SerialNumberDevice
        Private Const BASE_SLAVE_ADDRESS As Byte = &H58
        Private Const SERIAL_NUMBER_LENGTH As Byte = 8

        ''' <summary>The serial number that the device holds; throws when the board does not answer.</summary>
        Public Shared Function ReadSerialNumberDevice(ByVal serialNumber As String, ByVal deviceNumber As Integer) As String
            Dim board As New PrecisionClkLowLevel
            Try
                board.Open(serialNumber)
                Return System.Text.Encoding.ASCII.GetString(board.ReadSlave(CByte(BASE_SLAVE_ADDRESS + deviceNumber), 0, SERIAL_NUMBER_LENGTH)).TrimEnd(Chr(0))
            Finally
                board.Close()
            End Try
        End Function
    End Class
End Namespace
