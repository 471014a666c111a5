Namespace PrecisionClock
    ''' <summary>
    ''' The register settings of the clock chip. Lower-cased, each name is a setting of the chip
    ''' configuration (chipConfig.xml); the dividers hold their value less an offset there.
    ''' </summary>
    Public Enum PrecisionClockSettingType
        FREE_RUN
        CK_CONFIG_REG
        BWSEL_REG
        ' output disables, CKOUT1 to CKOUT5 (EN_CLKout10 and EN_CLKout12 both name CKOUT5)
        X2_EN
        EN_CLKout1
        EN_CLKout2
        EN_CLKout3
        EN_CLKout10
        EN_CLKout12
        ' input power-downs, CKIN1 to CKIN4
        OSCin_BUFEN
        EN_CLKin1
        EN_CLKin2
        EN_CLKin3
        N1_HS
        NC1_LS
        NC2_LS
        NC3_LS
        NC4_LS
        NC5_LS
        N2_HS
        N2_LS
        N31
        N32
        N33
        N34
        CLKIN3RATE
        CLKIN4RATE
    End Enum
End Namespace
