/*
 * Checkbox and radio panel that exposes the DSO, BERT and TDR selections and the Si5436 clock mode
 * as interface properties read and written straight from the controls. Its handlers keep the
 * choices consistent: checking TDR clears and locks DSO and BERT, choosing loopback forces BERT on
 * and locks it, and checking DSO selects the external clock. UpdateVisibleItems shows the clock
 * options only while DSO is checked, and the loopback grid only while DSO and loopback are both
 * checked.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using ML;

namespace TimeDomainAnalyser
{
    /// <summary>
    /// Interaction logic for UC_4035.xaml
    /// </summary>
    public partial class UC_4035 : UserControl, UC_Instrument_Connect_Interface
    {
        public bool IsDsoEnabled
        {
            set { cb_dso.IsChecked = value; }
            get
            {
                return cb_dso.IsChecked == true;
            }
        }

        public bool IsBertEnabled
        {
            set { cb_bert.IsChecked = value; }
            get
            {
                return cb_bert.IsChecked == true;
            }
        }
        public bool IsTdrEnabled
        {
            set { cb_TDR.IsChecked = value; }
            get
            {
                return cb_TDR.IsChecked == true;
            }
        }

        public Si5436Mode Si5436Mode
        {
            set
            {
                if (value == Si5436Mode.External)
                {
                    rb_external.IsChecked = true;
                }
                else
                {
                    // Internal is applied only while DSO is checked; otherwise the radio buttons
                    // keep their state, so the getter may still return External.
                    if (cb_dso.IsChecked == true)
                    {
                        rb_loopback.IsChecked = true;
                    }
                }
            }
            get
            {
                // Any exception while reading the radio button falls back to Internal.
                try
                {
                    return rb_external.IsChecked == true
                        ? Si5436Mode.External
                        : Si5436Mode.Internal;
                }
                catch
                {
                    return Si5436Mode.Internal;
                }
            }
        }

        public int NumDsoChannelsEnabled
        {
            // The assigned value is ignored; the count follows IsDsoEnabled, e.g. DSO checked
            // gives 4, unchecked gives 0.
            set
            {
            }
            get
            {
                return IsDsoEnabled ? 4 : 0;
            }
        }

        public int MaxNumDsoChannelsSupported
        {
            get
            {
                return 4;
            }
        }

        public delegate void UpdateLayoutHandler();
        public event UpdateLayoutHandler OnLayoutUpdate;

        public UC_4035(UpdateLayoutHandler handler)
        {
            this.InitializeComponent();

            // Sets visibility to match the initial checkbox states before the panel is shown.
            UpdateVisibleItems();
            this.OnLayoutUpdate += handler;
        }


        private void cb_bert_Unchecked(object sender, RoutedEventArgs e)
        {
            UpdateVisibleItems();
        }

        private void cb_dso_Checked(object sender, RoutedEventArgs e)
        {
            // Turning DSO on always starts from the external clock choice.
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
            // Loopback needs the BERT, so an unchecked BERT is turned on after telling the user,
            // and OnLayoutUpdate lets the owner re-layout; a null state does not match.
            if (cb_bert.IsChecked == false)
            {
                MessageBox.Show("This will enable the BERT");
                cb_bert.IsChecked = true;
                OnLayoutUpdate?.Invoke();
            }

            // The BERT stays locked while loopback is selected; rb_loopback_Unchecked and
            // cb_dso_Unchecked re-enable it.
            cb_bert.IsEnabled = false;
            UpdateVisibleItems();
        }

        private void rb_loopback_Unchecked(object sender, RoutedEventArgs e)
        {
            cb_bert.IsEnabled = true;
            UpdateVisibleItems();
        }

        private void UpdateVisibleItems()
        {
            lbl_clock.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            rb_loopback.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            rb_external.Visibility = cb_dso.IsChecked == true ? Visibility.Visible : Visibility.Hidden;
            // Both conditions are needed, because loopback can remain checked after DSO is turned
            // off.
            Loopback_Grid.Visibility = (cb_dso.IsChecked == true && rb_loopback.IsChecked == true) ? Visibility.Visible : Visibility.Hidden;
        }

        private void cb_TDRChecked(object sender, RoutedEventArgs e)
        {
            if (cb_bert.IsChecked == true || cb_dso.IsChecked == true)
                MessageBox.Show("This will disable the DSO and the BERT");
            // TDR runs alone, so DSO and BERT are cleared and locked; cb_TDRUnChecked re-enables
            // them but leaves them unchecked.
            cb_bert.IsChecked = false;
            cb_dso.IsChecked = false;
            cb_bert.IsEnabled = false;
            cb_dso.IsEnabled = false;
        }

        private void cb_TDRUnChecked(object sender, RoutedEventArgs e)
        {
            cb_bert.IsEnabled = true;
            cb_dso.IsEnabled = true;
        }
    }
}
