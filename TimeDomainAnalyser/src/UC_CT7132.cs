using ML;
using System.Windows;

namespace TimeDomainAnalyser
{
    /// <summary>
    /// The CT7133 panel without the BERT, and with at most two DSO channels.
    /// </summary>
    public class UC_CT7132 : UC_CT7133, UC_Instrument_Connect_Interface
    {
        public UC_CT7132()
        {
            cb_bert.Visibility = Visibility.Collapsed;
        }

        public new bool IsBertEnabled { get => false; set { } }
        public new int MaxNumDsoChannelsSupported => 2;
    }
}
