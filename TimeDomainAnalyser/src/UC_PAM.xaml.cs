/*
 * Presents the connection choices as a DSO checkbox, a BERT checkbox and loopback and external
 * clock radios with their label, and exposes their states through the interface properties. The
 * event handlers keep them consistent: checking DSO selects the external clock, choosing loopback
 * forces the BERT on and locks its checkbox, and the unchecked handlers unlock it. Each handler
 * ends with UpdateVisibleItems, so the clock controls and the loopback grid show only while DSO is
 * checked.
 */
using ML;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace TimeDomainAnalyser {
    /// <summary>
    /// Interaction logic for UC_PAM.xaml
    /// </summary>
    public partial class UC_PAM : UserControl, UC_Instrument_Connect_Interface {
        public UC_PAM() {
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
        /// Returns ExternalClock only when DSO and the external radio are both checked; every other
        /// combination, including DSO off, gives Loopback. Setting any mode but ExternalClock
        /// checks the loopback radio, and only while DSO is checked.
        /// </summary>
        public Si5436Mode Si5436Mode {
            get {
                bool value = true;
                if (cb_dso.IsChecked == value) {
                    if (rb_external.IsChecked == value) {
                        return Si5436Mode.ExternalClock;
                    }
                    return Si5436Mode.Loopback;
                }
                return Si5436Mode.Loopback;
            }
            set {
                if (value == Si5436Mode.ExternalClock) {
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

        /// <summary>
        /// Checking DSO selects the external clock, so a clock radio is chosen when the radios
        /// become visible.
        /// </summary>
        private void cb_dso_Checked(object sender, RoutedEventArgs e) {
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
        /// Does nothing, so clicks on the BERT checkbox pass through unchanged.
        /// </summary>
        private void cb_bert_PreviewMouseDown(object sender, MouseButtonEventArgs e) {
        }

        private void UpdateVisibleItems() {
            rb_loopback.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            rb_external.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            // The clock label follows the DSO checkbox like the radios; the loopback grid also
            // needs loopback selected.
            lbl_clock.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            Loopback_Grid.Visibility = cb_dso.IsChecked == true && rb_loopback.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
        }
    }
}
