/*
 * Turns the checkboxes and radio buttons of one instrument panel into the settings the connect
 * screen reads through UC_Instrument_Connect_Interface: whether DSO and BERT are on, which
 * Si5436Mode clock source is chosen, and how many DSO channels to use. The event handlers keep the
 * controls consistent. Turning on DSO selects the external clock, choosing loopback forces BERT on
 * and locks it, and enabling BERT while CDR is selected asks for confirmation. After each change,
 * UpdateVisibleItems shows or hides the clock and channel controls from the current DSO state and
 * from the shared board model number.
 */
using ML;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace TimeDomainAnalyser
{
    // Interaction logic for UC_4003B.xaml
    public partial class UC_4003B:UserControl, UC_Instrument_Connect_Interface
    {
        #region UI Properties
        public bool IsDsoEnabled
        {
            get => cb_dso.IsChecked == true;
            set => cb_dso.IsChecked = value;
        }
        public bool IsBertEnabled
        {
            get => cb_bert.IsChecked == true;
            set => cb_bert.IsChecked = value;
        }
        /// <summary>
        /// This panel has no TDR mode, so the flag always reads false and ignores writes.
        /// </summary>
        public bool IsTdrEnabled { get => false; set { } }
        /// <summary>
        /// Maps the radio buttons to a clock mode: DSO off gives InternalPrbs, CDR gives
        /// ClockMultiBit1 when the CDR source index is 1 and ClockMultiBit0 otherwise, external
        /// gives ExternalClock, and loopback or no selection gives InternalPrbs.
        /// </summary>
        public Si5436Mode Si5436Mode
        {
            get
            {
                try
                {
                    if (cb_dso.IsChecked == true)
                    {
                        if (rb_CDR.IsChecked == true)
                        {
                            int clockSource = cbCdrSource.SelectedIndex;
                            if (clockSource == 1)
                            {
                                return Si5436Mode.ClockMultiBit1;
                            }
                            return Si5436Mode.ClockMultiBit0;
                        }
                        if (rb_external.IsChecked == true)
                        {
                            return Si5436Mode.ExternalClock;
                        }
                        return Si5436Mode.InternalPrbs;
                    }
                    return Si5436Mode.InternalPrbs;
                }
                catch
                {
                    // Any exception while reading the controls falls back to InternalPrbs, so the
                    // getter never throws.
                    return Si5436Mode.InternalPrbs;
                }
            }
            // The CDR and external cases set the radio buttons whether or not DSO is checked,
            // while every other value selects loopback only when DSO is on.
            set
            {
                if(value == Si5436Mode.ClockMultiBit0)
                {
                    rb_CDR.IsChecked = true;
                    cbCdrSource.SelectedIndex = 0;
                }
                else if(value == Si5436Mode.ClockMultiBit1)
                {
                    rb_CDR.IsChecked = true;
                    cbCdrSource.SelectedIndex = 1;
                }
                else if(value == Si5436Mode.ExternalClock)
                {
                    rb_external.IsChecked = true;
                }
                else if (cb_dso.IsChecked == true)
                {
                    rb_loopback.IsChecked = true;
                }
            }
        }
        public int NumDsoChannelsEnabled
        {
            // Parses the channel combo text, so a non-numeric text throws FormatException; with
            // DSO off it reports 0 without reading the text, e.g. DSO on with text "2" gives 2,
            // DSO off gives 0.
            get => IsDsoEnabled ? Convert.ToInt32(cb_NumChannels.Text) : 0;
            set => cb_NumChannels.Text = IsDsoEnabled ? value.ToString() : "1";
        }
        /// <summary>
        /// Reads the model number written by UC_Connect_Configure during connection, so it is only
        /// meaningful after a board has been probed; model 11 allows one channel, any other allows
        /// two.
        /// </summary>
        public int MaxNumDsoChannelsSupported => FenlatoFrameVariables.Board_Model_Number == 11 ? 1 : 2;
        #endregion
        public UC_4003B()
        {
            InitializeComponent();
            UpdateVisibleItems();
        }
        private void cb_bert_Unchecked(object sender, RoutedEventArgs e)
        {
            UpdateVisibleItems();
        }
        private void rb_CDR_Unchecked(object sender, RoutedEventArgs e)
        {
            cb_bert.IsEnabled = true;
            UpdateVisibleItems();
        }
        private void cb_dso_Checked(object sender, RoutedEventArgs e)
        {
            // Each time DSO is turned on the clock selection resets to external.
            rb_external.IsChecked = true;
            UpdateVisibleItems();
        }
        private void cb_dso_Unchecked(object sender, RoutedEventArgs e)
        {
            cb_bert.IsEnabled = true;
            UpdateVisibleItems();
        }
        private void rb_loopback_Checked(object sender, RoutedEventArgs e)
        {
            // Loopback needs the BERT, so it is switched on here and the checkbox is disabled
            // until loopback, CDR or DSO is unchecked again.
            if (cb_bert.IsChecked == false)
            {
                MessageBox.Show("This will enable the BERT");
                cb_bert.IsChecked = true;
            }
            cb_bert.IsEnabled = false;
            UpdateVisibleItems();
        }
        private void rb_loopback_Unchecked(object sender, RoutedEventArgs e)
        {
            cb_bert.IsEnabled = true;
            UpdateVisibleItems();
        }
        private void rb_CDR_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
        }
        /// <summary>
        /// Runs before the checkbox handles the click; answering No sets Handled, which stops the
        /// click from reaching the checkbox, while Yes leaves CDR and selects the external clock.
        /// </summary>
        private void cb_bert_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            if (rb_CDR.IsChecked == true)
            {
                
                if (System.Windows.Forms.MessageBox.Show("The BERT will disable CDR. Are you sure do you want to enable the BERT? ", "Warning", System.Windows.Forms.MessageBoxButtons.YesNo) ==  System.Windows.Forms.DialogResult.Yes)
                {
                    rb_CDR.IsChecked = false;
                    cb_bert.IsChecked = true;
                    rb_external.IsChecked = true;
                    UpdateVisibleItems();
                    return;
                }
                e.Handled = true;
                return;
                
            }
        }

        /// <summary>
        /// Hidden rather than Collapsed keeps each control's layout space, so the panel does not
        /// reflow when DSO is toggled.
        /// </summary>
        private void UpdateVisibleItems()
        {
            rb_CDR.Visibility = (cb_dso.IsChecked == true) ? Visibility.Visible : Visibility.Hidden;
            rb_loopback.Visibility = (cb_dso.IsChecked == true) ? Visibility.Visible : Visibility.Hidden;
            rb_external.Visibility = (cb_dso.IsChecked == true) ? Visibility.Visible : Visibility.Hidden;
            lbl_clock.Visibility = (cb_dso.IsChecked == true) ? Visibility.Visible : Visibility.Hidden;
            lbl_NumChannels.Visibility = (cb_dso.IsChecked == true) && MaxNumDsoChannelsSupported > 1 ? Visibility.Visible : Visibility.Hidden;
            cb_NumChannels.Visibility = (cb_dso.IsChecked == true) && MaxNumDsoChannelsSupported > 1 ? Visibility.Visible : Visibility.Hidden;
            // A single-channel board has its channel count pinned to "1" even while the combo is
            // hidden, so NumDsoChannelsEnabled reads 1 when DSO is enabled.
            if (MaxNumDsoChannelsSupported == 1) { cb_NumChannels.Text = "1"; }
            Loopback_Grid.Visibility = (cb_dso.IsChecked == true) && (rb_loopback.IsChecked == true) ? Visibility.Visible : Visibility.Hidden;
        }
    }
}
