/*
 * Places a newly created UC_Device in fenlaTiaGrid the first time the control loads while the
 * connect interface reports TDR enabled. The lock around the isLoaded check-and-set means repeated
 * Loaded events add no second device.
 */
using System.Windows.Controls;
using System.Windows.Forms.Integration;
using ML_Device_GUI.AppCode.MainDisplay;

namespace TimeDomainAnalyser
{
/// <summary>
/// Interaction logic for TDR.xaml
/// </summary>
public partial class TDR : UserControl
{
    private readonly object loadingMonitor = new object();
    public UC_Device fenlaTia = new UC_Device();

    public TDR() { InitializeComponent(); }

    public bool isLoaded;

    private void UserControl_Loaded(object sender, System.Windows.RoutedEventArgs e) {
        lock (loadingMonitor) {
            // If TDR is disabled, isLoaded stays false, so a later Loaded event tries again.
            if (isLoaded || !ML.FenlatoFrameVariables.UC_Instrument_Connect_Interface.IsTdrEnabled)
                return;

            isLoaded = true;
            // Replaces the field's initial instance; only this one gets the parent window and is
            // placed in the grid.
            fenlaTia = new UC_Device();
            fenlaTiaGrid.Children.Clear();
            fenlaTia.SetParentFormPropertiesAndEvents(System.Windows.Window.GetWindow(this), false);
            fenlaTiaGrid.Children.Add(fenlaTia);
        }
    }
}
}
