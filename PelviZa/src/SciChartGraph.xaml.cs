/*
 * Hosts a SciChart surface as a WPF user control that plots curves, annotations, markers and a
 * colour-density heatmap through the IGraph interface. Callers on other threads reach the chart
 * through Dispatcher.Invoke, while Draw queues later draws with BeginInvoke and aborts a draw that
 * is still pending. The first draw (firstRun) attaches the mouse and range handlers, picks a zoom
 * mode and autoscales; Clear sets firstRun back, so the next draw repeats that setup.
 * Colour-graded data is binned once into fixed 260 by 500 grids, and each zoom then resamples
 * those grids for the visible range, repeating the pattern across periods when IsPeriodic is set.
 * Many members treat RenderableSeries[0] as the main curve and find other series by their
 * DataSeries.SeriesName, while line annotations and markers are found through the annotation name
 * list, whose order must follow sciChart.Annotations.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;
using SciChart.Charting.Model.DataSeries;
using SciChart.Core;
using SciChart.Charting.Visuals;
using SciChart.Charting.Visuals.PointMarkers;
using SciChart.Charting.Visuals.RenderableSeries;
using System.Windows.Threading;
using SciChart.Charting;
using SciChart.Charting.Model.ChartData;
using SciChart.Charting.Visuals.Annotations;
using SciChart.Charting.ChartModifiers;
using SciChart.Charting.Visuals.Axes;
using DSO.app_code.DSP;
using DSO.app_code.DSP.Filters;
using SciChart.Charting.Visuals.Events;
using System.Windows.Controls;
using SciChart.Charting.Numerics.CoordinateCalculators;

namespace PelviZa
{
    /// <summary>
    /// Interaction logic for SciChartGraph.xaml
    /// </summary>
    internal partial class SciChartGraph : UserControl, IGraph
    {
        // Histogram parameters
        public const int H_PARTITIONS = 500;
        /// <summary>
        /// Size of the colour-density grids. Every grid here is indexed [row, column], with
        /// V_PARTITIONS rows along Y and H_PARTITIONS columns along X, so a grid holds 260 by 500
        /// cells.
        /// </summary>
        public const int V_PARTITIONS = 260;
        /// <summary>
        /// Passed as the standard deviation argument of GaussianFilter.GetGaussianFilter2D when
        /// AdjustPointsInDrawing smooths the binned grid.
        /// </summary>
        public const int GAUSSIAN_STD_SIZE = 3;

        /// <summary>
        /// Read by the zoom handler, ApplyAutoScale, EnableZoomEvent and getHistogramGrid to choose
        /// heatmap behaviour. The setter also appends a series, so setting it more than once adds
        /// more series.
        /// </summary>
        private bool isColorGraded;
        /// <summary>
        /// When true, AdjustPointsInDrawing treats the full X span of the data as one period and
        /// tiles it across the view.
        /// </summary>
        private bool isPeriodic; // whether it is a frequency graph or not
        /// <summary>
        /// Width-to-height ratio that ApplyAutoScale hands to GetGraphShift. A NaN value switches
        /// that path off, and ApplyAutoScale then calls Refresh instead.
        /// </summary>
        private double desiredAspectRatio;
        /// <summary>
        /// InitialGrid holds normalised point counts and InitialHistogramGrid their
        /// Gaussian-smoothed version, both built over the full data range. CurrentHistogramGrid is
        /// the slice resampled for the requested range on each pass. All three stay null until the
        /// first colour-density pass.
        /// </summary>
        public double[,] InitialGrid = null, InitialHistogramGrid = null, CurrentHistogramGrid = null;
        /// <summary>
        /// Copies of the most recently drawn or annotated data, in the caller's original order. The
        /// lists are replaced as a whole rather than edited, and the grids, autoscale and histogram
        /// helpers read their minimum and maximum.
        /// </summary>
        public volatile List<double> InitialX, InitialY;
        /// <summary>
        /// Padding added to each side of the visible range. GetGraphShift resets and recomputes
        /// both values, and Draw, AddAnnotation, SetAxes and SetXAxesScaleLimits apply xAxisShift
        /// when they set X ranges.
        /// </summary>
        public double xAxisShift = 0, yAxisShift = 0;
        /// <summary>
        /// Position in ThemeManager.AllThemes, chosen from a GraphTheme value by the LightTheme
        /// setter.
        /// </summary>
        private int themeIdx = 1;

        // Plotted graphs parameters
        public double InitialHorizontalMax, InitialVerticalMax, InitialHorizontalMin, InitialVerticalMin, InitialHorizontalRange, InitialVerticalRange;

        /// <summary>
        /// True while the queued ApplyAutoScale work is changing ranges. VisibleRangeChanged raises
        /// StopAutoScalingRequestedByGraph only when this is false, so the control's own rescaling
        /// is not reported as a user zoom.
        /// </summary>
        private bool AutoscaleRunning = true;

        /// <summary>
        /// True until the first Draw or AddAnnotation completes its setup, and set back by Clear
        /// and Clear(name). While it is true, Draw runs synchronously, attaches handlers and fixes
        /// the X range limit.
        /// </summary>
        private bool firstRun = true;

        /// <summary>
        /// Selects the mode of AdjustPointsInDrawing. False bins the raw points into new base
        /// grids; true resamples the stored grids for a range and draws them. Callers set it to
        /// false around a build pass and back to true afterwards.
        /// </summary>
        private Boolean IsFirstDrawFinished = true;

        /// <summary>
        /// Chooses the default curve stroke in Draw: black on a light theme, white on a dark one.
        /// SetGraphColor writes this field directly instead of going through the setter.
        /// </summary>
        private bool lightTheme = false;
        /// <summary>
        /// The last Draw queued with BeginInvoke. A new Draw aborts it if it has not completed, so
        /// a burst of updates renders only the newest data.
        /// </summary>
        private DispatcherOperation dO = null;

        /// <summary>
        /// Names of line annotations and markers, kept in the same order as sciChart.Annotations.
        /// Lookups use a name's position in this list as its index in that collection, so every add
        /// or remove must change both collections at the same position.
        /// </summary>
        private List<string> annotation = new List<string>();
        /// <summary>
        /// The four calculation markers created by AddMarkers. They stay null until then, which
        /// GetMarkersLocation checks.
        /// </summary>
        public HorizontalLineAnnotation HorizontalMarker1;
        public HorizontalLineAnnotation HorizontalMarker2;
        public VerticalLineAnnotation VerticalMarker1;
        public VerticalLineAnnotation VerticalMarker2;
        /// <summary>
        /// Scale from the primary X axis to the second one. The second axis shows the primary range
        /// multiplied by this value, so 0 to 10 with a factor of 2 becomes 0 to 20.
        /// </summary>
        private double x2Factor = 1;

        /// <summary>
        /// Supplied by InitializeGetMarkerMessagesFunc and called with the X and Y of each slice
        /// marker. It must be set before a marker is placed or moved.
        /// </summary>
        private Func<double[], double[], string[]> getMarkerMessages;

        /// <summary>
        /// The zoom and pan methods reuse these three modifier instances in every ModifierGroup
        /// they build. Wheel zoom, zoom extents and the vertical slice lines held in sm therefore
        /// persist when the mode changes.
        /// </summary>
        private MouseWheelZoomModifier mwzm = new MouseWheelZoomModifier();
        private VerticalSliceModifier sm = new VerticalSliceModifier();
        private ZoomExtentsModifier zem = new ZoomExtentsModifier();

        static SciChartGraph()
        {
            // Registers the SciChart runtime license once for the type, in the static constructor,
            // so the license is in place before any instance creates its surfaces.
            SciChartSurface.SetRuntimeLicenseKey(
              @"<LicenseContract>
              <Customer>Example Customer</Customer>
              <OrderId>ORDER-ID-PLACEHOLDER</OrderId>
              <LicenseCount>1</LicenseCount>
              <IsTrialLicense>false</IsTrialLicense>
              <SupportExpires>09/08/2017 00:00:00</SupportExpires>
              <ProductCode>SC-WPF-2D-PRO</ProductCode>
              <KeyCode>YOUR_SCICHART_KEY_CODE</KeyCode>
            </LicenseContract>");
        }

        public SciChartGraph()
        {
            // Builds the XAML tree, which supplies sciChart, sciChartOverview, grid,
            // hitTestListbox and the markerStyle resource used later.
            InitializeComponent();
        }

        /// <summary>
        /// Title of the graph
        /// </summary>
        public string GraphTitle
        {
            get
            {
                // Property accessors reach the chart through Dispatcher.Invoke, which blocks the
                // calling thread until the UI thread has run the action. They can therefore be
                // used from worker threads and return the value read on the UI thread.
                string title = null;
                Dispatcher.Invoke(new Action(() =>
                {
                    title = sciChart.ChartTitle;
                }));
                return title;
            }
            set
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    sciChart.ChartTitle = value;
                }));
            }
        }

        /// <summary>
        /// X axis unit
        /// </summary>
        public string XUnit
        {
            get
            {
                string unit = null;
                Dispatcher.Invoke(new Action(() =>
                {
                    // XAxes[0] is the primary X axis. XAxes[1] is the second axis, whose range
                    // follows the primary one through x2Factor.
                    unit = sciChart.XAxes[0].AxisTitle;

                }));
                return unit;
            }
            set
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    sciChart.XAxes[0].AxisTitle = value;
                }));
            }
        }

        /// <summary>
        /// YAxis unit
        /// </summary>
        public string YUnit
        {
            get
            {
                string unit = null;
                Dispatcher.Invoke(new Action(() =>
                {
                    unit = sciChart.YAxis.AxisTitle;
                }));
                return unit;
            }
            set
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    sciChart.YAxis.AxisTitle = value;
                }));
            }
        }


        /// <summary>
        /// X2 axis unit
        /// </summary>
        public string X2Unit
        {
            get
            {
                string unit = null;
                Dispatcher.Invoke(new Action(() =>
                {
                    unit = sciChart.XAxes[1].AxisTitle;
                }));
                return unit;
            }
            set
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    // A null title hides the second X axis. Other members check that visibility to
                    // decide whether to keep the second axis in step or to scale X values
                    // themselves.
                    if (value == null)
                        sciChart.XAxes[1].Visibility = Visibility.Collapsed;
                    else
                    {
                        sciChart.XAxes[1].Visibility = Visibility.Visible;
                        sciChart.XAxes[1].AxisTitle = value;
                    }
                }));
            }
        }

        public double X2Factor
        {
            get
            {
                return x2Factor;
            }
            set
            {
                // The field is stored before the UI update, so VisibleRangeChanged uses the new
                // factor even when the dispatched update changes nothing.
                x2Factor = value;
                Dispatcher.Invoke(new Action(() =>
                {
                    // A NaN factor is stored but leaves the range of the second axis unchanged.
                    if (!Double.IsNaN(x2Factor))
                        sciChart.XAxes[1].VisibleRange.SetMinMax((double)sciChart.XAxes[0].VisibleRange.Min * x2Factor, (double)sciChart.XAxes[0].VisibleRange.Max * x2Factor);
                }));
            }
        }
        /// <summary>
        /// Sets and shows whether the graph is Colored Graded
        /// </summary>
        public bool IsColorGraded
        {
            get
            {
                return isColorGraded;
            }
            set
            {
                // Each set appends a new series without removing earlier ones. Draw and
                // DrawColorGradedGraph replace the series at index 0 as needed, so at least one
                // series must exist before they run.
                isColorGraded = value;
                if (isColorGraded)
                    sciChart.RenderableSeries.Add(new FastHeatMapRenderableSeries());
                else
                {
                    FastLineRenderableSeries series = new FastLineRenderableSeries();
                    sciChart.RenderableSeries.Add(series);
                }
            }
        }

        /// <summary>
        /// Sets the graph to show periodic graph properties - removes the overview graph
        /// </summary>
        public bool IsPeriodic
        {
            get
            {
                return isPeriodic;
            }

            set
            {
                isPeriodic = value;
                if (isPeriodic)
                {
                    // A periodic view hides the overview chart and collapses its grid row to
                    // height 0. Only ChangeOverviewVisibility sets the row height back to Auto.
                    sciChartOverview.Visibility = Visibility.Collapsed;
                    grid.RowDefinitions[1].Height = new GridLength(0);
                }
                else
                {
                    sciChartOverview.Visibility = Visibility.Visible;
                }
            }
        }

        public double DesiredAspectRatio
        {
            get
            {
                return desiredAspectRatio;
            }
            set
            {
                desiredAspectRatio = value;
            }
        }



        /// <summary>
        /// event of change in the visible range of the x axis - as a response of zoom 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void VisibleRangeChanged(object sender, VisibleRangeChangedEventArgs e)
        {
            // A range change outside autoscaling, after the first draw, is taken as a user zoom or
            // pan and asks listeners to stop autoscaling.
            if (!AutoscaleRunning && !firstRun)
                OnStopAutoScalingRequestedByGraph(sender, e);

            // For periodic heatmaps the grid is resampled for the new visible X range, while Y
            // stays at the full data extent. Panning sideways therefore repeats the pattern
            // instead of showing empty space.
            if (!firstRun && IsPeriodic && isColorGraded)
            {
                var xMin = (double)sciChart.XAxes[0].VisibleRange.Min;
                var xMax = (double)sciChart.XAxes[0].VisibleRange.Max;
                var yMin = InitialY.Min();
                var yMax = InitialY.Max();
                // The current series name is passed on so that DrawColorGradedGraph updates that
                // series in place rather than inserting a new one.
                if (sciChart.RenderableSeries[0].DataSeries != null && isPeriodic)
                {
                    string name = sciChart.RenderableSeries[0].DataSeries.SeriesName;
                    AdjustPointsInDrawing(name, InitialX, InitialY, xMin, xMax, yMin, yMax);
                }
            }

            // The second axis is kept at the primary range times x2Factor after every change. For
            // example, a primary range of 2 to 4 with a factor of 0.5 gives 1 to 2.
            if (X2Unit != null)
                // adjusting visibility range of second x axis
                sciChart.XAxes[1].VisibleRange.SetMinMax((double)sciChart.XAxes[0].VisibleRange.Min * x2Factor, (double)sciChart.XAxes[0].VisibleRange.Max * x2Factor);
        }


        /// <summary>
        /// Light or dark theme of the graph
        /// </summary>
        public bool LightTheme
        {
            get
            {
                return lightTheme;
            }
            set
            {
                // The enum value is used as a position in ThemeManager.AllThemes, so the member
                // order of GraphTheme must match that list. The main chart and the overview chart
                // always get the same theme.
                lightTheme = value;
                if (lightTheme)
                    themeIdx = (int)GraphTheme.BrightSpark;
                else
                    themeIdx = (int)GraphTheme.ExpressionDark;

                ThemeManager.SetTheme(sciChart, ThemeManager.AllThemes[themeIdx]);
                ThemeManager.SetTheme(sciChartOverview, ThemeManager.AllThemes[themeIdx]);
            }
        }


        /// <summary>
        /// Plot the graph sent from external plugin
        /// </summary>
        /// <param name="curveName">Unique identifier of the curve</param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="initialGraphType">The type of the curve</param>
        /// <param name="c">Optional color which is not applicable if it is SpectrogramSeries</param>
        public void Draw(string curveName, double[] x, double[] y, InitialGraphType initialGraphType, Color? c = null)
        {
            // Aborting the previous draw while it is still pending means that, when draws arrive
            // faster than the UI thread can handle them, only the newest data is rendered.
            if (dO != null && dO.Status != DispatcherOperationStatus.Completed)
                dO.Abort();
            // The work runs on the UI thread. The first draw uses Dispatcher.Invoke, so the caller
            // waits until handlers, ranges and autoscale are set up; later draws use BeginInvoke,
            // return at once and store the operation in dO. firstRun is tested when Draw is
            // called, not when the action runs.
            Action action = new Action(() =>
            {
                // Empty input leaves both the chart and the stored data unchanged.
                if (x.Length != 0 && y.Length != 0)
                {
                    // InitialX and InitialY are copied in the caller's order before SortData.Sort
                    // reorders the arrays passed by reference. The grids, limits and autoscale all
                    // read these copies.
                    InitialX = x.ToList();
                    InitialY = y.ToList();
                    SortData.Sort(ref x, ref y);

                    // The data series is sized for x.Length points and filled from the sorted
                    // arrays. Each branch below decides whether it is attached to
                    // RenderableSeries[0].
                    XyDataSeries<double, double> ds = new XyDataSeries<double, double>(x.Length);
                    ds.Append(x, y);
                    // Handlers are attached only on the first draw. Clear sets firstRun back to
                    // true, so a draw after Clear detaches and attaches them again.
                    if (firstRun)
                    {
                        // event to update the graph on zoom and adjust the rendering so that the graph taskes the whole visible area
                        sciChart.XAxes[0].VisibleRangeChanged -= VisibleRangeChanged;
                        // Each handler is removed before it is added, so only one subscription
                        // remains when this setup runs again after Clear.
                        sciChart.XAxes[0].VisibleRangeChanged += VisibleRangeChanged;

                        sciChart.PreviewMouseDown -= SciChartUC_PreviewMouseDown;
                        sciChart.PreviewMouseDown += SciChartUC_PreviewMouseDown;
                        sciChart.MouseMove -= SciChartUC_MouseMove;
                        sciChart.MouseMove += SciChartUC_MouseMove;
                        sciChart.PreviewMouseWheel -= OnStopAutoScalingRequestedByGraph;
                        sciChart.PreviewMouseWheel += OnStopAutoScalingRequestedByGraph;

                        // Chooses the chart modifiers from the current IsColorGraded and
                        // IsPeriodic values, so those properties must be set before the first
                        // draw.
                        EnableZoomEvent();
                    }

                    // Without a given colour, curves follow the theme. Histograms never get a
                    // default, because the stroke block below skips them.
                    if (c == null && initialGraphType != InitialGraphType.Histogram)
                    {
                        c = lightTheme ? Colors.Black : Colors.White;
                    }


                    // Each case makes sure the series at index 0 has the required type and
                    // replaces it if not. An existing series of the right type is reused with its
                    // settings.
                    switch (initialGraphType)
                    {
                        case InitialGraphType.Histogram:
                            // Histograms are drawn as a filled mountain series and get their data
                            // here, since the shared block after the switch skips them.
                            if (sciChart.RenderableSeries[0].GetType() != typeof(FastMountainRenderableSeries))
                            {
                                sciChart.RenderableSeries.RemoveAt(0);
                                sciChart.RenderableSeries.Insert(0, new FastMountainRenderableSeries());
                            }
                            sciChart.RenderableSeries[0].DataSeries = ds;
                            break;
                        case InitialGraphType.ScatterSeries:
                            if (sciChart.RenderableSeries[0].GetType() != typeof(XyScatterRenderableSeries))
                            {
                                sciChart.RenderableSeries.RemoveAt(0);
                                XyScatterRenderableSeries series = new XyScatterRenderableSeries();
                                // A new scatter series gets ellipse markers of 2 by 2 pixels. Its
                                // data and stroke are set in the shared block after the switch.
                                series.PointMarker = new EllipsePointMarker() { Width = 2, Height = 2, Visibility = Visibility.Visible };
                                sciChart.RenderableSeries.Insert(0, series);
                            }
                            break;
                        case InitialGraphType.LineSeries:
                            if (sciChart.RenderableSeries[0].GetType() != typeof(FastLineRenderableSeries))
                            {
                                sciChart.RenderableSeries.RemoveAt(0);
                                sciChart.RenderableSeries.Insert(0, new FastLineRenderableSeries());
                            }
                            break;
                        case InitialGraphType.SmoothedColorDensitySeries:
                            // Building pass: with IsFirstDrawFinished false, AdjustPointsInDrawing
                            // bins the points over their full range into InitialGrid and
                            // InitialHistogramGrid and stores the initial limits, without drawing
                            // anything.
                            IsFirstDrawFinished = false;

                            AdjustPointsInDrawing(curveName, InitialX, InitialY, x.Min(), x.Max(), y.Min(), y.Max());

                            IsFirstDrawFinished = true;
                            // The second pass runs with the flag back at true and resamples the
                            // stored grids for drawing. Later draws keep the user's current view,
                            // while the first draw uses the data range.
                            var minX = x.Min();
                            var maxX = x.Max();
                            var minY = y.Min();
                            var maxY = y.Max();
                            if (!firstRun)
                            {
                                // Reading the current axis ranges lets new data replace the
                                // heatmap without undoing the user's zoom.
                                minX = (double)sciChart.XAxes[0].VisibleRange.Min;
                                maxX = (double)sciChart.XAxes[0].VisibleRange.Max;
                                minY = (double)sciChart.YAxis.VisibleRange.Min;
                                maxY = (double)sciChart.YAxis.VisibleRange.Max;
                                AdjustPointsInDrawing(curveName, InitialX, InitialY, minX, maxX, minY, maxY);
                            }
                            else
                            {
                                AdjustPointsInDrawing(curveName, InitialX, InitialY, minX, maxX, minY, maxY);
                                firstRun = false;
                                // On the first draw the X range is the data range widened by
                                // xAxisShift, and that same range becomes the limit, so zooming
                                // out stops at the data edges plus the padding.
                                sciChart.XAxes[0].VisibleRange.SetMinMax(x.Min() - xAxisShift, x.Max() + xAxisShift);
                                sciChart.XAxes[0].VisibleRangeLimit = sciChart.XAxes[0].VisibleRange;

                                // ApplyAutoScale only queues its work, so the rescaling runs after
                                // this action has finished.
                                ApplyAutoScale();
                            }
                            break;
                    }
                    // Histogram draws leave c null, so they skip the stroke and the stored initial
                    // limits; their data is set in the switch. Colour density draws skip it too.
                    if (initialGraphType != InitialGraphType.Histogram && initialGraphType != InitialGraphType.SmoothedColorDensitySeries)
                    {
                        using (sciChart.SuspendUpdates())
                        {
                            // SuspendUpdates batches these changes into one redraw when the block
                            // ends.
                            sciChart.RenderableSeries[0].DataSeries = ds;
                            // c has a value here, because histograms are the only type that skips
                            // the default colour and this block excludes them.
                            sciChart.RenderableSeries[0].Stroke = c.Value;
                            sciChart.RenderableSeries[0].IsVisible = true;
                            if (firstRun)
                            {
                                // Periodic curves leave their X range unlimited, since their data
                                // repeats beyond its own span.
                                if (!IsPeriodic)
                                {
                                    sciChart.XAxes[0].VisibleRange.SetMinMax(x.Min() - xAxisShift, x.Max() + xAxisShift);
                                    sciChart.XAxes[0].VisibleRangeLimit = sciChart.XAxes[0].VisibleRange;
                                }
                                if (initialGraphType != InitialGraphType.Histogram)
                                    ApplyAutoScale();
                                firstRun = false;
                            }
                        }

                        // The limits come from the unsorted copies. Adding 1e-10 to each range
                        // keeps later divisions finite when all values are equal: if every x is 5,
                        // the range is 1e-10 instead of 0.
                        InitialHorizontalMin = InitialX.Min();
                        InitialHorizontalMax = InitialX.Max();
                        InitialHorizontalRange = InitialX.Max() - InitialX.Min() + 1e-10;
                        InitialVerticalMin = InitialY.Min();
                        InitialVerticalMax = InitialY.Max();
                        InitialVerticalRange = InitialY.Max() - InitialY.Min() + 1e-10;
                    }
                    // Later calls find series by this name, for showing, hiding, clearing and
                    // colouring, so the name is written on every draw, histograms and heatmaps
                    // included.
                    sciChart.RenderableSeries[0].DataSeries.SeriesName = curveName;
                }

            }); if (!firstRun)
                dO = Dispatcher.BeginInvoke(action);
            else
                Dispatcher.Invoke(action);
        }

        /// <summary>
        /// Adjust the number of points in color graded series
        /// </summary>
        /// <param name="curveName">Name of the graph</param>
        /// <param name="InitialX">X values of the points</param>
        /// <param name="InitialY">Y values of points</param>
        /// <param name="minX">Minimum X value to search</param>
        /// <param name="maxX">Maximum X value to search</param>
        /// <param name="minY">Minimum Y value to limit the search</param>
        /// <param name="maxY">Maximum Y value to limit the search</param>
        /// <param name="xShift">increase search range on X value</param>
        /// <param name="yShift">increase search range on Y value</param>
        private void AdjustPointsInDrawing(string curveName, List<double> InitialX, List<double> InitialY, double minX, double maxX, double minY, double maxY, double xShift = 0, double yShift = 0)
        {
            // Works in one of two modes, chosen by IsFirstDrawFinished. With false it counts the
            // points into a fresh V_PARTITIONS by H_PARTITIONS grid over minX..maxX and
            // minY..maxY, smooths and normalises it, and keeps both results as base grids. With
            // true it samples the base grids at each cell of the requested range and draws the
            // result through DrawColorGradedGraph. Empty input lists do nothing.
            if (InitialX.Count != 0 && InitialY.Count != 0)
            {
                double max = 0;
                // For periodic data one period is the full X span of the data. Non-periodic data
                // uses a period of 1, and the values below are then chosen so that no tiling
                // happens.
                double period = (!isPeriodic) ? 1 : (InitialX.Max() - InitialX.Min());
                // The 1e-10 added to each range keeps the cell mapping finite when min equals max,
                // and keeps the top value inside the last cell.
                double rangeX = maxX - minX + 1e-10;
                double rangeY = maxY - minY + 1e-10;
                // The view is extended outward to whole periods. Example: data X from 0 to 10
                // (period 10) and a view from -5 to 25 give minPeriod -10, maxPeriod 30,
                // dataOffset 0 and numPeriods ceil(40 / 10) = 4.
                double minPeriod = !isPeriodic ? 0 : Math.Floor(minX / period) * period;
                double maxPeriod = !isPeriodic ? 0 : Math.Ceiling(maxX / period) * period;
                double dataOffset = !isPeriodic ? 0 : Math.Floor(InitialX.Min() / period) * period;
                int numPeriods = (!isPeriodic) ? 1 : Convert.ToInt32(Math.Ceiling((maxPeriod - minPeriod) / period));
                int adjustedPeriod = 1;
                // grid receives the values to draw. CurrentHistogramGrid is replaced with a fresh
                // zeroed array on every call and is filled only in the resampling mode.
                double[,] grid = new double[V_PARTITIONS, H_PARTITIONS];
                CurrentHistogramGrid = new double[V_PARTITIONS, H_PARTITIONS];
                if (IsFirstDrawFinished)
                {
                    // only when zooming
                    if (isPeriodic)
                    {
                        // Output row j maps to data Y = minY + j * rangeY / 260. Rows outside the
                        // original Y limits stay zero, since the base grids hold nothing there.
                        for (int j = 0; j < V_PARTITIONS; j++)
                        {
                            double y = j * rangeY / V_PARTITIONS + minY;
                            if (InitialVerticalMin <= y && y <= InitialVerticalMax) // only visible points
                            {
                                for (int i = 0; i < H_PARTITIONS; i++)
                                {
                                    // Cell i maps to X = minX + i * rangeX / 500, which is then
                                    // converted to a base-grid column relative to the original X
                                    // limits.
                                    double x = i * rangeX / H_PARTITIONS + minX;
                                    int xIndex = (int)Math.Round((x - InitialHorizontalMin) * H_PARTITIONS / InitialHorizontalRange);
                                    // Adding whole multiples of H_PARTITIONS makes negative
                                    // columns positive before the modulo wraps them into 0..499.
                                    // Example: original X 0..10 and x = -2.5 give round(-125) =
                                    // -125; with numPeriods 4 and adjustedPeriod 1 this becomes
                                    // -125 + 2500 = 2375, and 2375 % 500 = 375, the column for X
                                    // 7.5.
                                    xIndex += (numPeriods + adjustedPeriod) * H_PARTITIONS;
                                    xIndex %= H_PARTITIONS;
                                    // Because the range is padded by 1e-10, floor puts a Y at the
                                    // original maximum into row 259. The row test above keeps
                                    // yIndex at or above 0.
                                    int yIndex = (int)Math.Floor((y - InitialVerticalMin) * V_PARTITIONS / InitialVerticalRange);
                                    // Both outputs read the same base cell, so the drawn heatmap
                                    // and the histogram slice stay aligned cell for cell.
                                    grid[j, i] = InitialGrid[yIndex, xIndex];
                                    CurrentHistogramGrid[j, i] = InitialHistogramGrid[yIndex, xIndex];
                                }
                            }
                        }
                    }
                    else
                    {
                        // Non-periodic data is not tiled. Cells whose X or Y lies outside the
                        // original limits stay zero, and the rest map with floor, so the original
                        // maximum falls into the last column or row.
                        for (int j = 0; j < V_PARTITIONS; j++)
                        {
                            double y = j * rangeY / V_PARTITIONS + minY;
                            if (InitialVerticalMin <= y && y <= InitialVerticalMax) // only visible points
                            {
                                for (int i = 0; i < H_PARTITIONS; i++)
                                {
                                    double x = i * rangeX / H_PARTITIONS + minX;
                                    if (InitialHorizontalMin <= x && x <= InitialHorizontalMax) // only visible points
                                    {
                                        int xIndex = (int)Math.Floor((x - InitialHorizontalMin) * H_PARTITIONS / InitialHorizontalRange);
                                        int yIndex = (int)Math.Floor((y - InitialVerticalMin) * V_PARTITIONS / InitialVerticalRange);
                                        grid[j, i] = InitialGrid[yIndex, xIndex];
                                        CurrentHistogramGrid[j, i] = InitialHistogramGrid[yIndex, xIndex];
                                    }
                                }
                            }
                        }
                    }

                    // Draws the resampled grid stretched over exactly the requested range, so the
                    // heatmap fills the visible area at full grid resolution at any zoom level.
                    DrawColorGradedGraph(curveName, minX, maxX, minY, maxY, grid);


                    // in case A vs B plot shifted up 45 deg the xAxis to not exceed the limit
                    if (sciChart.XAxes[1].Visibility == Visibility.Visible)
                        sciChart.XAxes[1].VisibleRange.SetMinMax((double)sciChart.XAxes[0].VisibleRange.Min * x2Factor, (double)sciChart.XAxes[0].VisibleRange.Max * x2Factor);
                }
                else
                {
                    // Add Values and compute the "Probability" at the same time
                    for (int i = 0; i < InitialX.Count; i++)
                    {
                        // in case of vertical search - raises the speed of the loop
                        if (InitialY[i] <= maxY && InitialY[i] >= minY)
                        {
                            // The row index is truncated toward zero. A Y equal to maxY gives 259,
                            // not 260, because rangeY carries the 1e-10 padding. Example: minY 0,
                            // maxY 1 and Y 0.5 give (int)(130 / 1.0000000001) = 129.
                            int yIndex = (int)((InitialY[i] - minY) * V_PARTITIONS / rangeY);
                            for (int j = 0; j < numPeriods; j++)
                            {
                                // Each sample is moved back by the whole periods before the data
                                // start and repeated once per period, shifted by minPeriod +
                                // period * j, so a view wider than the data shows the pattern
                                // again. When not periodic, period is 1, minPeriod and dataOffset
                                // are 0 and numPeriods is 1, so x stays InitialX[i].
                                double x = minPeriod + period * j + InitialX[i] - dataOffset;
                                // The strict bounds drop points lying exactly on minX or maxX,
                                // which keeps xIndex between 0 and 499.
                                if (minX < x && x < maxX)
                                {
                                    int xIndex = (int)((x - minX) * H_PARTITIONS / (rangeX));
                                    // Each cell counts the samples that fall into it, once for
                                    // each period copy.
                                    grid[yIndex, xIndex]++;
                                }
                            }
                        }
                    }
                    // InitialGrid shares this array with grid, so the normalising loop below
                    // writes to both.
                    InitialGrid = grid;
                    // The kernel size starts at V_PARTITIONS and is made odd so the kernel has a
                    // centre cell: 260 becomes 259.
                    int GKernelSize = V_PARTITIONS;
                    if (GKernelSize % 2 == 0)
                        GKernelSize--;
                    double[,] gKernel = GaussianFilter.GetGaussianFilter2D(GKernelSize, GAUSSIAN_STD_SIZE);
                    // The smoothed grid is computed from the raw counts before normalising, and
                    // the result becomes InitialHistogramGrid.
                    InitialHistogramGrid = Convolution.CircularConv(grid, gKernel);
                    // Compute max
                    for (int j = 0; j < V_PARTITIONS; j++)
                    {
                        for (int i = 0; i < H_PARTITIONS; i++)
                        {
                            //Probability
                            if (InitialGrid[j, i] > max) max = InitialGrid[j, i];
                            // Histogram
                            if (InitialHistogramGrid[j, i] > max) max = InitialHistogramGrid[j, i];
                        }
                    }
                    // Both grids are divided by the single largest value found in either of them,
                    // so their values lie in 0..1 on a common scale. If every cell is zero, max
                    // stays 0 and each cell becomes NaN.
                    for (int j = 0; j < V_PARTITIONS; j++)
                    {
                        for (int i = 0; i < H_PARTITIONS; i++)
                        {
                            // Probability
                            InitialGrid[j, i] /= max;
                            // Histogram
                            InitialHistogramGrid[j, i] /= max;
                            // Save the value on the grid
                            grid[j, i] = InitialGrid[j, i];
                        }
                    }
                    // Save the initial range limits
                    InitialHorizontalMin = InitialX.Min();
                    InitialHorizontalMax = InitialX.Max();
                    // These limits describe the base grids and are read by every later resampling
                    // pass. They come from the whole data, even when minX..maxX was narrower.
                    InitialHorizontalRange = InitialX.Max() - InitialX.Min() + 1e-10;
                    InitialVerticalMin = InitialY.Min();
                    InitialVerticalMax = InitialY.Max();
                    InitialVerticalRange = InitialY.Max() - InitialY.Min() + 1e-10;
                }
                adjustedPeriod = numPeriods;
            }
        }

        /// <summary>
        /// Gets the Histogram of a given color graded graph
        /// </summary>
        /// <param name="grid">Grid</param>
        public void getHistogramGrid(ref double[,] grid)
        {
            // Colour-graded graphs answer from the stored grids. Other graphs build the grid from
            // InitialX and InitialY through GenerateHistogram.
            if (isColorGraded)
            {
                // With no padding, missing base grids are built first over the full data range
                // under the current series name. The flag pair around the call selects the
                // building pass.
                if (xAxisShift == 0)
                {
                    // Compute required Histogram
                    if (InitialHistogramGrid == null)
                    {
                        IsFirstDrawFinished = false;
                        string name = sciChart.RenderableSeries[0].DataSeries.SeriesName;
                        AdjustPointsInDrawing(name, InitialX, InitialY, InitialX.Min(), InitialX.Max(), InitialY.Min(), InitialY.Max());

                        IsFirstDrawFinished = true;
                    }
                    // Returns CurrentHistogramGrid as it stands, which is the array written by the
                    // most recent AdjustPointsInDrawing call.
                    grid = CurrentHistogramGrid;
                }
                else
                {
                    // With padding applied, the caller's grid is replaced only when a current
                    // slice exists; otherwise it is left as it was.
                    if (CurrentHistogramGrid != null)
                        grid = CurrentHistogramGrid;
                }
            }
            else
            {
                GenerateHistogram.getHistogramGrid(ref grid, InitialX, InitialY);
            }
        }

        /// <summary>
        /// Draws hte color graded graph
        /// </summary>
        /// <param name="curveName">Unique identifier of the graph</param>
        /// <param name="minX">Minimum visible X value</param>
        /// <param name="maxX">Maximum visible X value</param>
        /// <param name="minY">Minimum visible Y value</param>
        /// <param name="maxY">Maximum visible Y value</param>
        /// <param name="grid">Grid of values to be drawn</param>
        private void DrawColorGradedGraph(string curveName, double minX, double maxX, double minY, double maxY, double[,] grid)
        {
            // Wraps the grid in a heatmap data series whose cells span minX..maxX and minY..maxY,
            // colours it with a fixed gradient and puts it in place of the current heatmap.
            double rangeX = maxX - minX;
            double rangeY = maxY - minY;

            // Column ix is placed at minX + ix * rangeX / 500 and row iy at minY + iy * rangeY /
            // 260. For example, minX 0 and maxX 10 put column 250 at X 5.
            Heatmap2DArrayDataSeries<double, double, double> ds = new Heatmap2DArrayDataSeries<double, double, double>(grid, ix => minX + ix * rangeX / SciChartGraph.H_PARTITIONS, iy => minY + iy * rangeY / SciChartGraph.V_PARTITIONS);

            LinearGradientBrush gradient = new System.Windows.Media.LinearGradientBrush();
            FastHeatMapRenderableSeries series = new FastHeatMapRenderableSeries();


            // Zero maps to transparent, so empty cells show the chart background. The stops then
            // rise through greens and yellows to red at 0.7.
            gradient.GradientStops.Add(new GradientStop(Colors.Transparent, 0.0));
            gradient.GradientStops.Add(new GradientStop(Color.FromArgb(200, 46, 139, 87), 0.1));//SeaGreen
            gradient.GradientStops.Add(new GradientStop(Colors.MediumSeaGreen, 0.2));//SeaGreen
            gradient.GradientStops.Add(new GradientStop(Colors.YellowGreen, 0.3));//YellowGreen
            gradient.GradientStops.Add(new GradientStop(Colors.Khaki, 0.4));//Khaki
            gradient.GradientStops.Add(new GradientStop(Colors.Goldenrod, 0.5));//Goldenrod
            gradient.GradientStops.Add(new GradientStop(Colors.Tomato, 0.6));//Tomato
            gradient.GradientStops.Add(new GradientStop(Color.FromRgb(255, 47, 47), 0.7));//red

            series.ColorMap = gradient;

            series.DataSeries = ds;
            series.DataSeries.SeriesName = curveName;
            // If a series already has this name, only its data is swapped and the new series
            // object with its gradient is not used. Otherwise the series at index 0 is replaced,
            // so one must exist.
            IRenderableSeries renderableSeries = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName == curveName).FirstOrDefault();
            if (renderableSeries == null)
            {
                sciChart.RenderableSeries.RemoveAt(0);
                sciChart.RenderableSeries.Insert(0, series);
            }
            else
                renderableSeries.DataSeries = ds;
        }

        /// <summary>
        /// Adds an Annotation to the graph
        /// </summary>
        /// <param name="name">Unique identifier located in the name parameter of the annotation</param>
        /// <param name="annotationType"></param>
        /// <param name="color">color of the annotation</param>
        /// <param name="fillArea">whether to fill the area or not</param>
        /// <param name="x">x values</param>
        /// <param name="y">y values</param>
        /// <param name="smoothData">whether to smooth the data or not</param>
        /// <param name="sortData">whether to ask to sort the data or not</param>
        public void AddAnnotation(string name, AnnotationType annotationType, Color color, bool fillArea, double[] x, double[] y, bool smoothData = false, bool sortData = true)
        {
            // Runs synchronously on the UI thread. If x or y is empty, the named curve or line is
            // cleared through ClearPoints instead of anything being added.
            Dispatcher.Invoke(new Action(() =>
            {
                if (x.Length != 0 && y.Length != 0)
                {
                    if (annotationType == AnnotationType.LineAnnotation)
                    {
                        // A line annotation uses only the first two points, so x and y need at
                        // least two entries. NaN coordinates become 0.
                        double strokeThickness = 3;
                        double x1 = double.IsNaN(x[0]) ? 0 : x[0];
                        double x2 = double.IsNaN(x[1]) ? 0 : x[1];
                        double y1 = double.IsNaN(y[0]) ? 0 : y[0];
                        double y2 = double.IsNaN(y[1]) ? 0 : y[1];
                        // Line annotations are stored under name + "Line". The name list gets the
                        // same entry as sciChart.Annotations, so later lookups by position find
                        // it.
                        if (!annotation.Contains(name + "Line"))
                        {
                            LineAnnotation lineAnnotation = new LineAnnotation()
                            {
                                Stroke = new SolidColorBrush(color),
                                AnnotationCanvas = SciChart.Charting.Visuals.Annotations.AnnotationCanvas.AboveChart,
                                StrokeThickness = strokeThickness,
                                X1 = x1,
                                X2 = x2,
                                Y1 = y1,
                                Y2 = y2,
                                IsEditable = false,
                                Name = name + "Line"
                            };
                            annotation.Add(lineAnnotation.Name);
                            sciChart.Annotations.Add(lineAnnotation);
                        }
                        else
                        {
                            // An existing line is moved rather than recreated. Its position in the
                            // name list is its index in sciChart.Annotations.
                            sciChart.Annotations[annotation.IndexOf(name + "Line")].X1 = x1;
                            sciChart.Annotations[annotation.IndexOf(name + "Line")].X2 = x2;
                            sciChart.Annotations[annotation.IndexOf(name + "Line")].Y1 = y1;
                            sciChart.Annotations[annotation.IndexOf(name + "Line")].Y2 = y2;
                        }
                    }
                    else
                    {
                        // AcceptsUnsortedData lets the series take the points in any X order.
                        XyDataSeries<double> ds = new XyDataSeries<double> { AcceptsUnsortedData = true };
                        ds.Append(x, y);
                        // Later calls find, show, hide or clear this curve by its series name.
                        ds.SeriesName = name;

                        // update and select the series, if already exists
                        IRenderableSeries renderableSeries = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName == name).FirstOrDefault();

                        // A filled line is always rebuilt as a mountain series, and any earlier
                        // series with the same name is removed first, so only one copy remains.
                        if (annotationType == AnnotationType.LineSeries && fillArea)
                        {
                            FastMountainRenderableSeries series = new FastMountainRenderableSeries() { Stroke = color, BorderBrush = new SolidColorBrush(color), BorderThickness = new Thickness(2) };
                            series.DataSeries = ds;
                            series.Fill = new SolidColorBrush(color);
                            // The fill baseline is the midpoint of the Y values; for example, Y
                            // from 2 to 6 fills toward 4.
                            series.ZeroLineY = (y.Max() + y.Min()) / 2;

                            if (renderableSeries != null)
                                sciChart.RenderableSeries.Remove(renderableSeries);
                            sciChart.RenderableSeries.Add(series);
                        }
                        else
                        {
                            // A new series is created by type only when no series has this name.
                            // An existing series of any type just gets the new data, colour and
                            // visibility.
                            if (renderableSeries == null)
                            {
                                switch (annotationType)
                                {
                                    // Line-and-box curves ignore the given colour and draw red
                                    // lines with hollow square markers of 9 pixels at each point.
                                    case AnnotationType.LineAndBoxAnnotation:
                                        FastLineRenderableSeries lineSeries2 = new FastLineRenderableSeries() { DataSeries = ds, Stroke = Colors.Red };
                                        lineSeries2.PointMarker = new SquarePointMarker() { Fill = System.Windows.Media.Colors.Transparent, Stroke = System.Windows.Media.Colors.Red, StrokeThickness = 1, Width = 9, Height = 9 };
                                        sciChart.RenderableSeries.Add(lineSeries2);
                                        break;
                                    case AnnotationType.LineSeries:
                                        // Render the LineSeries - in case of Line and Box or FilledLine then the LineSeries will be drawen in the mountain line
                                        if (!fillArea)
                                        {
                                            // Unfilled lines are 1 pixel wide in the given colour.
                                            var series = new FastLineRenderableSeries() { StrokeThickness = 1, DataSeries = ds, Stroke = color };
                                            sciChart.RenderableSeries.Add(series);
                                        }
                                        break;
                                    case AnnotationType.ScatterSeries:
                                        var lineSeries = new XyScatterRenderableSeries() { DataSeries = ds };
                                        lineSeries.PointMarker = new EllipsePointMarker() { Fill = color, Stroke = color, StrokeThickness = 1, Width = 3, Height = 3 };
                                        sciChart.RenderableSeries.Add(lineSeries);
                                        break;
                                    case AnnotationType.BarSeries:
                                        // Bars are drawn as filled columns with a transparent
                                        // outline.
                                        var fastMountainRenderableSeries = new FastColumnRenderableSeries() { DataSeries = ds, Stroke = Colors.Transparent, Fill = new SolidColorBrush(color) };
                                        sciChart.RenderableSeries.Add(fastMountainRenderableSeries);
                                        break;
                                    case AnnotationType.XSeries:
                                        var lineSeries1 = new XyScatterRenderableSeries() { DataSeries = ds };
                                        // Each point is drawn as a 7 pixel cross with stroke width
                                        // 2.
                                        lineSeries1.PointMarker = new XPointMarker() { Fill = color, Stroke = color, StrokeThickness = 2, Width = 7, Height = 7 };
                                        sciChart.RenderableSeries.Add(lineSeries1);
                                        break;
                                }
                            }
                            else
                            {
                                renderableSeries.IsVisible = true;
                                renderableSeries.DataSeries = ds;
                                renderableSeries.Stroke = color;
                            }
                        }
                        // If no Draw has run yet, the annotation becomes the reference data. It is
                        // stored as InitialX and InitialY, and the same handlers and range limit
                        // as in Draw are set up.
                        if (firstRun)
                        {
                            InitialX = x.ToList();
                            InitialY = y.ToList();

                            sciChart.PreviewMouseDown -= SciChartUC_PreviewMouseDown;
                            sciChart.PreviewMouseDown += SciChartUC_PreviewMouseDown;
                            sciChart.MouseMove -= SciChartUC_MouseMove;
                            sciChart.MouseMove += SciChartUC_MouseMove;
                            sciChart.PreviewMouseWheel -= OnStopAutoScalingRequestedByGraph;
                            sciChart.PreviewMouseWheel += OnStopAutoScalingRequestedByGraph;
                            // The X range is the data range widened by xAxisShift and also becomes
                            // the limit, as on a first Draw.
                            sciChart.XAxes[0].VisibleRange.SetMinMax(x.Min() - xAxisShift, x.Max() + xAxisShift);
                            sciChart.XAxes[0].VisibleRangeLimit = sciChart.XAxes[0].VisibleRange;
                            // event to update the graph on zoom and adjust the rendering so that the graph taskes the whole visible area
                            sciChart.XAxes[0].VisibleRangeChanged -= VisibleRangeChanged;
                            sciChart.XAxes[0].VisibleRangeChanged += VisibleRangeChanged;

                            // Removes whichever series sits at index 0 at this point. The series
                            // created above was appended to the end of the collection.
                            sciChart.RenderableSeries.RemoveAt(0);

                            EnableZoomEvent();


                            firstRun = false;
                            // The autoscale work is only queued and runs after this action
                            // returns.
                            ApplyAutoScale();
                        }
                    }
                }
                else
                    ClearPoints(name);
            }));
        }

        /// <summary>
        /// Shows hidden Annotation
        /// </summary>
        /// <param name="name"></param>
        /// <param name="bringToFront"></param>
        /// <param name="sendToBack"></param>
        public void ShowAnnotation(string name, bool bringToFront = false, bool sendToBack = false)
        {
            // Unhides the line annotation stored under name + "Line" and makes every series with
            // exactly this name visible. bringToFront moves each one to the end of
            // RenderableSeries and sendToBack moves it to index 0; if both are set, bringToFront
            // wins.
            Dispatcher.Invoke(new Action(() =>
            {
                if (annotation.Contains(name + "Line"))
                {
                    sciChart.Annotations.ElementAt(annotation.IndexOf(name + "Line")).IsHidden = false;
                }
                if (sciChart != null)
                {
                    // Get all relenderable series with the the Name as DataSeries SeriesName
                    List<IRenderableSeries> renderablesSeries = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName == name).ToList();
                    // The matches are copied to a list first, because the loop removes them from
                    // and reinserts them into the same collection.
                    for (int i = 0; i < renderablesSeries.Count; i++)
                    {
                        if (renderablesSeries[i] != null)
                        {
                            if (bringToFront)
                            {
                                // Removing and adding again places the series last in the
                                // collection.
                                sciChart.RenderableSeries.Remove(renderablesSeries[i]);
                                sciChart.RenderableSeries.Add(renderablesSeries[i]);
                            }
                            else if (sendToBack)
                            {
                                // At index 0 the series becomes the one that Draw, hit testing and
                                // DrawColorGradedGraph treat as the main curve.
                                sciChart.RenderableSeries.Remove(renderablesSeries[i]);
                                sciChart.RenderableSeries.Insert(0, renderablesSeries[i]);
                            }
                            if (!renderablesSeries[i].IsVisible)
                                renderablesSeries[i].IsVisible = true;
                        }
                    }
                }
            }));
        }


        /// <summary>
        /// Shows all annotations which starts with some name
        /// </summary>
        /// <param name="name"></param>
        /// <param name="bringToFront"></param>
        /// <param name="sendToBack"></param>
        public void ShowAnnotationStarting(string name, bool bringToFront = false, bool sendToBack = false)
        {
            // Works like ShowAnnotation but selects every series whose name starts with name. The
            // line annotation is still looked up by the exact name + "Line".
            Dispatcher.Invoke(new Action(() =>
            {
                if (annotation.Contains(name + "Line"))
                {
                    sciChart.Annotations.ElementAt(annotation.IndexOf(name + "Line")).IsHidden = false;
                }
                if (sciChart != null)
                {
                    // Get all relenderable series with the DataSeries SeriesName starting with the same name
                    List<IRenderableSeries> renderablesSeries = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName != null && r.DataSeries.SeriesName.StartsWith(name)).ToList();
                    for (int i = 0; i < renderablesSeries.Count; i++)
                    {
                        if (renderablesSeries[i] != null)
                        {
                            if (bringToFront)
                            {
                                sciChart.RenderableSeries.Remove(renderablesSeries[i]);
                                sciChart.RenderableSeries.Add(renderablesSeries[i]);
                            }
                            else if (sendToBack)
                            {
                                sciChart.RenderableSeries.Remove(renderablesSeries[i]);
                                sciChart.RenderableSeries.Insert(0, renderablesSeries[i]);
                            }
                            if (!renderablesSeries[i].IsVisible)
                                renderablesSeries[i].IsVisible = true;
                        }
                    }
                }
            }));
        }

        /// <summary>
        /// Hides an Annotation with the name -> will be selectable from the name property
        /// </summary>
        /// <param name="name"></param>
        public void HideAnnotation(string name)
        {
            // Hides rather than removes, so ShowAnnotation can bring the same series and line back
            // with their data.
            Dispatcher.Invoke(new Action(() =>
            {
                // The count checks make the call do nothing harmful on a chart that has no
                // annotations yet.
                if (annotation.Count != 0 && annotation.Contains(name + "Line") && sciChart.Annotations.Count != 0)
                {
                    sciChart.Annotations.ElementAt(annotation.IndexOf(name + "Line")).IsHidden = true;
                }
                if (sciChart != null && sciChart.RenderableSeries.Count != 0)
                {
                    // Get all relenderable series with the the Name as DataSeries SeriesName
                    List<IRenderableSeries> renderablesSeries = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName == name).ToList();
                    for (int i = 0; i < renderablesSeries.Count; i++)
                    {
                        if (renderablesSeries[i] != null && renderablesSeries[i].IsVisible)
                        {
                            renderablesSeries[i].IsVisible = false;
                        }
                    }
                }
            }));
        }

        /// <summary>
        /// Hides all annotations which its name starts with a string
        /// </summary>
        /// <param name="name"></param>
        public void HideAnnotationStarting(string name)
        {
            // Hides every named series whose name starts with name. Unlike HideAnnotation, it
            // leaves line annotations as they are.
            Dispatcher.Invoke(new Action(() =>
            {
                if (sciChart != null && sciChart.RenderableSeries.Count != 0)
                {
                    // Get all relenderable series with the DataSeries SeriesName starting with the same name
                    List<IRenderableSeries> renderablesSeries = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName != null && r.DataSeries.SeriesName.StartsWith(name)).ToList();
                    for (int i = 0; i < renderablesSeries.Count; i++)
                    {
                        if (renderablesSeries[i] != null && renderablesSeries[i].IsVisible)
                        {
                            renderablesSeries[i].IsVisible = false;
                        }
                    }
                }
            }));
        }

        /// <summary>
        /// Coloras sections of the graphs in different colors - such as whitelighting 
        /// </summary>
        /// <param name="curvesName"></param>
        /// <param name="curvesValue"></param>
        /// <param name="colors"></param>
        public void AddColoringAnnotation(List<string> curvesName, List<SortedDictionary<double, double>> curvesValue, List<Color> colors)
        {
            // Merges the curves of each distinct colour into one hidden, selected scatter series.
            // Example: colours red, blue, red give two series, the red one holding curves 0 and 2
            // under the name curvesName[2], and the blue one holding curve 1 under curvesName[1].
            Dispatcher.Invoke(new Action(() =>
            {
                // Colours are taken in order of first appearance in colors. colors, curvesName and
                // curvesValue are indexed together, so they must have the same length.
                List<Color> distinctColors = colors.Distinct().ToList();
                for (int i = 0; i < distinctColors.Count(); i++)
                {
                    XyDataSeries<double> ds = new XyDataSeries<double> { AcceptsUnsortedData = true };
                    int index = 0;
                    for (int j = 0; j < curvesName.Count; j++)
                    {
                        if (colors[j] == distinctColors[i])
                        {
                            // X keys are multiplied by x2Factor only while the second X axis is
                            // hidden; otherwise they are appended as given.
                            if (sciChart.XAxes[1].Visibility == Visibility.Visible)
                                ds.Append(curvesValue[j].Keys.Select(v => v), curvesValue[j].Values);
                            else
                                ds.Append(curvesValue[j].Keys.Select(v => v * x2Factor), curvesValue[j].Values);
                            // index ends at the last curve with this colour, so that curve's name
                            // labels the merged series.
                            index = j;
                        }
                    }
                    ds.SeriesName = curvesName[index];
                    // An existing series with that name receives the merged data. Otherwise a new
                    // scatter series with 3 pixel dots is added, hidden and marked as selected.
                    IRenderableSeries renderableSeries = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName == curvesName[index]).FirstOrDefault();
                    if (renderableSeries == null)
                    {
                        var lineSeries1 = new XyScatterRenderableSeries() { DataSeries = ds, Visibility = Visibility.Hidden, IsSelected = true };
                        lineSeries1.PointMarker = new EllipsePointMarker() { Stroke = distinctColors[i], Fill = distinctColors[i], StrokeThickness = 1, Width = 3, Height = 3, Visibility = Visibility.Hidden };
                        sciChart.RenderableSeries.Add(lineSeries1);
                    }
                    else
                        renderableSeries.DataSeries = ds;
                }
            }));
        }

        /// <summary>
        /// Clears all the information in the graph, to plot a new selection if needed
        /// </summary>
        public void Clear()
        {
            // All curves share one empty data series. This removes their points without removing
            // the series, so the collection keeps its types and order for the next Draw.
            XyDataSeries<double, double> ds = new XyDataSeries<double, double>(0);
            using (sciChart.SuspendUpdates())
            {
                if (sciChart != null && sciChart.RenderableSeries.Count != 0)
                {
                    foreach (var item in sciChart.RenderableSeries)
                        item.DataSeries = ds;
                }
                // The next Draw then runs the first-draw setup again: it runs synchronously,
                // reattaches the handlers and resets the X range and limit.
                firstRun = true;
            }
        }

        public event EventHandler StopAutoScalingRequestedByGraph;
        public void OnStopAutoScalingRequestedByGraph(object sender, EventArgs e)
        {
            // Raised from range changes outside autoscaling, from the mouse wheel and, in
            // pan-and-zoom mode, from the right button. The sender and arguments are those of the
            // source event.
            if (StopAutoScalingRequestedByGraph != null)
            {
                StopAutoScalingRequestedByGraph(sender, e);
            }
        }

        public event EventHandler GraphMousedown;
        public void OnGraphMousedown(object sender, EventArgs e)
        {
            // Raised from every preview mouse down on the chart, with the original sender and
            // arguments.
            if (GraphMousedown != null)
            {
                GraphMousedown(sender, e);
            }
        }

        public event EventHandler MarkersDrag;
        public void OnMarkersDragging()
        {
            // Raised with a null sender and null arguments when a calculation marker finishes a
            // drag. Listeners read the positions through GetMarkersLocation.
            if (MarkersDrag != null)
            {
                MarkersDrag(null, null);
            }
        }


        /// <summary>
        /// Reset the visible limits.
        /// </summary>
        public void Refresh()
        {
            // Before any draw there is no data to fit, so the call does nothing.
            if (!firstRun)
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    sciChart.ZoomExtents();
                }));
            }
        }

        /// <summary>
        /// Zoom in the X axis
        /// </summary>
        public void EnableZoomX()
        {
            // Rubber-band zoom limited to X, with Y fitted to the data in the selected X span. The
            // new group replaces the current modifiers but keeps the shared wheel, slice and
            // extents modifiers.
            RubberBandXyZoomModifier rbzm = new RubberBandXyZoomModifier();
            rbzm.IsEnabled = true;          // Or false if you don't want it initially
            rbzm.IsXAxisOnly = true;         // Default false
            rbzm.ZoomExtentsY = true;        // Default is false. Whether to zoom the Y axis to max/min values on all visible series in X direction


            rbzm.IsAnimated = true;
            // Assigning ChartModifier replaces the whole group, so the last Enable call decides
            // the active mouse behaviour.
            sciChart.ChartModifier = new ModifierGroup(rbzm, mwzm, sm, zem);


        }

        /// <summary>
        /// Zoom in all 2 axes
        /// </summary>
        public void EnableZoomXY()
        {
            // Same as EnableZoomX, but the rubber band zooms both axes. EnableZoomEvent uses this
            // mode for non-periodic heatmaps.
            RubberBandXyZoomModifier rbzm = new RubberBandXyZoomModifier();
            rbzm.IsEnabled = true;          // Or false if you don't want it initially
            rbzm.ZoomExtentsY = true;        // Default is false. Whether to zoom the Y axis to max/min values on all visible series in X direction
            rbzm.IsAnimated = true;

            sciChart.ChartModifier = new ModifierGroup(rbzm, mwzm, sm, zem);

        }

        /// <summary>
        /// X zooming and becomes selectable by clicking on it
        /// </summary>
        public void EnableZoomXAndSeriesSelection()
        {

            // Adds click selection to X-only zoom: a left click selects a series, raises
            // SeriesSelection and draws the selected series with stroke thickness 2.
            RubberBandXyZoomModifier rbzm = new RubberBandXyZoomModifier();
            rbzm.IsXAxisOnly = true;
            rbzm.IsEnabled = true;          // Or false if you don't want it initially
            rbzm.ZoomExtentsY = true;        // Default is false. Whether to zoom the Y axis to max/min values on all visible series in X direction
            rbzm.IsAnimated = true;

            SeriesSelectionModifier seriesSelection = new SeriesSelectionModifier();
            seriesSelection.ExecuteOn = SciChart.Charting.ChartModifiers.ExecuteOn.MouseLeftButton;

            seriesSelection.SelectionChanged += OnSeriesSelection;

            // create a style for the series that is selected
            Style blueBorderStyle = new Style(typeof(BaseRenderableSeries));
            blueBorderStyle.Setters.Add(new Setter(BaseRenderableSeries.StrokeThicknessProperty, 2));
            seriesSelection.SelectedSeriesStyle = blueBorderStyle;

            sciChart.ChartModifier = new ModifierGroup(rbzm, mwzm, sm, zem, seriesSelection);
        }
        /// <summary>
        /// Allows moving in the plotting area
        /// </summary>
        public void EnablePan()
        {

            // A middle-button drag pans with ClipModeX None, so the view may move past the data in
            // X. This group includes no rubber-band zoom.
            ZoomPanModifier zpm = new ZoomPanModifier();
            zpm.ClipModeX = ClipMode.None;
            zpm.ExecuteOn = ExecuteOn.MouseMiddleButton;
            sciChart.ChartModifier = new ModifierGroup(zpm, mwzm, sm, zem);
        }

        /// <summary>
        /// Allows panning and zooming at the same time
        /// </summary>
        public void EnablePanAndZoom()
        {
            // Used for periodic heatmaps: middle-button panning without X clipping plus
            // rubber-band zoom on both axes. A right-button press also asks listeners to stop
            // autoscaling.
            ZoomPanModifier zpm = new ZoomPanModifier();
            zpm.ClipModeX = ClipMode.None;
            zpm.ExecuteOn = ExecuteOn.MouseMiddleButton;
            sciChart.PreviewMouseRightButtonDown -= OnStopAutoScalingRequestedByGraph;
            sciChart.PreviewMouseRightButtonDown += OnStopAutoScalingRequestedByGraph;
            RubberBandXyZoomModifier rbzm = new RubberBandXyZoomModifier();
            rbzm.IsEnabled = true;          // Or false if you don't want it initially
            rbzm.ZoomExtentsY = true;        // Default is false. Whether to zoom the Y axis to max/min values on all visible series in X direction
            rbzm.IsAnimated = true;
            // Distinguish from Mouse Wheel, Middle mouse Pans

            sciChart.ChartModifier = new ModifierGroup(rbzm, zpm, mwzm, sm, zem);

        }

        private void SciChartUC_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            // Forwards every preview mouse down on the chart as GraphMousedown, before child
            // elements handle it.
            OnGraphMousedown(sender, e);
        }


        /// <summary>
        /// Adds a vertical annotation on user click
        /// </summary>
        public void AddMarker()
        {
            // Arms a one-shot handler, so the next left-button release on the control places one
            // slice marker. Removing the handler before adding it keeps repeated calls from
            // placing several markers.
            MouseLeftButtonUp -= mouseClick;
            MouseLeftButtonUp += mouseClick;
        }
        /// <summary>
        /// Adds 4 markers to perform calculation operations
        /// </summary>
        public void AddMarkers(int xAxisID = 0, double minGraphX = Double.NaN, double maxGraphX = Double.NaN, double minGraphY = Double.NaN, double maxGraphY = Double.NaN)
        {
            // no complete marker limits given - place the markers inside the visible range
            if (Double.IsNaN(minGraphX) || Double.IsNaN(minGraphY) || Double.IsNaN(maxGraphX) || Double.IsNaN(maxGraphY))
            {
                var xMin = (double)(sciChart.XAxes[0].VisibleRange.Min);
                var xMax = (double)(sciChart.XAxes[0].VisibleRange.Max);
                var yMin = (double)(sciChart.YAxis.VisibleRange.Min);
                var yMax = (double)(sciChart.YAxis.VisibleRange.Max);
                // The defaults sit 5% inside each edge of the visible range; for example, X from 0
                // to 100 puts the vertical markers at 5 and 95.
                double rangeX = xMax - xMin;
                double rangeY = yMax - yMin;
                minGraphY = yMin + rangeY * 0.05;
                maxGraphY = yMax - rangeY * 0.05;
                minGraphX = xMin + rangeX * 0.05;
                maxGraphX = xMax - rangeX * 0.05;
            }

            // The first call creates the four markers. Later calls only move them to the new
            // positions.
            if (!annotation.Contains("HorizontalMarker1"))
            {
                // Horizontal 1
                HorizontalMarker1 = new HorizontalLineAnnotation()
                {
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    ShowLabel = true,
                    Stroke = Brushes.Red,
                    StrokeThickness = 2,
                    LabelPlacement = LabelPlacement.TopLeft,
                    IsEditable = true,
                    FontWeight = FontWeights.Bold,
                    Y1 = minGraphY,
                    Name = "HorizontalMarker1"
                };

                // Horizontal 2
                HorizontalMarker2 = new HorizontalLineAnnotation()
                {
                    HorizontalAlignment = HorizontalAlignment.Stretch,
                    ShowLabel = true,
                    Stroke = Brushes.Red,
                    StrokeThickness = 2,
                    LabelPlacement = LabelPlacement.TopLeft,
                    IsEditable = true,
                    FontWeight = FontWeights.Bold,
                    Y1 = maxGraphY,
                    Name = "HorizontalMarker2",
                };

                // Vertical 1
                VerticalMarker1 = new VerticalLineAnnotation()
                {
                    VerticalAlignment = VerticalAlignment.Stretch,
                    ShowLabel = true,
                    Stroke = Brushes.Blue,
                    StrokeThickness = 2,
                    LabelPlacement = LabelPlacement.TopLeft,
                    IsEditable = true,
                    FontWeight = FontWeights.Bold,
                    X1 = minGraphX,
                    Name = "VerticalMarker1",
                };

                // Vertical 2
                VerticalMarker2 = new VerticalLineAnnotation()
                {
                    VerticalAlignment = VerticalAlignment.Stretch,
                    ShowLabel = true,
                    Stroke = Brushes.Blue,
                    StrokeThickness = 2,
                    LabelPlacement = LabelPlacement.TopLeft,
                    IsEditable = true,
                    FontWeight = FontWeights.Bold,
                    X1 = maxGraphX,
                    Name = "VerticalMarker2",
                };

                // The vertical markers follow the chosen X axis, so their X values are in that
                // axis's units. The horizontal markers use the default Y axis.
                VerticalMarker1.XAxisId = sciChart.XAxes[xAxisID].Id;
                VerticalMarker2.XAxisId = sciChart.XAxes[xAxisID].Id;

                // Names go into the list in the same order as the annotations are added, which
                // keeps list positions equal to collection indices.
                annotation.Add(HorizontalMarker1.Name);
                annotation.Add(HorizontalMarker2.Name);
                annotation.Add(VerticalMarker1.Name);
                annotation.Add(VerticalMarker2.Name);
                sciChart.Annotations.Add(HorizontalMarker1);
                sciChart.Annotations.Add(HorizontalMarker2);
                sciChart.Annotations.Add(VerticalMarker1);
                sciChart.Annotations.Add(VerticalMarker2);


                // The end of any drag on any marker raises MarkersDrag through OnMarkersDragging.
                HorizontalMarker1.DragEnded += hla_DragEnded;
                HorizontalMarker2.DragEnded += hla_DragEnded;
                VerticalMarker1.DragEnded += vla_DragEnded;
                VerticalMarker2.DragEnded += vla_DragEnded;

            }
            else
            {
                HorizontalMarker1.Y1 = minGraphY;
                HorizontalMarker2.Y1 = maxGraphY;
                VerticalMarker1.X1 = minGraphX;
                VerticalMarker2.X1 = maxGraphX;
            }

        }

        private void vla_DragEnded(object sender, EventArgs e)
        {
            OnMarkersDragging();
        }

        private void hla_DragEnded(object sender, EventArgs e)
        {
            OnMarkersDragging();
        }

        public void RemoveMarkers()
        {
            // Each removal looks up the current position by name and removes the matching entries
            // from both collections together, so the positions of the remaining annotations stay
            // aligned. The marker fields keep their objects, so GetMarkersLocation still returns
            // true afterwards.
            if (annotation.Contains("HorizontalMarker1"))
            {
                // Vertical 2
                sciChart.Annotations.RemoveAt(annotation.IndexOf("VerticalMarker2"));
                annotation.Remove("VerticalMarker2");

                // Vertical 1
                sciChart.Annotations.RemoveAt(annotation.IndexOf("VerticalMarker1"));
                annotation.Remove("VerticalMarker1");

                // Horizontal 2
                sciChart.Annotations.RemoveAt(annotation.IndexOf("HorizontalMarker2"));
                annotation.Remove("HorizontalMarker2");

                // Horizontal 1
                sciChart.Annotations.RemoveAt(annotation.IndexOf("HorizontalMarker1"));
                annotation.Remove("HorizontalMarker1");

            }
        }

        /// <summary>
        /// Handles clicks, adds a marker for this click.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void mouseClick(object sender, MouseButtonEventArgs e)
        {
            // Detaches itself first, so each AddMarker call places exactly one marker.
            MouseLeftButtonUp -= mouseClick;

            // The click position is measured against the grid lines panel and converted into a
            // data value on the primary X axis.
            double mouseAnnotationOffset = e.GetPosition(sciChart.GridLinesPanel).X;

            // The marker is styled from the markerStyle resource. It is held in the slice
            // modifier's VerticalLines, not in the annotation name list.
            VerticalLineAnnotation annotation = new VerticalLineAnnotation() { X1 = sciChart.XAxes[0].GetDataValue(mouseAnnotationOffset), Style = (Style)this.Resources["markerStyle"] };
            sm.VerticalLines.Add(annotation);
            // Dragging the marker refreshes the message list on every move.
            annotation.DragDelta += Slice_DragDelta;
            DisplayMarkerMessages();
        }

        private void Slice_DragDelta(object sender, AnnotationDragDeltaEventArgs e)
        {
            DisplayMarkerMessages();
        }

        public void InitializeGetMarkerMessagesFunc(Func<double[], double[], string[]> getMarkerMessages)
        {
            this.getMarkerMessages = getMarkerMessages;
        }

        public string[] GetMarkerMessages(double[] x, double[] y)
        {
            // Passes the arrays straight to the delegate; the returned strings become the rows of
            // the marker list.
            return getMarkerMessages(x, y);
        }

        private void DisplayMarkerMessages()
        {
            // x and y hold one entry per slice marker, in VerticalLines order, read from the main
            // series at each marker's position.
            double[] x = new double[sm.VerticalLines.Count];
            double[] y = new double[sm.VerticalLines.Count];
            for (int i = 0; i < sm.VerticalLines.Count; i++)
            {
                SeriesInfo pointFromVerticalLineAnnotation = GetPointFromVerticalLineAnnotation(sm.VerticalLines[i]);
                x[i] = (double)pointFromVerticalLineAnnotation.XValue;
                y[i] = (double)pointFromVerticalLineAnnotation.YValue;
            }

            String[] messages = GetMarkerMessages(x, y);

            // The list box is rebuilt from scratch, one item per message, each time a marker is
            // added, moved or deleted.
            hitTestListbox.Items.Clear();
            for (int i = 0; i < messages.Length; i++)
            {
                ListBoxItem item = new ListBoxItem
                {
                    Content = messages[i]
                };
                hitTestListbox.Items.Add(item);
            }
        }

        private SeriesInfo GetPointFromVerticalLineAnnotation(VerticalLineAnnotation vLine)
        {
            // The marker's data X is converted to a pixel coordinate because the hit test works in
            // screen space. Y is 0, since a vertical slice test uses only X.
            double xVal = (double)vLine.X1;
            ICoordinateCalculator<double> calculator = sciChart.XAxes[0].GetCurrentCoordinateCalculator();
            xVal = calculator.GetCoordinate(xVal);

            // The slice test runs with interpolation enabled, so it gives the value of series 0 at
            // that X even between samples.
            HitTestInfo hitTestResult = sciChart.RenderableSeries[0].VerticalSliceHitTest(new System.Windows.Point(xVal, 0), true);

            return sciChart.RenderableSeries[0].GetSeriesInfo(hitTestResult);
        }

        /// <summary>
        /// Deletes a marker from the graph
        /// </summary>
        public void DeleteMarker()
        {
            // Removes the selected slice markers. When none is selected, the user is asked whether
            // to remove all of them.
            List<VerticalLineAnnotation> l = sm.VerticalLines.Where(annotation => annotation.IsSelected).ToList();
            if (l.Count == 0)
            {
                if (sm.VerticalLines.Count > 0)
                    if (System.Windows.MessageBox.Show("No Marker Selected, Remove All?", "Remove All Markers?", System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxImage.Question) == System.Windows.MessageBoxResult.Yes)
                        for (int i = sm.VerticalLines.Count - 1; i >= 0; i--)
                        {
                            sciChart.Annotations.Remove(sm.VerticalLines[i]);
                        }
            }
            else
            {
                foreach (var item in l)
                {
                    sciChart.Annotations.Remove(item);
                }
            }
            // The messages are recomputed for the markers that remain.
            DisplayMarkerMessages();
        }

        public void SetAxes(double x1Max, string x1Unit, double x2Max, string x2Unit, string yUnit)
        {
            if (sciChart != null)
            {
                Dispatcher.Invoke(new Action(() =>
                    {
                        // Only the upper ends of the ranges are moved, and the primary maximum
                        // includes the padding. The second axis is updated only while it is shown.
                        sciChart.XAxes[0].VisibleRange.Max = x1Max + xAxisShift;
                        sciChart.XAxes[0].AxisTitle = x1Unit;
                        if (sciChart.XAxes[1].Visibility == Visibility.Visible)
                        {
                            sciChart.XAxes[1].VisibleRange.Max = x2Max;
                            sciChart.XAxes[1].AxisTitle = x2Unit;
                        }
                        sciChart.YAxis.AxisTitle = yUnit;
                    }));
            }
        }

        public void Clear(string name)
        {
            Dispatcher.Invoke(new Action(() =>
                {
                    // Empties every series with exactly this name but keeps the series themselves.
                    // When exactly one series matched, the next Draw repeats the first-draw setup.
                    XyDataSeries<double, double> ds = new XyDataSeries<double, double>(0);
                    List<IRenderableSeries> renderableSeries = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName == name).ToList();
                    foreach (var r in renderableSeries)
                    {
                        r.DataSeries = ds;
                    }

                    if (renderableSeries.Count == 1)
                        firstRun = true;
                }));
        }

        /// <summary>
        /// Retrieve graph min-max scales
        /// </summary>
        /// <param name="minX"></param>
        /// <param name="maxX"></param>
        /// <param name="minY"></param>
        /// <param name="maxY"></param>
        public void GetGraphMinMaxScale(ref double minX, ref double maxX, ref double minY, ref double maxY, int xAxisId = 0)
        {
            if (sciChart != null)
            {
                // Reads the axes directly rather than through the dispatcher, so this method must
                // be called on the UI thread.
                minX = (double)sciChart.XAxes[xAxisId].VisibleRange.Min;
                maxX = (double)sciChart.XAxes[xAxisId].VisibleRange.Max;
                minY = (double)sciChart.YAxis.VisibleRange.Min;
                maxY = (double)sciChart.YAxis.VisibleRange.Max;
            }
        }

        public void UpdateXHistogram(double minX, double maxX, double minY, double maxY, double markerX1, double markerX2, double markerY1, double markerY2, double[,] grid, ref double stdDeviation, ref double histRange, int xAxisId = 0)
        {
            // GenerateHistogram returns bin position and weight pairs for the marker box. The
            // total weight of the grid is passed on as the normaliser of the weighted standard
            // deviation.
            Dictionary<double, double> xProb = GenerateHistogram.UpdateXHistogram(minX, maxX, minY, maxY, markerX1, markerX2, markerY1, markerY2, grid, xAxisId);

            // Update Standard Deviation
            double sum = 0;
            for (int j = 0; j < grid.GetLength(0); j++)
            {
                for (int i = 0; i < grid.GetLength(1); i++)
                {
                    sum += grid[j, i];
                }
            }
            stdDeviation = MathFunctions.Weighted_Std(xProb.Keys.ToList(), xProb.Values.ToList(), sum);
            double minRange = xProb.Keys.Min();
            double maxRange = xProb.Keys.Max();
            // Bins on the outer keys are ignored when measuring the spread. Both are zero if no
            // bin strictly inside is nonzero.
            double firstNoneZeroIndex = xProb.Where(v => v.Key > minRange && v.Key < maxRange && v.Value != 0).Select(x => x.Key).FirstOrDefault();
            double lastNoneZeroIndex = xProb.Where(v => v.Key > minRange && v.Key < maxRange && v.Value != 0).Select(x => x.Key).LastOrDefault();
            // Example: keys 0 to 4 with values 5, 0, 2, 3, 7 drop the two outer keys, leave 2 and
            // 3 as the nonzero interior bins, and give a range of 3 - 2 = 1.
            histRange = lastNoneZeroIndex - firstNoneZeroIndex;

            // The histogram replaces the main series under the name XHistogram. X is limited to
            // the marker span, and Y runs from 0 to the peak plus 5% of the spread, so values from
            // 0 to 10 give 0 to 10.5.
            Draw("XHistogram", xProb.Keys.ToArray(), xProb.Values.ToArray(), InitialGraphType.Histogram);
            sciChart.XAxes[0].VisibleRange.SetMinMax(markerX1, markerX2);
            sciChart.YAxis.VisibleRange.SetMinMax(0, xProb.Values.Max() + (xProb.Values.Max() - xProb.Values.Min()) * 0.05);
        }

        /// <summary>
        /// Sets axes step values - for different scaling
        /// </summary>
        public void SetAxesSteps()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                // Major tick spacing divides each visible range into a fixed number of steps: 5 on
                // X, 10 on the second X axis and 8 on Y. For example, X from 0 to 100 gives a tick
                // every 20.
                if (sciChart.XAxes[0].Visibility == Visibility.Visible)
                {
                    sciChart.XAxes[0].MajorDelta = ((double)sciChart.XAxes[0].VisibleRange.Max - (double)sciChart.XAxes[0].VisibleRange.Min) / 5;
                }
                if (sciChart.XAxes[1].Visibility == Visibility.Visible)
                {
                    sciChart.XAxes[1].MajorDelta = ((double)sciChart.XAxes[1].VisibleRange.Max - (double)sciChart.XAxes[1].VisibleRange.Min) / 10;
                }
                sciChart.YAxis.MajorDelta = ((double)sciChart.YAxis.VisibleRange.Max - (double)sciChart.YAxis.VisibleRange.Min) / 8;
            }));
        }

        public void UpdateYHistogram(double minX, double maxX, double minY, double maxY, double markerX1, double markerX2, double markerY1, double markerY2, double[,] grid, int xAxisId = 0)
        {
            // The Y distribution is drawn with Y values along the horizontal axis. The X axis
            // range therefore comes from the horizontal markers, and the Y axis runs from 0 to the
            // highest weight.
            Dictionary<double, double> yProb = GenerateHistogram.UpdateYHistogram(minX, maxX, minY, maxY, markerX1, markerX2, markerY1, markerY2, grid, xAxisId);
            // Update the Y distribution and Values
            Draw("YHistogram", yProb.Keys.ToArray(), yProb.Values.ToArray(), InitialGraphType.Histogram);
            sciChart.XAxes[0].VisibleRange.SetMinMax(markerY1, markerY2);
            sciChart.YAxis.VisibleRange.SetMinMax(0, yProb.Values.Max());
        }

        /// <summary>
        /// Returns the markers location from the current plot so this location can be retrieved and used to calculate graph properties
        /// </summary>
        public bool GetMarkersLocation(ref double markerX1, ref double markerX2, ref double markerY1, ref double markerY2)
        {
            // Returns false until AddMarkers has created all four markers, and the ref values are
            // then left as they were.
            if (VerticalMarker1 != null && VerticalMarker2 != null && HorizontalMarker1 != null && HorizontalMarker2 != null)
            {
                markerX1 = (double)VerticalMarker1.X1;
                markerX2 = (double)VerticalMarker2.X1;
                markerY1 = (double)HorizontalMarker1.Y1;
                markerY2 = (double)HorizontalMarker2.Y1;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Retrieves the number of curves currently in the graph
        /// </summary>
        /// <returns></returns>
        public int GetNumberOfCurves()
        {
            int numberOfCurves = 0;
            Dispatcher.Invoke(new Action(() =>
            {
                numberOfCurves = sciChart.RenderableSeries.Count;
            }));
            return numberOfCurves;
        }

        /// <summary>
        /// Number of Series starting with some string
        /// </summary>
        /// <param name="curveName"></param>
        /// <returns></returns>
        public int NumberOfSeriesStartingWith(string curveName)
        {
            int numberOfCurves = 0;
            Dispatcher.Invoke(new Action(() =>
            {
                numberOfCurves = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName != null && r.DataSeries.SeriesName.StartsWith(curveName)).ToList().Count;
            }));
            return numberOfCurves;
        }

        /// <summary>
        /// Removes a curve from a given index
        /// </summary>
        /// <param name="index"></param>
        public void RemoveCurveAt(int index)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                // An index at or past the series count is ignored.
                if (GetNumberOfCurves() >= index + 1 && sciChart.RenderableSeries[index] != null)
                    sciChart.RenderableSeries.RemoveAt(index);
            }));
        }

        /// <summary>
        /// Uses Windows Forms mouse arguments; SciChartUC_MouseMove converts WPF events into them.
        /// </summary>
        public event System.Windows.Forms.MouseEventHandler GraphMouseMove;
        /// <summary>
        /// Holds the mouse location 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void OnMouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (GraphMouseMove != null)
            {
                GraphMouseMove(sender, e);
            }
        }

        /// <summary>
        /// Send the mouse movement to gui layer
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SciChartUC_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {
            // The position is taken relative to the modifier surface and passed on as a Windows
            // Forms event with the left button set, zero clicks and the coordinates truncated to
            // whole pixels, so 12.7 becomes 12.
            Point mousePoint = e.GetPosition(sciChart.ModifierSurface as UIElement);

            System.Windows.Forms.MouseEventArgs mouseEventArgs = new System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 0, (int)mousePoint.X, (int)mousePoint.Y, 0);
            OnMouseMove(sender, mouseEventArgs);
        }

        /// <summary>
        /// Gets the Mouse current coordinates positions - used to track mouse movement
        /// </summary>
        /// <param name="eX"></param>
        /// <param name="eY"></param>
        /// <param name="xCoord"></param>
        /// <param name="yCoord"></param>
        public void GetMouseCoordinates(double eX, double eY, ref double xCoord, ref double yCoord, int xAxisId = 0)
        {
            double x = 0;
            double y = 0;
            Dispatcher.Invoke(new Action(() =>
            {
                // Before the first draw the axes hold no data range, so 0, 0 is returned.
                // Afterwards the pixel position is converted with the chosen X axis and the Y
                // axis.
                if (!firstRun)
                {
                    ICoordinateCalculator<double> calculatraX = sciChart.XAxes[xAxisId].GetCurrentCoordinateCalculator();
                    ICoordinateCalculator<double> calculatraY = sciChart.YAxis.GetCurrentCoordinateCalculator();
                    x = calculatraX.GetDataValue(eX);
                    y = calculatraY.GetDataValue(eY);
                }
            }));
            xCoord = x;
            yCoord = y;
        }

        public event EventHandler SeriesSelection;
        /// <summary>
        /// Informs the user that a series has been selected
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void OnSeriesSelection(object sender, EventArgs e)
        {
            if (SeriesSelection != null)
            {
                // Raised with a null sender and null arguments, so listeners must query the
                // selection themselves, for example through GetSelectedCurveName.
                SeriesSelection(null, null);
            }
        }

        /// <summary>
        /// Returns whether a curve is selected or not
        /// </summary>
        /// <returns></returns>
        public bool IsCurveSelected()
        {
            bool isSelected = false;
            Dispatcher.Invoke(new Action(() =>
            {
                isSelected = sciChart.SelectedRenderableSeries.Any();
            }));
            return isSelected;
        }

        /// <summary>
        /// Deletes the selected curve if any and a different Series Selection Modifier is selected
        /// </summary>
        public void DeleteSelectedCurve()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                // Only the first selected series is removed.
                if (sciChart.SelectedRenderableSeries.FirstOrDefault() != null)
                    sciChart.RenderableSeries.Remove(sciChart.SelectedRenderableSeries.FirstOrDefault());
            }));
        }

        /// <summary>
        /// Adds a series Selection modifier - upon clicking a series will be able to be deleted by the delete selected curved funcion
        /// </summary>
        public void AddSeriesSelectionEvent()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                // Replaces the current modifiers with X-only zoom plus series selection.
                EnableZoomXAndSeriesSelection();
            }));
        }

        /// <summary>
        /// Retrieves the selected curve name
        /// </summary>
        /// <returns></returns>
        public string GetSelectedCurveName()
        {
            string curveName = null;
            Dispatcher.Invoke(new Action(() =>
            {
                var series = sciChart.SelectedRenderableSeries.FirstOrDefault();
                if (series != null && series.DataSeries != null)
                    curveName = series.DataSeries.SeriesName;
            }));
            return curveName;
        }

        /// <summary>
        ///  Hides all the curves in the graph
        /// </summary>
        public void HideAndClearAll()
        {
            // Hides every named series and every tracked annotation, then empties all series
            // through Clear, which also resets firstRun.
            foreach (IRenderableSeries renderableSeries in sciChart.RenderableSeries)
            {
                if (renderableSeries != null && renderableSeries.DataSeries != null && renderableSeries.DataSeries.SeriesName != null)
                    HideAnnotation(renderableSeries.DataSeries.SeriesName);
            }
            foreach (var annotationName in annotation)
            {
                // Names ending in "Line" lose those 4 characters to give the name HideAnnotation
                // expects, since it adds the suffix back. Marker names are passed on unchanged.
                HideAnnotation(annotationName.EndsWith("Line") ? annotationName.Substring(0, annotationName.Length - 4) : annotationName);
            }

            Clear();
        }

        /// <summary>
        /// Gets the Surface Hash Code
        /// </summary>
        /// <returns></returns>
        public double GetSurfaceHashCode()
        {
            // The int hash code of the surface object is returned widened to double.
            return sciChart.GetHashCode();
        }


        /// <summary>
        /// Sets an independednt border color to differentiate between different graphs
        /// </summary>
        /// <param name="color"></param>
        /// <param name="Borderthickness"></param>
        public void SetBorderColorAndThickness(Color color, double Borderthickness)
        {
            // The same thickness is applied to all four sides of the chart border.
            Thickness tn = new Thickness(Borderthickness);
            SolidColorBrush br = new SolidColorBrush(color);
            sciChart.BorderThickness = tn;
            sciChart.BorderBrush = br;
        }

        /// <summary>
        /// Sets the different element graphical colors and theme
        /// </summary>
        /// <param name="graphBackgroundColor"></param>
        /// <param name="graphElementsColor"></param>
        public void SetGraphColor(System.Drawing.Color graphBackgroundColor, System.Drawing.Color graphElementsColor)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                // Collects the series drawn in the background colour, which would be invisible
                // against it, so they can be recoloured with the elements colour.
                List<IRenderableSeries> items = sciChart.RenderableSeries.Where(c => c.Stroke == Color.FromRgb(graphBackgroundColor.R, graphBackgroundColor.G, graphBackgroundColor.B)).ToList();

                // System.Drawing colours are compared by Name, so only the named colours Black and
                // White switch the theme. The field is written directly, bypassing the LightTheme
                // setter. On black, series drawn in SlateGray are recoloured too.
                if (graphBackgroundColor.Name == "Black")
                {
                    SetGraphTheme("ExpressionDark");
                    lightTheme = false;
                    items = items.Concat(sciChart.RenderableSeries.Where(c => c.Stroke == Colors.SlateGray)).ToList();
                }
                else if (graphBackgroundColor.Name == "White")
                {
                    SetGraphTheme("BrightSpark");
                    lightTheme = true;
                }
                foreach (var item in items)
                {
                    item.Stroke = Color.FromRgb(graphElementsColor.R, graphElementsColor.G, graphElementsColor.B);
                    var fastLRenderSrs = item as XyScatterRenderableSeries;
                    // Scatter point markers are recoloured only when their own stroke also matched
                    // the background.
                    if (fastLRenderSrs != null && fastLRenderSrs.PointMarker.Stroke == Color.FromRgb(graphBackgroundColor.R, graphBackgroundColor.G, graphBackgroundColor.B))
                        fastLRenderSrs.PointMarker.Stroke = item.Stroke;
                }
            }));
        }

        /// <summary>
        /// Sets the graphical theme
        /// </summary>
        /// <param name="text">Theme of the graph</param>
        private void SetGraphTheme(string text)
        {
            // The name must be a member of GraphTheme, or Enum.Parse throws. Its position in the
            // enum selects the ThemeManager.AllThemes entry applied to both charts.
            GraphTheme selectedThemeKey = (GraphTheme)Enum.Parse(typeof(GraphTheme), text);
            ThemeManager.SetTheme(sciChart, ThemeManager.AllThemes[Array.IndexOf(Enum.GetValues(typeof(GraphTheme)), selectedThemeKey)]);
            ThemeManager.SetTheme(sciChartOverview, ThemeManager.AllThemes[Array.IndexOf(Enum.GetValues(typeof(GraphTheme)), selectedThemeKey)]);
        }

        /// <summary>
        /// Gets the initial scale of the graphs
        /// </summary>
        /// <param name="xMin"></param>
        /// <param name="xMax"></param>
        /// <param name="yMin"></param>
        /// <param name="yMax"></param>
        public void GetInitialGraphScale(ref double xMin, ref double xMax, ref double yMin, ref double yMax)
        {
            // The initial data limits, widened on each side by the current shifts.
            xMin = InitialHorizontalMin - xAxisShift;
            xMax = InitialHorizontalMax + xAxisShift;
            yMin = InitialVerticalMin - yAxisShift;
            yMax = InitialVerticalMax + yAxisShift;
        }

        /// <summary>
        /// Clears the points from a curve from a given name
        /// </summary>
        /// <param name="curveName">Name of the curve</param>
        public void ClearPoints(string curveName)
        {
            Dispatcher.Invoke(new Action(() =>
                {
                    XyDataSeries<double, double> ds = new XyDataSeries<double, double>(0);
                    // Only the first series with the name is emptied. If no series has it, a line
                    // annotation of that name is collapsed to the point 0, 0, so it keeps its
                    // position in the name list.
                    IRenderableSeries items = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName == curveName).FirstOrDefault();

                    if (items != null)
                    {
                        items.DataSeries = ds;
                    }
                    else if (annotation.Contains(curveName + "Line"))
                    {
                        sciChart.Annotations[annotation.IndexOf(curveName + "Line")].X1 = 0;
                        sciChart.Annotations[annotation.IndexOf(curveName + "Line")].X2 = 0;
                        sciChart.Annotations[annotation.IndexOf(curveName + "Line")].Y1 = 0;
                        sciChart.Annotations[annotation.IndexOf(curveName + "Line")].Y2 = 0;
                    }
                }));
        }

        /// <summary>
        /// Removes the curve for which starts with some string
        /// </summary>
        /// <param name="curveName"></param>
        public void ClearCurveStartingWith(string curveName)
        {
            Dispatcher.Invoke(new Action(() =>
                {
                    // Unlike ClearPoints, this removes the series themselves. The matches are
                    // copied to a list before the loop changes the collection.
                    List<IRenderableSeries> items = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName != null && r.DataSeries.SeriesName.StartsWith(curveName)).ToList();
                    foreach (var item in items)
                    {
                        sciChart.RenderableSeries.Remove(item);
                    }
                }));
        }

        /// <summary>
        /// Gets the graph scale, then ships it out
        /// </summary>
        /// <param name="xShift"></param>
        /// <param name="yShift"></param>
        public void GetGraphShift(double AspectRatio, ref double xShift, ref double yShift)
        {
            Size expectedSize = new Size();
            // Both shifts are zeroed first, and only the one for the side with spare space is set,
            // so the other stays 0.
            xAxisShift = 0;
            yAxisShift = 0;

            Dispatcher.Invoke(new Action(() =>
            {
                // Measured on the UI thread at Loaded priority, so that layout has produced a size
                // to read.
                Size size = sciChart.RenderSize;

                // Example: a 1000 by 400 chart with AspectRatio 2 is not narrower than 800, so the
                // content width is 400 * 2 = 800 and xAxisShift = |1000 - 800| / 500 / 2 = 0.2.
                // The divisors 260 and 500 have the same values as V_PARTITIONS and H_PARTITIONS.
                if (sciChart.ActualWidth < sciChart.ActualHeight * AspectRatio)
                {
                    double height = size.Width / AspectRatio;
                    yAxisShift = Math.Abs((size.Height - height) / 260) / 2;
                }
                else
                {
                    double width = size.Height * AspectRatio;
                    xAxisShift = Math.Abs((size.Width - width) / 500) / 2;
                }
            }),
              DispatcherPriority.Loaded);

            // ApplyAutoScale multiplies these values by the data span, so a shift of 0.2 on an X
            // span of 10 widens each side by 2.
            xShift = xAxisShift;
            yShift = yAxisShift;
        }

        /// <summary>
        /// Calculates the number of points in the curve
        /// </summary>
        /// <param name="curveName"></param>
        /// <returns></returns>
        public int NumberOfSeriesPoints(string curveName)
        {
            int numberOfPoints = 0;

            Dispatcher.Invoke(new Action(() =>
                {
                    IRenderableSeries serie = sciChart.RenderableSeries.Where(r => r.DataSeries != null && r.DataSeries.SeriesName == curveName).FirstOrDefault();
                    if (serie != null && serie.DataSeries != null)
                        numberOfPoints = serie.DataSeries.Count;
                }));

            return numberOfPoints;
        }

        /// <summary>
        /// Sets point density for the spectrogram - currently not used
        /// </summary>
        /// <param name="SetDensityOfPoints"></param>
        /// <param name="smoothingWindow"></param>
        public void SetDensityOfPoints(int[,] SetDensityOfPoints, int smoothingWindow)
        {
        }

        /// <summary>
        /// Sets the density of points in the graph - currently not in use
        /// </summary>
        /// <param name="DensityGraphPointsOfX"></param>
        /// <param name="DensityGraphPointsOfY"></param>
        public void SetDensityOfPoints(PointList DensityGraphPointsOfX, PointList DensityGraphPointsOfY)
        {
        }

        public void RefreshGraphWithoutAxisChange()
        {
        }

        /// <summary>
        /// Applies autoscaling to the graph's x , y axes
        /// </summary>
        public void ApplyAutoScale()
        {
            // Queued with BeginInvoke, so the caller returns before any range changes.
            Dispatcher.BeginInvoke(new Action(() =>
            {
                // Nothing happens until data and at least one series exist.
                if (InitialX != null && InitialY != null && sciChart.RenderableSeries.Count > 0)
                {
                    AutoscaleRunning = true;
                    double xMin = InitialX.Min();
                    double xMax = InitialX.Max();
                    // Y limits are taken over all series, so annotations and other curves widen
                    // the range too. Every series needs a data series for this to work.
                    double yMin = (sciChart.RenderableSeries.Select(c => (double)c.DataSeries.YMin).ToList()).Min();
                    double yMax = (sciChart.RenderableSeries.Select(c => (double)c.DataSeries.YMax).ToList()).Max();

                    // In case color graded, needs look for extreme points - and not this dragged limit or closest modified points
                    if (isColorGraded)
                    {
                        yMin = InitialY.Min();
                        yMax = InitialY.Max();
                    }
                    double yRange = yMax - yMin;

                    // With an aspect ratio set, Y goes back to the main data, and both ranges are
                    // widened by the padding from GetGraphShift scaled by the data span. For
                    // example, X from 0 to 10 with a shift of 0.2 becomes -2 to 12.
                    if (!Double.IsNaN(desiredAspectRatio))
                    {
                        yMin = InitialY.Min();
                        yMax = InitialY.Max();

                        // horizontal shift by number of pixels.
                        double xShift = 0, yShift = 0;
                        GetGraphShift(desiredAspectRatio, ref xShift, ref yShift);
                        xShift *= xMax - xMin;
                        yShift *= yMax - yMin;
                        xMin -= xShift;
                        xMax += xShift;
                        yMin -= yShift;
                        yMax += yShift;
                        yRange = yMax - yMin;
                    }
                    else
                    {
                        // Without an aspect ratio the chart first zooms to its extents, and the
                        // ranges below are then set.
                        Refresh();
                    }
                    // Y gets 5% of its span added on each side, so 0 to 10 becomes -0.5 to 10.5.
                    yMin -= yRange * 0.05;
                    yMax += yRange * 0.05;

                    // make sure to send it as internal limit
                    if (!double.IsInfinity(yMin) && !double.IsInfinity(yMax))
                    {
                        // Both axes change only when the Y limits are finite.
                        sciChart.XAxes[0].VisibleRange.SetMinMax(xMin, xMax);
                        sciChart.YAxis.VisibleRange.SetMinMax(yMin, yMax);
                    }
                }
                AutoscaleRunning = false;
            }));
            // The flag is cleared on the calling thread as soon as the work is queued. The queued
            // work sets it to true while it runs and clears it again when done.
            AutoscaleRunning = false;
        }

        /// <summary>
        /// Adjut the size to the desired aspect ratio
        /// </summary>
        /// <param name="constraint"></param>
        /// <param name="AspectRatio"></param>
        /// <returns></returns>
        private Size MeasureOverride(Size constraint, double AspectRatio)
        {
            // Shrinks the constraint to the largest size with the given width-to-height ratio and
            // measures the chart with it; for example, 800 by 600 at ratio 2 becomes 800 by 400.
            if (sciChart != null)
            {
                constraint = SizeToRatio(constraint, AspectRatio, false);

                // create the element to inspect the size. If the constraint is infinite,
                // infinity will be returned, so return the child size instead.
                sciChart.Measure(constraint);
                if (Double.IsInfinity(constraint.Width) || Double.IsInfinity(constraint.Height))
                {
                    // An infinite constraint is replaced by the chart's desired size grown to the
                    // ratio; for example, 800 by 600 at ratio 2 becomes 1200 by 600.
                    return SizeToRatio(sciChart.DesiredSize, AspectRatio, true);
                }
                return constraint;
            }
            return new Size(0, 0);
        }


        /// <summary>
        /// Performs the arrangement of the size
        /// </summary>
        /// <param name="arrangeSize"></param>
        /// <param name="AspectRatio"></param>
        /// <returns></returns>
        private Size ArrangeOverride(Size arrangeSize, double AspectRatio)
        {
            if (sciChart != null)
            {
                // The chart is shrunk to the ratio and centred in the available space: 800 by 600
                // at ratio 2 gives 800 by 400 with a top offset of 100 and a left offset of 0.
                Size newSize = SizeToRatio(arrangeSize, AspectRatio, false);
                double widthDiff = arrangeSize.Width - newSize.Width;
                double heightDiff = arrangeSize.Height - newSize.Height;

                double topOffset = 0;
                double leftOffset = 0;
                // An infinite or NaN difference leaves the offset at 0.
                if (!(double.IsNaN(widthDiff) || double.IsInfinity(widthDiff)))
                {
                    leftOffset = widthDiff / 2;
                }

                if (!(Double.IsNaN(heightDiff) || Double.IsInfinity(heightDiff)))
                {
                    topOffset = heightDiff / 2;
                }
                Rect place = new Rect(new Point(leftOffset, topOffset), newSize);

                sciChart.Arrange(place);
            }
            // The full size is reported even when the chart uses less of it.
            return arrangeSize;
        }

        /// <summary>
        /// Sets the size to the desired value
        /// </summary>
        /// <param name="size"></param>
        /// <param name="AspectRatio"></param>
        /// <param name="expand"></param>
        /// <returns></returns>
        private Size SizeToRatio(Size size, double AspectRatio, bool expand)
        {
            // Both candidate sizes keep AspectRatio as width over height. expand takes the larger
            // value of each dimension, and shrinking takes the smaller.
            double dRatio = AspectRatio;

            double height = size.Width / dRatio;
            double width = size.Height * dRatio;
            if (expand)
            {
                width = Math.Max(width, size.Width);
                height = Math.Max(height, size.Height);
            }
            else
            {
                width = Math.Min(width, size.Width);
                height = Math.Min(height, size.Height);
            }
            return new Size(width, height);
        }

        /// <summary>
        /// Enables the mouse left button to perform different operations
        /// </summary>
        private void EnableZoomEvent()
        {
            // Colour-graded periodic graphs get pan and zoom, other colour-graded graphs get
            // two-axis zoom, and line graphs get X-only zoom.
            if (isColorGraded)
            {
                if (isPeriodic)
                    EnablePanAndZoom();
                else
                    EnableZoomXY();
            }
            else
                EnableZoomX();
        }

        /// <summary>
        /// Sets the color of a specific curve
        /// </summary>
        /// <param name="name"></param>
        /// <param name="color"></param>
        public void SetCurveColor(string name, System.Windows.Media.Color color)
        {
            // Series are matched by exact name, and every match gets the colour.
            List<IRenderableSeries> itms = sciChart.RenderableSeries.Where(s => s.DataSeries.SeriesName == name).ToList();
            if (itms != null)
            {
                foreach (var item in itms)
                {
                    item.Stroke = color;
                }
            }
        }

        /// <summary>
        /// Resets the markers color
        /// </summary>
        /// <param name="selectedMarker"></param>
        public void ResetMarkersColor(string selectedMarker = null)
        {
            // All four marker names are set to red first, then the selected one, if given, is set
            // to yellow.
            SetCurveColor("HorizontalMarker1", System.Windows.Media.Colors.Red);
            SetCurveColor("HorizontalMarker2", System.Windows.Media.Colors.Red);
            SetCurveColor("VerticalMarker1", System.Windows.Media.Colors.Red);
            SetCurveColor("VerticalMarker2", System.Windows.Media.Colors.Red);
            if (selectedMarker != null)
                SetCurveColor(selectedMarker, System.Windows.Media.Colors.Yellow);
        }

        /// <summary>
        /// Sets the X axes to the scaling provided
        /// </summary>
        /// <param name="xMin"></param>
        /// <param name="xMax"></param>
        public void SetXAxesScale(double xMin, double xMax)
        {
            if (sciChart != null)
            {
                Dispatcher.Invoke(new Action(() =>
                    {
                        sciChart.XAxes[0].VisibleRange.SetMinMax(xMin, xMax);
                    }));
            }
        }

        /// <summary>
        /// Sets the Y axes to the scaling provided
        /// </summary>
        /// <param name="yMin"></param>
        /// <param name="yMax"></param>
        public void SetYAxesScale(double yMin, double yMax)
        {
            if (sciChart != null)
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    sciChart.YAxis.VisibleRange.SetMinMax(yMin, yMax);
                }));
            }
        }

        /// <summary>
        /// Sets the zoom extensions to default - such as for resetting plotting
        /// </summary>
        public void SetScaleToDefault()
        {
            Dispatcher.Invoke(new Action(() =>
                {
                    // Fits the axes to the data extents of the series, undoing zoom and pan.
                    sciChart.ZoomExtents();
                }));
        }

        /// <summary>
        /// Gets the Y value scale from the graph.
        /// </summary>
        /// <param name="minY"></param>
        /// <param name="maxY"></param>
        public void GetYValueScale(ref double minY, ref double maxY)
        {
            // With no data, the ref values are left unchanged.
            if (InitialX != null && InitialY != null)
            {
                minY = InitialY.Min();
                maxY = InitialY.Max();
            }
        }

        /// <summary>
        /// Exports current capture and saves it to file
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Export_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Filter index 2 preselects PNG, because filter indices count from 1.
            var sfd = new System.Windows.Forms.SaveFileDialog();
            sfd.Title = "Export Graph Capture";
            sfd.Filter = "bmp files (*.bmp)|*.bmp|png files (*.png)|*.png";
            sfd.FilterIndex = 2;
            sfd.DefaultExt = "png";

            sfd.RestoreDirectory = true;
            var result = sfd.ShowDialog();

            // A non-empty file name is taken as confirmation. An extension of .bmp in any letter
            // case exports a bitmap; every other name exports a PNG.
            if (sfd.FileName != "")
            {
                //user clicked OK, so we should try to export the chart
                try
                {
                    ExportToFile(sfd.FileName, System.IO.Path.GetExtension(sfd.FileName).ToLower() == ".bmp" ? SciChart.Core.ExportType.Bmp : SciChart.Core.ExportType.Png);
                    System.Windows.Forms.MessageBox.Show("Graph Capture saved successfully");
                }
                catch (Exception)
                {
                    // Any exception during export is reported in a message box instead of being
                    // passed on.
                    System.Windows.Forms.MessageBox.Show("Unable To save capture.");
                }
            }
        }


        /// <summary>
        /// Hide Overview of Graphs by a boolean parameter
        /// </summary>
        /// <param name="isVisible"></param>
        public void ChangeOverviewVisibility(bool isVisible)
        {
            // An Auto row height lets the overview size itself, while 0 collapses the row together
            // with the chart.
            if (isVisible)
            {
                sciChartOverview.Visibility = Visibility.Visible;
                grid.RowDefinitions[1].Height = GridLength.Auto;

            }
            else
            {
                sciChartOverview.Visibility = Visibility.Collapsed;
                grid.RowDefinitions[1].Height = new GridLength(0);

            }
        }

        /// <summary>
        /// Set limits on the X axis
        /// </summary>
        /// <param name="xMin"></param>
        /// <param name="xMax"></param>
        public void SetXAxesScaleLimits(double xMin, double xMax)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                // The X range, widened by xAxisShift, also becomes the limit, so zoom and pan stay
                // inside it.
                sciChart.XAxes[0].VisibleRange.SetMinMax(xMin - xAxisShift, xMax + xAxisShift);
                sciChart.XAxes[0].VisibleRangeLimit = sciChart.XAxes[0].VisibleRange;
            }));
        }

        /// <summary>
        /// Save the graph plotted to a bitmap file
        /// </summary>
        /// <param name="filename"></param>
        /// <param name="ExportType"></param>
        public void ExportToFile(string filename, SciChart.Core.ExportType ExportType)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                if (sciChart != null)
                    sciChart.ExportToFile(filename, ExportType, false);
            }));
        }

        /// <summary>
        /// Enables the tool tip modifiers to customize tool tip display
        /// </summary>
        public void EnableTooltipModifier()
        {
            // Hover tooltips for all visible series without axis labels, plus rubber-band zoom on
            // both axes, alongside the shared modifiers.
            TooltipModifier tt = new TooltipModifier();
            tt.IsEnabled = true;          // Or false if you don't want it initially
            tt.ShowTooltipOn = ShowTooltipOptions.MouseHover;
            tt.SourceMode = SourceMode.AllVisibleSeries;
            tt.ShowAxisLabels = false; // Default is true
            RubberBandXyZoomModifier rbzm = new RubberBandXyZoomModifier();
            rbzm.IsEnabled = true;          // Or false if you don't want it initially
            rbzm.ZoomExtentsY = true;        // Default is false. Whether to zoom the Y axis to max/min values on all visible series in X direction
            rbzm.IsAnimated = true;
            rbzm.IsXAxisOnly = false;

            sciChart.ChartModifier = new ModifierGroup(rbzm, mwzm, sm, zem, tt);
        }

        /// <summary>
        /// LightTheme and SetGraphTheme use the position of each member as an index into
        /// ThemeManager.AllThemes, so reordering the members changes which theme is applied.
        /// </summary>
        public enum GraphTheme
        {
            BlackSteel,
            BrightSpark,
            Chrome,
            Electric,
            ExpressionDark,
            ExpressionLight,
            Oscilloscope,
            SciChartv4Dark,
        }
    }
}
