namespace ML
{
    /// <summary>
    /// What every board's option panel offers: the instruments it enables, the clock mode and the
    /// DSO channels.
    /// </summary>
    public interface UC_Instrument_Connect_Interface
    {
        bool IsBertEnabled { get; set; }
        bool IsDsoEnabled { get; set; }
        bool IsTdrEnabled { get; set; }
        Si5436Mode Si5436Mode { get; set; }
        int NumDsoChannelsEnabled { get; set; }
        int MaxNumDsoChannelsSupported { get; }
    }
}
