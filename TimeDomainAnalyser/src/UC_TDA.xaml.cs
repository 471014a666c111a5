/*
 * Presents the connection choices as DSO and BERT checkboxes, CDR, loopback and external clock
 * radios and a CDR source list, and maps them to and from a Si5436Mode. CDR and BERT exclude each
 * other: PreviewMouseDown handlers ask for confirmation before a click can turn one on while the
 * other is active. The other handlers keep the radios consistent with the checkboxes, and each
 * ends with UpdateVisibleItems, so the clock controls show only while DSO is checked.
 */
using ML;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace TimeDomainAnalyser {
    /// <summary>
    /// Interaction logic for UC_TDA.xaml
    /// </summary>
    public partial class UC_TDA : UserControl, UC_Instrument_Connect_Interface {

        public UC_TDA() {
            // Visibility is applied here so it matches the initial checkbox states before any
            // event handler runs.
            InitializeComponent();
            UpdateVisibleItems();
        }

        /// <summary>
        /// IsChecked is a nullable bool, so both an unchecked and an indeterminate box read as
        /// false.
        /// </summary>
        public bool IsDsoEnabled {
            get {
                bool value = true;
                return cb_dso.IsChecked == value;
            }
            set {
                cb_dso.IsChecked = value;
            }
        }

        public bool IsBertEnabled {
            get {
                bool value = true;
                return cb_bert.IsChecked == value;
            }
            set {
                cb_bert.IsChecked = value;
            }
        }

        public bool IsTdrEnabled {
            get {
                return false;
            }
            set {
            }
        }

        /// <summary>
        /// With DSO checked, CDR picks its mode from the source list: index 1 gives
        /// Full_BW_CDR_PRBS, and any other index, including -1 for no selection, gives
        /// HSPLL_Low_BW_CDR. Otherwise external gives ExternalClock and everything else gives
        /// Loopback, as do DSO off and any exception.
        /// </summary>
        public Si5436Mode Si5436Mode {
            get {
                try {
                    bool value = true;
                    if (cb_dso.IsChecked == value) {
                        if (rb_CDR.IsChecked == value) {
                            if (cbCdrSource.SelectedIndex == 1) {
                                return Si5436Mode.Full_BW_CDR_PRBS;
                            }
                            return Si5436Mode.HSPLL_Low_BW_CDR;
                        }
                        if (rb_external.IsChecked == value) {
                            return Si5436Mode.ExternalClock;
                        }
                        return Si5436Mode.Loopback;
                    }
                    return Si5436Mode.Loopback;
                } catch {
                    return Si5436Mode.Loopback;
                }
            }
            // Each CDR mode sets both the radio and the source index, so the getter returns the
            // same mode again. Any mode not named here checks the loopback radio, and only while
            // DSO is checked.
            set {
                if (value == Si5436Mode.HSPLL_Low_BW_CDR) {
                    rb_CDR.IsChecked = true;
                    cbCdrSource.SelectedIndex = 0;
                } else if (value == Si5436Mode.Full_BW_CDR_PRBS) {
                    rb_CDR.IsChecked = true;
                    cbCdrSource.SelectedIndex = 1;
                } else if (value == Si5436Mode.ExternalClock) {
                    rb_external.IsChecked = true;
                } else {
                    bool value1 = true;
                    if (cb_dso.IsChecked == value1) {
                        rb_loopback.IsChecked = true;
                    }
                }
            }
        }

        //
        // Summary:
        //     Gets or sets the number of DSO Channels Enabled
        public int NumDsoChannelsEnabled {
            get {
                // Gives 0 or 1 from IsDsoEnabled; the setter discards its value.
                if (!IsDsoEnabled) {
                    return 0;
                }
                return 1;
            }
            set {
            }
        }

        //
        // Summary:
        //     Gets the Maximum Number of Dso Channels Supported by the User Control
        public int MaxNumDsoChannelsSupported => 1;

        private void cb_bert_Unchecked(object sender, RoutedEventArgs e) {
            UpdateVisibleItems();
        }

        private void rb_CDR_Unchecked(object sender, RoutedEventArgs e) {
            cb_bert.IsEnabled = true;
            UpdateVisibleItems();
        }

        private void cb_dso_Checked(object sender, RoutedEventArgs e) {
            // Checking DSO selects the external clock, so a clock radio is chosen when the radios
            // become visible.
            rb_external.IsChecked = true;
            UpdateVisibleItems();
        }

        private void cb_dso_Unchecked(object sender, RoutedEventArgs e) {
            cb_bert.IsEnabled = true;
            UpdateVisibleItems();
        }

        /// <summary>
        /// Loopback needs the BERT: if it is unchecked, show a notice and check it, then disable
        /// the box so it cannot be cleared while loopback stays selected.
        /// </summary>
        private void rb_loopback_Checked(object sender, RoutedEventArgs e) {
            bool value = false;
            if (cb_bert.IsChecked == value) {
                MessageBox.Show("This will enable the BERT");
                cb_bert.IsChecked = true;
            }
            cb_bert.IsEnabled = false;
            UpdateVisibleItems();
        }

        private void rb_loopback_Unchecked(object sender, RoutedEventArgs e) {
            cb_bert.IsEnabled = true;
            UpdateVisibleItems();
        }

        /// <summary>
        /// Runs before the radio reacts to the press. With the BERT on, Yes selects CDR and clears
        /// the BERT here, while No marks the event handled so the click never reaches the radio.
        /// With the BERT off, the click proceeds untouched.
        /// </summary>
        private void rb_CDR_PreviewMouseDown(object sender, MouseButtonEventArgs e) {
            if (cb_bert.IsChecked == true) {
                System.Windows.Forms.DialogResult dr = System.Windows.Forms.MessageBox.Show("The CDR will disable the BERT. Are you sure do you want to enable CDR mode? ", "Warning", System.Windows.Forms.MessageBoxButtons.YesNo);
                switch (dr) {
                    case System.Windows.Forms.DialogResult.Yes:
                        rb_CDR.IsChecked = true;
                        cb_bert.IsChecked = false;
                        UpdateVisibleItems();
                        break;
                    case System.Windows.Forms.DialogResult.No:
                        e.Handled = true;    //do not do anything
                        break;
                }
            }
        }

        /// <summary>
        /// With CDR selected, Yes clears CDR, checks the BERT and selects the external clock, so a
        /// clock radio stays chosen. No marks the event handled so the checkbox keeps its state.
        /// </summary>
        private void cb_bert_PreviewMouseDown(object sender, MouseButtonEventArgs e) {
            if (rb_CDR.IsChecked == true) {
                System.Windows.Forms.DialogResult dr = System.Windows.Forms.MessageBox.Show("The BERT will disable CDR. Are you sure do you want to enable the BERT? ", "Warning", System.Windows.Forms.MessageBoxButtons.YesNo);
                switch (dr) {
                    case System.Windows.Forms.DialogResult.Yes:
                        rb_CDR.IsChecked = false;
                        cb_bert.IsChecked = true;
                        rb_external.IsChecked = true;
                        UpdateVisibleItems();
                        break;
                    case System.Windows.Forms.DialogResult.No:
                        e.Handled = true;    //do not do anything
                        break;
                }
            }
        }

        private void UpdateVisibleItems() {
            // The CDR source list copies the CDR radio's visibility, so it shows whenever DSO is
            // checked, even when CDR is not selected.
            rb_CDR.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            rb_loopback.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            rb_external.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            lbl_clock.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            cbCdrSource.Visibility = rb_CDR.Visibility;
            Loopback_Grid.Visibility = cb_dso.IsChecked == true && rb_loopback.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
        }
    }
}
