namespace ML
{
    /// <summary>
    /// Clock mode of the board's clock chip, as the option panels offer it.
    /// </summary>
    public enum Si5436Mode
    {
        CPHASE,
        Internal,
        InternalPrbs,
        External,
        ExternalClock,
        Loopback,
        ClockMultiBit0,
        ClockMultiBit1,
        Full_BW_CDR,
        Full_BW_CDR_PRBS,
        HSPLL_Low_BW_CDR
    }
}
