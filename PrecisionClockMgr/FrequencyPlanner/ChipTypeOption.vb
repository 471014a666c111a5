Namespace PrecisionClock
    ''' <summary>
    ''' The clock chips. Glue names each chip by one name and the planner forms by another; the two
    ''' names of one chip share one value, so the chip takes the same branches in Glue and in the
    ''' forms. ToString of a shared value may give either name: compare values, not names.
    ''' </summary>
    Public Enum ChipTypeOption
        ' register-controlled chips
        LMK04832
        LMK04834
        LMK04816
        LMK04828
        LMK04828B
        LMK04828H
        LMK04832B
        ' pin-controlled chips
        LMK01000
        LMK01801
        LMK01802
        LMK04820
        LMK04826
        CDCM61001

        ' 1 input, 1 output, no phase offset resolution
        Si5319 = LMK04832
        LMX2531 = LMK04832
        ' 2 inputs, 2 outputs, bandwidths in Hz
        Si5319_1 = LMK04834
        LMX2541 = LMK04834
        ' 2 inputs, 2 outputs, wideband
        Si5322 = LMK04816
        ' 2 inputs, 2 outputs, narrowband
        Si5348 = LMK04828
        Si5326 = LMK04828
        LMX2592 = LMK04828
        ' 4 inputs, 5 outputs, wideband, no frame sync
        Si5327 = LMK04828B
        ' 4 inputs, 5 outputs, frame sync
        Si5368 = LMK04828H
        LMK03806 = LMK04828H
        ' 4 inputs, 5 outputs, frame sync, bandwidths in Hz
        Si5369 = LMK04832B
        LMK03808 = LMK04832B
        ' the pin chip with the Si5316 plan
        Si5316 = LMK01000
        ' pin chips: 2 in/2 out wideband and narrowband, 4 in/5 out wideband and narrowband
        CDCM61002 = LMK01801
        CDCM61004 = LMK01802
        CDCS56403 = LMK04820
        CDCS56804 = LMK04826
    End Enum
End Namespace
