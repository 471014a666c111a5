/*
 * Maps the panel's check boxes, two clock radio buttons and channel-count box onto the option
 * interface that MainWindow and the TDR view read.
 */
using ML;
using System;
using System.Windows.Controls;

namespace TimeDomainAnalyser
{
    // Interaction logic for UC_CT7133.xaml: BERT, DSO with up to four channels, TDR, internal or external clock.
    public partial class UC_CT7133 : UserControl, UC_Instrument_Connect_Interface
    {
        public UC_CT7133()
        {
            InitializeComponent();
        }

        public bool IsBertEnabled { get => cb_bert.IsChecked == true; set => cb_bert.IsChecked = value; }
        public bool IsDsoEnabled { get => cb_dso.IsChecked == true; set => cb_dso.IsChecked = value; }
        public bool IsTdrEnabled { get => cb_TDR.IsChecked == true; set => cb_TDR.IsChecked = value; }
        public Si5436Mode Si5436Mode
        {
            // Only two modes survive a round trip: setting Loopback, for example, checks
            // rb_internal and reads back as Internal.
            get => rb_external.IsChecked == true ? Si5436Mode.External : Si5436Mode.Internal;
            set => (value == Si5436Mode.External ? rb_external : rb_internal).IsChecked = true;
        }
        public int NumDsoChannelsEnabled
        {
            // Returns zero whenever DSO is off, and Convert.ToInt32 throws FormatException on
            // non-numeric box text. When DSO is off, the setter writes 1 and ignores value.
            get => IsDsoEnabled ? Convert.ToInt32(cb_NumChannels.Text) : 0;
            set => cb_NumChannels.Text = IsDsoEnabled ? value.ToString() : "1";
        }
        public int MaxNumDsoChannelsSupported => 4;
    }
}
