Namespace PrecisionClock
    Public Enum ChipTypeOption
        Si5326
    End Enum
End Namespace
