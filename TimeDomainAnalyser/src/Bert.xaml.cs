/*
 * Places one MainUserControl into BertGrid on the first Loaded event that finds the BERT enabled,
 * then starts its asynchronous connection. The lock and isLoaded stop later Loaded events from
 * adding or connecting it again.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using MLBert;
using ML;

namespace TimeDomainAnalyser {
    /// <summary>
    /// Interaction logic for Bert.xaml
    /// </summary>
    public partial class Bert : UserControl {
        public Bert() {
            InitializeComponent();
        }
        public bool isLoaded = false;
        public MainUserControl mlBert = new MainUserControl();
        private object loadingMonitor = new object();
        private void UserControl_Loaded(object sender, RoutedEventArgs e) {
            lock (loadingMonitor) {
                // If the BERT is disabled, isLoaded stays false, so a later Loaded event can still
                // attach the control.
                if (!isLoaded && FenlatoFrameVariables.UC_Instrument_Connect_Interface.IsBertEnabled) {
                    isLoaded = true;
                    mlBert.SetParentFormPropertiesAndEvents(Window.GetWindow(this));
                    BertGrid.Children.Clear();
                    BertGrid.Children.Add(mlBert);
                    mlBert.ConnectAsync();
                }
            }
        }
    }
}
