using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using fenriNo;

namespace MLBert
{
    /// <summary>
    /// The BERT view: connects 015's BERT wrapper to the board at the address of the parent
    /// window's IP box and shows what the board reports.
    /// </summary>
    public class MainUserControl : UserControl
    {
        private readonly Wrapper bert = new Wrapper(0);
        private readonly TextBlock status = new TextBlock { Margin = new Thickness(5) };
        private Window parent;

        public MainUserControl()
        {
            Content = status;
        }

        public void SetParentFormPropertiesAndEvents(Window parentWindow)
        {
            parent = parentWindow;
        }

        /// <summary>
        /// Connects off the UI thread, then reports board id, firmware and temperatures.
        /// </summary>
        public async void ConnectAsync()
        {
            string ip = ((TextBox)parent.FindName("txtIP")).Text;
            status.Text = "Connecting to " + ip + " ...";
            string report = await Task.Run(() => bert.Connect(ip)
                ? string.Format("BERT board {0}, firmware {1}, temperature {2:0.#} C", bert.ReadBoardID(), bert.ReadFirmwareRevision(), bert.TempRead(0))
                : "Could not connect the BERT at " + ip);
            status.Text = report;
        }
    }
}
