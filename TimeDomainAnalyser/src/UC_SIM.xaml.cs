/*
 * Instrument connect panel in which only the DSO checkbox and the channel-count box hold state.
 * BERT and TDR always report disabled, the Si5436 mode always reports CPHASE, and their setters
 * drop the value. The DSO channel count is read from the box text and depends on the checkbox.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using System.Numerics;


namespace TimeDomainAnalyser
{
    /// <summary>
    /// Interaction logic for UC_SIM.xaml
    /// </summary>
    public partial class UC_SIM : UserControl, ML.UC_Instrument_Connect_Interface
    {
        #region Constructor
        public UC_SIM()
        {
            InitializeComponent();
        }
        #endregion

        #region Public Properties
        public bool IsDsoEnabled
        {
            get
            {
                // An indeterminate (null) checkbox state counts as disabled.
                return cb_dso.IsChecked ?? false;
            }
            set
            {
                cb_dso.IsChecked = value;
            }
        }
        public bool IsBertEnabled
        {
            get
            {
                return false;
            }
            set
            {
            }
        }
        public bool IsTdrEnabled
        {
            get
            {
                return false;
            }
            set
            {
            }
        }
        public ML.Si5436Mode Si5436Mode
        {
            get
            {
                return ML.Si5436Mode.CPHASE;
            }
            set
            {
            }
        }

        public int NumDsoChannelsEnabled
        {
            get
            {
                if (IsDsoEnabled == true)
                {
                    // Throws FormatException if the box text is not an integer.
                    return Convert.ToInt32(cb_NumChannels.Text);
                }
                else return 0;
            }
            set
            {
                // With DSO off, the requested value is ignored and the box resets to "1", so set
                // IsDsoEnabled first.
                if (IsDsoEnabled == true)
                    cb_NumChannels.Text = value.ToString();
                else
                    cb_NumChannels.Text = "1";
            }
        }

        public int MaxNumDsoChannelsSupported
        {
            // Nothing in the setter above checks a value against this limit.
            get { return 2; }
        }
        #endregion
    }
}
