Imports MCUInterface

Namespace PrecisionClock
    ''' <summary>
    ''' Low-level access to the evaluation board through its USB MCU (F32xMCUCommunication): the
    ''' clock chip's registers over SPI for PrecisionClk and Glue (ILowLevelController), and the
    ''' registers of the board's CPLD, which drives the chip's control pins, for PrecisionClkPin
    ''' (ILowLevelControllerPin) and the board classes of PrecisionClockEVB.
    ''' </summary>
    Public Class PrecisionClkLowLevel
        Implements ILowLevelController, ILowLevelControllerPin

        ' SPI instructions of the clock chip
        Private Const SPI_SET_ADDRESS As Byte = &H0
        Private Const SPI_WRITE As Byte = &H40
        Private Const SPI_READ As Byte = &H80
        Private Const SPI_READ_INCREMENT As Byte = &HA0
        ' The CPLD on the MCU's I2C bus
        Private Const CPLD_SLAVE_ADDRESS As Byte = &H20

        Private _mcu As New F32xMCUCommunication

        ''' <summary>Opens the board's MCU by its serial number.</summary>
        Public Sub Open(ByVal serialNumber As String) Implements ILowLevelControllerPin.Open
            _mcu.Open(serialNumber)
            _mcu.CommunicationWithDUTMode = F32xMCUCommunication.CommunicationModeType.SPI
        End Sub

        ''' <summary>The clock chip is on SPI, so the slave address is not used.</summary>
        Public Sub Open(ByVal serialNumber As String, ByVal slaveAddress As Integer) Implements ILowLevelController.Open
            Open(serialNumber)
        End Sub

        Public Sub SetAddress(ByVal address As Byte) Implements ILowLevelController.SetAddress
            _mcu.CommunicateWithDUT(SPI_SET_ADDRESS, address, 0)
        End Sub

        Public Sub Write(ByVal data As Byte) Implements ILowLevelController.Write
            _mcu.CommunicateWithDUT(SPI_WRITE, data, 0)
        End Sub

        Public Function Read() As Byte Implements ILowLevelController.Read
            Return _mcu.CommunicateWithDUT(SPI_READ, 0, 0)(1)
        End Function

        ''' <summary>Reads the register at the address and moves the address on by one.</summary>
        Public Function ReadAndIncrement() As Byte
            Return _mcu.CommunicateWithDUT(SPI_READ_INCREMENT, 0, 0)(1)
        End Function

        ''' <summary>Writes the registers of a register map text file to the chip.</summary>
        Public Sub ReadRegisterMapFile(ByVal fileName As String) Implements ILowLevelController.ReadRegisterMapFile
            Dim map As RegisterMap = DUTBase.GenericReadRegisterMapTextFile(fileName)
            For i As Integer = 0 To map.Count - 1
                SetAddress(map.Address(i))
                Write(map.Register(i))
            Next
        End Sub

        Public Sub WriteReg(ByVal address As Byte, ByVal data As Byte) Implements ILowLevelControllerPin.WriteReg
            _mcu.CommunicateWithSlaveDevice(CPLD_SLAVE_ADDRESS, New Byte() {address, data}, 0, 0)
        End Sub

        Public Function ReadReg(ByVal address As Byte) As Byte Implements ILowLevelControllerPin.ReadReg
            Return ReadSlave(CPLD_SLAVE_ADDRESS, address, 1)(0)
        End Function

        Public Sub SetPin(ByVal address As Byte, ByVal bitPosition As Byte, ByVal pinValue As Byte) Implements ILowLevelControllerPin.SetPin
            Dim mask As Byte = CByte(1 << bitPosition)
            If pinValue = 0 Then
                WriteReg(address, ReadReg(address) And Not mask)
            Else
                WriteReg(address, ReadReg(address) Or mask)
            End If
        End Sub

        Public Function ReadPin(ByVal address As Byte, ByVal bitPosition As Byte) As Byte Implements ILowLevelControllerPin.ReadPin
            Return (ReadReg(address) >> bitPosition) And 1
        End Function

        ''' <summary>Reads count bytes of a device on the board's I2C bus from the offset on.</summary>
        Friend Function ReadSlave(ByVal slaveAddress As Byte, ByVal offset As Byte, ByVal count As Byte) As Byte()
            Dim reply() As Byte = _mcu.CommunicateWithSlaveDevice(slaveAddress, New Byte() {offset}, count, 0)
            Dim data(count - 1) As Byte
            Array.Copy(reply, 1, data, 0, count)
            Return data
        End Function

        Public Sub Close() Implements ILowLevelController.Close, ILowLevelControllerPin.Close
            _mcu.Close()
        End Sub
    End Class
End Namespace
