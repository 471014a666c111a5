Imports PrecisionClock

Namespace PrecisionClockEVB
    ''' <summary>
    ''' The board's EEPROM on the MCU's I2C bus (address pins select deviceNumber); its first byte
    ''' names the board type.
    ''' </summary>
    Public Class EEPROM
        Public Enum EVBType
            not_available
            X7A_PLL
            X7A_LVPECL
            X4A_BGA
            X7A_PLL_EXTENDED
            X4A_PLL_SPACE
            X7A_LVPECL_SPACE
            X1A_PLL_SPACE
            DAC_PLL
            X1A_PLL_EXTENDED
            X4A_PLL_EXTENDED
        End Enum

        Private Const BASE_SLAVE_ADDRESS As Byte = &H50
        Private Const EVB_TYPE_OFFSET As Byte = 0

        Private _serialNumber As String
        Private _slaveAddress As Byte

        Public Sub New(ByVal serialNumber As String, ByVal deviceNumber As Integer)
            _serialNumber = serialNumber
            _slaveAddress = CByte(BASE_SLAVE_ADDRESS + deviceNumber)
        End Sub

        ''' <summary>The board type; not_available for a blank or unknown code.</summary>
        Public Function ReadEVBVersion() As EVBType
            Dim board As New PrecisionClkLowLevel
            Try
                board.Open(_serialNumber)
                Dim code As Integer = board.ReadSlave(_slaveAddress, EVB_TYPE_OFFSET, 1)(0)
                If [Enum].IsDefined(GetType(EVBType), code) Then
                    Return CType(code, EVBType)
                End If
                Return EVBType.not_available
            Finally
                board.Close()
            End Try
        End Function
    End Class
End Namespace
