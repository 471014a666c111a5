using System.Linq;
using System.Windows;
using ML;

namespace TimeDomainAnalyser
{
    /// <summary>
    /// The program's window: the address box, the connect/configure panel with the board's option
    /// panel, and the BERT and TDR tabs, which get their views once the options enable them.
    /// </summary>
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            InitializeComponent();
        }

        private void btnConnect_Click(object sender, RoutedEventArgs e)
        {
            ucConnectConfigure.ConnectAndInitialize(this);
        }

        /// <summary>
        /// Called after Configure: the scope channels and the tabs follow the option panel's DSO,
        /// BERT and TDR choices.
        /// </summary>
        public void HandleInstrumentPanels()
        {
            UC_Instrument_Connect_Interface options = FenlatoFrameVariables.UC_Instrument_Connect_Interface;
            FenlatoFrameVariables.scopeChannels.Clear();
            FenlatoFrameVariables.scopeChannels.AddRange(Enumerable.Range(1, options.NumDsoChannelsEnabled));
            tabBert.IsEnabled = options.IsBertEnabled;
            tabTdr.IsEnabled = options.IsTdrEnabled;
            if (options.IsBertEnabled && tabBert.Content == null)
                tabBert.Content = new Bert();
            if (options.IsTdrEnabled && tabTdr.Content == null)
                tabTdr.Content = new TDR();
            tabInstruments.SelectedItem = options.IsBertEnabled ? tabBert : options.IsTdrEnabled ? tabTdr : null;
        }

        /// <summary>
        /// An option panel changed its choices after Configure (e.g. loopback turning the BERT on).
        /// </summary>
        public void LayoutUpdate()
        {
            HandleInstrumentPanels();
        }

        /// <summary>
        /// Disconnect: the instrument views go.
        /// </summary>
        public void Clear()
        {
            tabBert.Content = null;
            tabTdr.Content = null;
            tabBert.IsEnabled = false;
            tabTdr.IsEnabled = false;
        }
    }
}
