/*
 * Builds a button-and-status bar above a hosted ZedGraph chart, and each click runs one TDR
 * acquisition synchronously in Acquire. Acquire reads the address from the parent's txtIP box, so
 * SetParentFormPropertiesAndEvents must have been called first. It also reads the clock mode and
 * the scope channel count from FenlatoFrameVariables, so the option panel must already be stored
 * there. It then connects the shared wrapper, configures, measures, reads every channel,
 * disconnects and adds one curve per channel.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms.Integration;
using FENLATIA.Wrapper;
using IxvaVia;
using ML;
using ZedGraph;

namespace ML_Device_GUI.AppCode.MainDisplay
{
    /// <summary>
    /// The TDR view: configures and runs a TDR measurement through 006's wrapper on the board at
    /// the address of the parent window's IP box, with the clock mode and channels chosen on the
    /// option panel, and draws each channel's step response.
    /// </summary>
    public class UC_Device : UserControl
    {
        private readonly ZedGraphControl graph = new ZedGraphControl();
        private readonly TextBlock status = new TextBlock { Margin = new Thickness(5) };
        private Window parent;

        public UC_Device()
        {
            var acquire = new Button { Content = "Acquire TDR", Margin = new Thickness(5) };
            acquire.Click += (sender, e) => Acquire();
            var bar = new StackPanel { Orientation = Orientation.Horizontal };
            bar.Children.Add(acquire);
            bar.Children.Add(status);
            var panel = new DockPanel();
            DockPanel.SetDock(bar, Dock.Top);
            panel.Children.Add(bar);
            // The chart is a Windows Forms control, so it sits in a WindowsFormsHost; added last,
            // it fills the DockPanel space left under the bar.
            panel.Children.Add(new WindowsFormsHost { Child = graph });
            Content = panel;
        }

        public void SetParentFormPropertiesAndEvents(Window parentWindow, bool isStandalone)
        {
            parent = parentWindow;
        }

        private void Acquire()
        {
            TDRWrapper tdr = FenlatoFrameVariables.TDA_Wrapper;
            string ip = ((TextBox)parent.FindName("txtIP")).Text;
            Si5436Mode mode = FenlatoFrameVariables.UC_Instrument_Connect_Interface.Si5436Mode;
            // Only External and ExternalClock select the external clock; Internal and every other
            // mode fall to loopback.
            ClockMode clock = mode == Si5436Mode.External || mode == Si5436Mode.ExternalClock ? ClockMode.External : ClockMode.Loopback;
            // One channel for each scope channel that the option panel enabled, at least one.
            int[] channels = Enumerable.Repeat(1, Math.Max(1, FenlatoFrameVariables.scopeChannels.Count)).ToArray();
            double timeBase = 0, frequencyBase = 0;
            int timeResolution = 0, frequencyResolution = 0;
            if (!tdr.APIConnect(ip, true))
            {
                status.Text = "Could not connect to " + ip;
                return;
            }
            // The && skips APIGetMeasurementData when configuration fails, and timeBase and
            // timeResolution come back through the ref arguments.
            bool measured = tdr.APIConfigureTDR(PulseMode.TDR, channels, AveragingType.None, 1, false, 25e9, 0.25, ref timeBase, ref timeResolution, ref frequencyBase, ref frequencyResolution, false, true, clock)
                && tdr.APIGetMeasurementData();
            // The buffers are sized from the timeResolution just returned, one buffer per entry of
            // channels.
            double[][] values = channels.Select(c => new double[timeResolution]).ToArray();
            // On failure sizes is empty, so the drawing loop adds no curve.
            int[] sizes = measured ? tdr.APIReadTDRValues(ref values) : new int[0];
            tdr.APIDisconnect();
            status.Text = measured ? string.Format("{0} channels, {1} points, time base {2:0.###e0} s", channels.Length, timeResolution, timeBase) : "TDR measurement failed";

            GraphPane pane = graph.GraphPane;
            bool axisChange = false;
            for (int c = 0; c < sizes.Length && c < values.Length; c++)
            {
                // Sample i sits at i × timeBase seconds, so with a timeBase of 1e-12 samples 0, 1
                // and 2 land at 0, 1 and 2 ps.
                double[] x = Enumerable.Range(0, sizes[c]).Select(i => i * timeBase).ToArray();
                Curves.AddCurve(pane, "Channel " + (c + 1), x, values[c].Take(sizes[c]).ToArray(), ref axisChange);
            }
            pane.AxisChange();
            graph.Invalidate();
        }
    }
}
