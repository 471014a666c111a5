/*
 * Hosts a ZedGraph chart in this WPF control through the WindowsFormsHost WFH and implements
 * IGraph on a single GraphPane, which every member reaches as PaneList[0]. Callers on any thread
 * can draw curves, annotations and histograms, because most members marshal their work to the UI
 * dispatcher with Dispatcher.Invoke; Draw after its first run and ApplyAutoScale queue theirs with
 * BeginInvoke instead. The first Draw or AddAnnotation that carries data hooks the mouse down and
 * up handlers and triggers an autoscale. Four named line curves, LineX1, LineX2, LineY1 and
 * LineY2, act as draggable markers: mouse down grabs the nearest one, and mouse up turns the
 * release pixel back into data units and rebuilds all four.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Forms.Integration;
using ZedGraph;
using System.Windows.Threading;
using System.Windows.Forms;
using IxvaVia;
using Color = System.Drawing.Color;
using Point = System.Drawing.Point;
using PointF = System.Drawing.PointF;
using Graphics = System.Drawing.Graphics;
using Size = System.Drawing.Size;
using Rectangle = System.Drawing.Rectangle;
using UserControl = System.Windows.Controls.UserControl;
using System.Runtime.ExceptionServices;

namespace PelviZa
{
    /// <summary>
    /// Interaction logic for ZedGraphGraph.xaml
    /// </summary>
    internal partial class ZedGraphGraph : UserControl, IGraph
    {
        /// <summary>
        /// The one ZedGraph control; the constructor makes it WFH.Child, and all chart state lives
        /// in its MasterPane.
        /// </summary>
        private readonly ZedGraphControl zedGraph = new ZedGraphControl();

        /// <summary>
        /// True until the first Draw or AddAnnotation with data. While it is true, mouse moves are
        /// not forwarded and Draw runs synchronously; the first data call hooks the mouse handlers,
        /// queues an autoscale and clears it.
        /// </summary>
        private bool firstRun = true;

        /// <summary>
        /// Set by AddSeriesSelectionEvent; mouse down does nearest-curve hit testing only when this
        /// is true.
        /// </summary>
        private bool SeriesSelectionEventAdded = false;

        /// <summary>
        /// Line curve picked by the last series-selection click, or null when that click was
        /// nearest to no LineItem.
        /// </summary>
        private LineItem SelectedCurve = null;
        /// <summary>
        /// Name of the marker grabbed on mouse down ("LineX1", "LineX2", "LineY1" or "LineY2"), or
        /// "-1" when none was within reach.
        /// </summary>
        private string SelectedObject = null;
        private static readonly Color[] colorGradingByDensity = new Color[]
        {
            Color.Purple,
            Color.Navy,
            Color.MediumBlue,
            Color.Blue, Color.Blue,
            Color.FromArgb(0, 124, 95),
            Color.FromArgb(0, 124, 95),
            Color.FromArgb(0, 124, 95),
            Color.Green, Color.Green, Color.Green, Color.Green, Color.YellowGreen,
            Color.YellowGreen,
            Color.YellowGreen,
            Color.YellowGreen,
            Color.YellowGreen,
            Color.Gold, Color.Gold,
            Color.Goldenrod,
            Color.Goldenrod,
            Color.Goldenrod,
            Color.Goldenrod,
            Color.Goldenrod,
            Color.Goldenrod,
            Color.Goldenrod,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.OrangeRed,
            Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red, Color.Red
        };
        private int[,] densityOfPoints;
        private int smoothingWindow;

        private PointList DensityGraphPointsOfY;
        private PointList DensityGraphPointsOfX;

        public const int HistogramXPartition = 500;
        public const int HistogramYPartition = 350;

        /// <summary>
        /// Unsorted copies of the data from the latest Draw, or from the first AddAnnotation.
        /// ApplyAutoScale and GetYValueScale work with data only once both are non-null, and
        /// getHistogramGrid builds its grid from them.
        /// </summary>
        public List<double> InitialX;
        public List<double> InitialY;
        /// <summary>
        /// Marker positions in data units. The vertical ones are in X2 units whenever X2Unit is not
        /// the empty string. AddMarkers and mouse-up drags write them, and GetMarkersLocation reads
        /// them.
        /// </summary>
        private double HorizontalMarker1;
        private double HorizontalMarker2;
        private double VerticalMarker1;
        private double VerticalMarker2;
        private bool isColorGraded;
        private bool isPeriodic;
        private bool lightTheme;
        /// <summary>
        /// A value of NaN turns off the aspect-ratio handling in ApplyAutoScale; the field starts
        /// at 0, not NaN.
        /// </summary>
        private double desiredAspectRatio;
        public double xAxisShift = 0.0;
        public double yAxisShift = 0.0;
        private bool AreMarkersOn = false;
        /// <summary>
        /// Multiplier from primary X values to X2 axis values. X2 limits are the X limits times
        /// this factor, and marker and mouse positions on the X2 axis are divided or multiplied by
        /// it.
        /// </summary>
        private double x2Factor = 1;
        /// <summary>
        /// Set when GetClosestLine grabs a marker and cleared on the next mouse up; mouse up moves
        /// a marker only while it is set.
        /// </summary>
        private bool isDraggingLine = false;
        private bool isDraggingOnXaxis = false;
        /// <summary>
        /// The pending asynchronous Draw. A newer Draw aborts it if it has not completed, so only
        /// the latest data gets drawn.
        /// </summary>
        private DispatcherOperation dO;

        /// <summary>
        /// Callback stored by InitializeGetMarkerMessagesFunc; GetMarkerMessages calls it directly.
        /// </summary>
        private Func<double[], double[], string[]> getMarkerMessages;
        private CurveItem dragCurve;

        /// <summary>
        /// Clears the pane list and adds a single GraphPane, which every other member relies on as
        /// PaneList[0]. lightTheme is still false here, so the pane gets white fills and gray grid
        /// lines until the LightTheme setter recolors it. Pan and box zoom are turned on now, while
        /// the mouse down and up handlers are hooked only once data arrives.
        /// </summary>
        public ZedGraphGraph()
        {
            InitializeComponent();

            zedGraph.MasterPane.IsAntiAlias = true;

            zedGraph.MasterPane.SetLayout(zedGraph.CreateGraphics(), PaneLayout.SingleRow);
            zedGraph.MasterPane.Border.IsVisible = false;
            zedGraph.MasterPane.PaneList.Clear();
            zedGraph.MasterPane.Margin.All = 0;
            zedGraph.MasterPane.InnerPaneGap = 1;

            zedGraph.ZoomEvent += ZedGraph_ZoomEvent;
            zedGraph.MouseMoveEvent += zg_MouseMoveEvent;

            SetDoubleBuffered(zedGraph);
            WFH.Child = zedGraph;

            GraphPane myPane = new GraphPane();
            myPane.TitleGap = 0;
            myPane.Fill.Color = lightTheme ? Color.Black : Color.White;
            myPane.Chart.Fill.Color = lightTheme ? Color.Black : Color.White;
            myPane.XAxis.MajorGrid.Color = lightTheme ? Color.Black : Color.FromArgb(70, 70, 70);
            myPane.YAxis.MajorGrid.Color = lightTheme ? Color.Black : Color.FromArgb(70, 70, 70);
            myPane.Border.IsVisible = false;
            myPane.Margin.All = 0;
            myPane.XAxis.MinorTic.IsAllTics = false;
            myPane.XAxis.MajorGrid.IsVisible = true;
            myPane.XAxis.MinorGrid.IsVisible = false;
            myPane.XAxis.Scale.FontSpec.Size = 14.0f;
            myPane.YAxis.MajorGrid.IsVisible = true;
            myPane.YAxis.MinorGrid.IsVisible = false;
            myPane.YAxis.Scale.FontSpec.Size = 14.0f;
            myPane.X2Axis.IsVisible = true;
            myPane.X2Axis.MajorGrid.IsVisible = true;
            myPane.X2Axis.MinorGrid.IsVisible = false;
            myPane.X2Axis.Scale.FontSpec.Size = 14.0f;
            // The X2 axis starts at 0 to 200 with a major step of 10, until SetAxes, X2Factor or
            // ApplyAutoScale replace these values.
            myPane.X2Axis.Scale.Max = 200;
            myPane.X2Axis.Scale.Min = 0;
            myPane.X2Axis.Scale.MajorStep = myPane.X2Axis.Scale.Max / 20;

            zedGraph.MasterPane.PaneList.Clear();
            zedGraph.MasterPane.PaneList.Add(myPane);
            EnablePan();

            EnableZoomXY();
            RefreshGraphWithoutAxisChange();
        }

        /// <summary>
        /// A zoom that leaves the pane zoomed raises StopAutoScalingRequestedByGraph, so the owner
        /// can stop rescaling over the user's view. A zoom that returns fully to the base view
        /// raises nothing.
        /// </summary>
        private void ZedGraph_ZoomEvent(ZedGraphControl sender, ZoomState oldState, ZoomState newState)
        {
            if (zedGraph.MasterPane.PaneList[0].IsZoomed)
                OnStopAutoScalingRequestedByGraph(sender, null);
        }

        /// <summary>
        /// Returning false lets ZedGraph carry on with its own mouse handling. Moves are forwarded
        /// to GraphMouseMove only after the first data has been drawn.
        /// </summary>
        private bool zg_MouseMoveEvent(ZedGraphControl sender, MouseEventArgs e)
        {
            if (!firstRun)
            {
                OnMouseMove(sender, e);
            }
            return false;
        }

        #region Properties

        /// <summary>
        /// Reads and writes run on the UI thread through Dispatcher.Invoke, so any thread may use
        /// them; the unit properties below follow the same pattern.
        /// </summary>
        public string GraphTitle
        {
            get
            {
                string title = null;

                Dispatcher.Invoke(new Action(() =>
                {
                    title = zedGraph.MasterPane.PaneList[0].Title.Text;
                }));

                return title;
            }
            set
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    zedGraph.MasterPane.PaneList[0].Title.Text = value;
                }));
            }
        }

        public string XUnit
        {
            get
            {
                string unit = null;

                Dispatcher.Invoke(new Action(() =>
                {
                    unit = zedGraph.MasterPane.PaneList[0].XAxis.Title.Text;
                }));

                return unit;
            }
            set
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    zedGraph.MasterPane.PaneList[0].XAxis.Title.Text = value;
                }));
            }
        }

        public string YUnit
        {
            get
            {
                string unit = null;

                Dispatcher.Invoke(new Action(() =>
                {
                    unit = zedGraph.MasterPane.PaneList[0].YAxis.Title.Text;
                }));

                return unit;
            }
            set
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    zedGraph.MasterPane.PaneList[0].YAxis.Title.Text = value;
                }));
            }
        }

        public string X2Unit
        {
            get
            {
                string unit = null;

                Dispatcher.Invoke(new Action(() =>
                {
                    unit = zedGraph.MasterPane.PaneList[0].X2Axis.Title.Text;
                }));

                return unit;
            }
            set
            {
                Dispatcher.Invoke(new Action(() =>
                {
                    // A null value hides the X2 axis and leaves its old title in place. A non-null
                    // value sets the title but does not make a hidden axis visible again.
                    if (value != null)
                        zedGraph.MasterPane.PaneList[0].X2Axis.Title.Text = value;
                    else
                    {
                        zedGraph.MasterPane.PaneList[0].X2Axis.IsVisible = false;
                    }
                }));
            }
        }

        public bool IsColorGraded
        {
            get
            {
                return isColorGraded;
            }

            set
            {
                isColorGraded = value;
            }
        }

        public bool IsPeriodic
        {
            get
            {
                return isPeriodic;
            }

            set
            {
                isPeriodic = value;
            }
        }

        public bool LightTheme
        {
            get
            {
                return lightTheme;
            }

            set
            {
                lightTheme = value;
                // The light theme paints white backgrounds with slate gray text and axes, and the
                // dark theme paints black with white. SetGraphColor also recolors curves that
                // would otherwise vanish against the new background.
                if (lightTheme)
                    SetGraphColor(Color.White, Color.SlateGray);
                else
                    SetGraphColor(Color.Black, Color.White);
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
                // Setting the factor rescales the X2 axis right away from the current X limits.
                // For example, X at 0 to 50 with a factor of 4 makes X2 run from 0 to 200.
                Dispatcher.Invoke(new Action(() =>
                {
                    if (x2Factor != double.NaN)
                    {
                        x2Factor = value;
                        zedGraph.MasterPane.PaneList[0].X2Axis.Scale.Min = zedGraph.MasterPane.PaneList[0].XAxis.Scale.Min * x2Factor;
                        zedGraph.MasterPane.PaneList[0].X2Axis.Scale.Max = zedGraph.MasterPane.PaneList[0].XAxis.Scale.Max * x2Factor;
                    }
                }));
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

        #endregion Properties

        #region Methods

        /// <summary>
        /// Rescales both axes to the points of every curve, then redraws; each curve's Points must
        /// be a PointPairList. Example: y from 2.3 to 47.9 gives padding ceiling(45.6 * 0.05) = 3,
        /// so Y runs from -1 to 51 with a major step of 4.56, while X runs exactly from the
        /// smallest to the largest x.
        /// </summary>
        public void Refresh()
        {
            GraphPane zgPane = zedGraph.MasterPane.PaneList[0];

            if (zgPane.CurveList.Count > 0)
            {
                // Points of every curve are flattened together, markers and annotations included,
                // so all of them widen the limits.
                List<double> xValues = zgPane.CurveList.SelectMany(c => (c.Points as PointPairList).Select(p => p.X)).ToList();
                List<double> YValues = zgPane.CurveList.SelectMany(c => (c.Points as PointPairList).Select(p => p.Y)).ToList();

                if (YValues.Count > 0 && xValues.Count > 0)
                {
                    double yMin = YValues.Min();
                    double yMax = YValues.Max();
                    double xMin = xValues.Min();
                    double xMax = xValues.Max();

                    double rangeIncrement = Math.Ceiling((yMax - yMin) * 0.05);
                    // Leaves any zoom first, so the limits set below become the base view.
                    zedGraph.ZoomOutAll(zgPane);

                    zgPane.YAxis.Scale.Min = Math.Floor(yMin) - rangeIncrement;
                    zgPane.YAxis.Scale.Max = Math.Ceiling(yMax) + rangeIncrement;
                    // The step splits the data range into ten divisions.
                    zgPane.YAxis.Scale.MajorStep = (yMax - yMin) / 10.0;

                    zgPane.XAxis.Scale.Min = xMin;
                    zgPane.XAxis.Scale.Max = xMax;
                    zgPane.XAxis.Scale.MajorStep = (xMax - xMin) / 10;
                }
            }

            RefreshGraphWithAxisChange();
        }

        /// <summary>
        /// Adds a curve named curveName from x and y. The first call runs synchronously on the
        /// dispatcher. Later calls are queued with BeginInvoke, and any earlier call still pending
        /// is aborted, so rapid updates collapse to the latest one. Empty x or y leaves the graph
        /// untouched. Without c, the curve is black on the light theme and white on the dark one.
        /// </summary>
        public void Draw(string curveName, double[] x, double[] y, InitialGraphType initialGraphType, System.Windows.Media.Color? c = null)
        {
            if (dO != null && dO.Status != DispatcherOperationStatus.Completed)
                dO.Abort();

            Action actionToExecute = () =>
            {
                GraphPane zgPane = zedGraph.MasterPane.PaneList[0];

                if (x.Length > 0 && y.Length > 0)
                {
                    // The unsorted input is kept for autoscaling and histograms, and then
                    // SortData.Sort reorders x and y together by reference.
                    InitialX = x.ToList();
                    InitialY = y.ToList();
                    SortData.Sort(ref x, ref y);

                    if (!c.HasValue)
                    {
                        c = lightTheme ? Colors.Black : Colors.White;
                    }

                    bool tempIsColorGraded = false;
                    // isColorGraded picks the color-graded curve builder over the plain one;
                    // either way, the single color chosen next is then assigned to the returned
                    // curve.
                    LineItem curve = isColorGraded ? Curves.AddColorGradedCurve(zgPane, curveName, x, y, ref tempIsColorGraded) :
                        Curves.AddCurve(zgPane, curveName, x, y, ref tempIsColorGraded, true, false);
                    Color curveColor = MediaColorToDrawingColor(c.Value);
                    curve.Color = curveColor;

                    switch (initialGraphType)
                    {
                        case InitialGraphType.ScatterSeries:
                            curve.Symbol.Type = SymbolType.Circle;
                            curve.Symbol.Size = 2.5f;
                            curve.Line.IsVisible = false;
                            curve.Label.IsVisible = false; curve.Symbol.IsVisible = true;
                            curve.Symbol.Fill = new ZedGraph.Fill(curveColor);
                            curve.Symbol.Border.GradientFill = new ZedGraph.Fill(curveColor);
                            break;

                        case InitialGraphType.Histogram:
                            // Histograms get a white-to-red gradient fill under the line at 45
                            // degrees, and their symbols have size 0.
                            curve.Line.Fill = new ZedGraph.Fill(Color.White, Color.Red, 45F);
                            curve.Symbol.Size = 0;

                            break;

                        case InitialGraphType.LineSeries:
                            curve.Symbol.Border.IsVisible = false;
                            curve.Symbol.Type = SymbolType.Circle;
                            curve.Symbol.Size = 1.5f;
                            curve.Symbol.Fill = new ZedGraph.Fill(curveColor);
                            curve.Symbol.Fill.Type = FillType.None;
                            curve.Line.IsVisible = true;
                            curve.Label.IsVisible = false;
                            break;

                        case InitialGraphType.SmoothedColorDensitySeries:
                            curve.Line.IsVisible = false;
                            curve.Symbol.IsVisible = true;
                            break;

                        default:
                            break;
                    }

                    // The mouse down and up handlers are attached only once, on the first drawn
                    // data. ApplyAutoScale is queued here and runs after this action returns.
                    if (this.firstRun)
                    {
                        zedGraph.MouseDownEvent += zg_MouseDownEvent;
                        zedGraph.MouseUpEvent += zg_MouseUpEvent;

                        firstRun = false;
                        ApplyAutoScale();
                    }

                    zedGraph.Invalidate();
                }
            };
            if (firstRun)
                Dispatcher.Invoke(actionToExecute);
            else
                dO = Dispatcher.BeginInvoke(actionToExecute);
        }

        /// <summary>
        /// Raises GraphMousedown on every click. With markers on, a click within reach of a marker
        /// starts a drag and returns true, which keeps ZedGraph from starting its own zoom or pan.
        /// Otherwise, if series selection is enabled, the nearest LineItem becomes SelectedCurve
        /// (or null), and SeriesSelection fires whether or not a curve was hit.
        /// </summary>
        public bool zg_MouseDownEvent(object sender, MouseEventArgs e)
        {
            GraphPane zgPane = zedGraph.MasterPane.PaneList[0];

            ZedGraphControl zg = sender as ZedGraphControl;
            if (zg == null)
                return false;

            OnGraphMousedown(sender, e);

            if (AreMarkersOn)
            {
                // Passing true to GetClosestLine also turns zoom off, colors the grabbed marker
                // yellow and sets isDraggingLine.
                SelectedObject = GetClosestLine(e.X, e.Y, true);
                if (SelectedObject == "LineX1" || SelectedObject == "LineX2" ||
                    SelectedObject == "LineY1" || SelectedObject == "LineY2")
                {
                    OnMarkersDragging();
                    return true;
                }
            }

            if (zgPane != null && SeriesSelectionEventAdded == true)
            {
                Graphics g = zedGraph.CreateGraphics();
                PointF pointToCompare = new PointF(e.X, e.Y);
                object nearestCurve;
                int selectedIndex;
                zgPane.FindNearestObject(pointToCompare, g, out nearestCurve, out selectedIndex);
                // Curves that are not a LineItem, for example a bar added by AddAnnotation, are
                // skipped.
                var requiredCurve = zgPane.CurveList.OfType<LineItem>().Where(d => d == nearestCurve).FirstOrDefault();

                SelectedCurve = requiredCurve;
                if (requiredCurve != null)
                {
                    OnSeriesSelection(sender, e);
                    return true;
                }
                else
                {
                    OnSeriesSelection(sender, e);
                }
            }
            return false;
        }
        /// <summary>
        /// Finishes a marker drag. The release pixel becomes the grabbed marker's new data value,
        /// all four marker lines are rebuilt, MarkersDrag fires and box zoom comes back. When no
        /// drag is active it returns false, so ZedGraph handles the release.
        /// </summary>
        public bool zg_MouseUpEvent(object sender, MouseEventArgs e)
        {
            if (isDraggingLine)
            {
                this.isDraggingLine = false;

                Dispatcher.Invoke(new Action(() =>
                {
                    if (SelectedObject != "-1")
                    {
                        double x = 0.0, y = 0.0;
                        PointF mouseClick = new PointF(e.X, e.Y);
                        zedGraph.MasterPane.PaneList[0].ReverseTransform(mouseClick, out x, out y);
                        if (SelectedObject == "LineX1")
                        {
                            // Vertical markers on the X2 scale are stored in X2 units. A release
                            // at x = 50 with a factor of 2 stores 100, and AddMarkers with axis id
                            // 1 divides that back to 50 for drawing.
                            VerticalMarker1 = X2Unit == "" ? x : x * X2Factor;
                        }
                        else if (SelectedObject == "LineX2")
                        {
                            VerticalMarker2 = X2Unit == "" ? x : x * X2Factor;
                        }
                        else if (SelectedObject == "LineY1")
                        {
                            HorizontalMarker1 = y;
                        }
                        else if (SelectedObject == "LineY2")
                        {
                            HorizontalMarker2 = y;
                        }

                        // The old marker curves are emptied and new ones are added from the four
                        // stored values, so a marker that was not dragged keeps its position.
                        RemoveMarkers();
                        AddMarkers(X2Unit == "" ? 0 : 1, VerticalMarker1, VerticalMarker2, HorizontalMarker1, HorizontalMarker2);
                    }
                    OnMarkersDragging();
                    EnableZoomXY();
                }));
                return true;
            }
            else
                return false;
        }
        private static double[,] ApplySmoothingBlurOnZ(int[,] densities, int window, ref double minD, ref double maxD)
        {
            minD = double.MaxValue;
            maxD = double.MinValue;

            int halfWindow = window / 2;
            double[,] updatedDensities = new double[densities.GetLength(0), densities.GetLength(1)];
            for (int x = 0; x < densities.GetLength(0); x++)
            {
                for (int y = 0; y < densities.GetLength(1); y++)
                {
                    int addedOn = 0;
                    double sumOfDensities = 0.0;
                    for (int x1 = x - halfWindow; x1 <= x + halfWindow; x1++)
                    {
                        for (int y1 = y - halfWindow; y1 <= y + halfWindow; y1++)
                        {
                            if (x1 >= 0 && x1 < densities.GetLength(0) && y1 >= 0 &&
                                   y1 < densities.GetLength(1) && (Math.Abs(y1 - y) + Math.Abs(x1 - x)) <= halfWindow)
                            {
                                sumOfDensities += densities[x1, y1];
                                addedOn++;
                            }
                        }
                    }

                    updatedDensities[x, y] = sumOfDensities / addedOn;

                    if (updatedDensities[x, y] < minD)
                        minD = updatedDensities[x, y];
                    else if (updatedDensities[x, y] > maxD)
                        maxD = updatedDensities[x, y];
                }
            }

            return updatedDensities;
        }

        private void SortPoints(PointPairList pointList)
        {
            pointList.Sort(SortType.XValues);
        }

        private void ReduceNumberOfPoints2(List<double> X, List<double> Y, ref List<double> newX, ref List<double> newY, int[,] densityOfPoints)
        {
            int stepsInside = 2;

            int x_div = HistogramXPartition;
            int y_div = HistogramYPartition;

            int[,] newDensities = new int[x_div * stepsInside, y_div * stepsInside];
            for (int i = 0; i < x_div; i++)
                for (int j = 0; j < y_div; j++)
                {
                    int addedOn = 0;
                    while (addedOn < stepsInside)
                    {
                        newDensities[i * stepsInside + addedOn, j * stepsInside + addedOn] = densityOfPoints[i, j];
                        addedOn++;
                    }
                }
            x_div *= stepsInside;
            y_div *= stepsInside;

            double xMin = X.Min();
            double xMax = X.Max();
            double yMin = Y.Min();
            double yMax = Y.Max();

            double rangeXPlus = xMax - xMin + 0.0000000001;
            double rangeYPlus = yMax - yMin + 0.0000000001;

            for (int i = 0; i < X.Count && i < Y.Count; i++)
            {
                int xIndex = (int)Math.Floor((X[i] - xMin) * x_div / rangeXPlus);
                int yIndex = (int)Math.Floor((Y[i] - yMin) * y_div / rangeYPlus);

                if (newDensities[xIndex, yIndex] > 0)
                {
                    newX.Add(X[i]);
                    newY.Add(Y[i]);

                    newDensities[xIndex, yIndex] = 0;
                }
            }
        }

        /// <summary>
        /// Adds an overlay curve synchronously on the UI thread. BarSeries uses ZedGraph bars with
        /// a red-white-red fill, and every other type becomes a line curve styled for that type.
        /// Empty x or y empties an existing curve of that name instead of adding one. Afterwards,
        /// ShowAnnotation shows the curve named name and brings it to the front.
        /// </summary>
        public void AddAnnotation(string name, AnnotationType annotationType, System.Windows.Media.Color color,
            bool fillArea, double[] x, double[] y, bool smoothData = false, bool SortData = true)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                if (x.Length > 0 && y.Length > 0)
                {
                    GraphPane zgPane = zedGraph.MasterPane.PaneList[0];

                    List<double> newX = x.ToList();
                    List<double> newY = y.ToList();

                    bool tempIsColorGraded = false;
                    // Filled areas keep their points in the given order, because sorting is forced
                    // off here.
                    if (fillArea)
                        SortData = false;


                    if (annotationType == AnnotationType.BarSeries)
                    {
                        BarItem curve = zgPane.AddBar(name, x, y, MediaColorToDrawingColor(color));
                        curve.Bar.Fill = new ZedGraph.Fill(Color.Red, Color.White, Color.Red);
                    }
                    else
                    {
                        LineItem curve = Curves.AddCurve(zgPane, name, newX.ToArray(), newY.ToArray(), ref tempIsColorGraded, SortData, smoothData);
                        Color curveColor = MediaColorToDrawingColor(color);
                        curve.Color = curveColor;

                        switch (annotationType)
                        {
                            case AnnotationType.LineAnnotation:
                            // Marker lines use this style of 2-pixel lines with large square end
                            // symbols; AddMarkers then switches the symbols to plus signs.
                            case AnnotationType.LineAndBoxAnnotation:
                                curve.Label.IsVisible = false;
                                curve.Line.Width = 2.0f;
                                curve.Symbol.IsVisible = true;
                                curve.Symbol.Type = SymbolType.Square;
                                curve.Symbol.Size = 10.0f;
                                break;
                            case AnnotationType.ScatterSeries:
                                curve.Symbol.Type = SymbolType.Circle;
                                curve.Symbol.Size = 1.5f;
                                curve.Line.IsVisible = false;
                                curve.Label.IsVisible = false;
                                curve.Symbol.IsVisible = true;
                                curve.Symbol.Fill = new ZedGraph.Fill(curveColor);
                                curve.Symbol.Border.GradientFill = curve.Symbol.Fill;
                                curve.Line.IsSmooth = true;
                                break;

                            case AnnotationType.LineSeries:
                                if (!fillArea)
                                {
                                    curve.Symbol.Border.IsVisible = false;
                                    curve.Symbol.Type = SymbolType.Circle;
                                    curve.Symbol.Size = 1.5f;
                                    curve.Symbol.Fill = new ZedGraph.Fill(curveColor);
                                    curve.Symbol.Fill.Type = FillType.None;
                                    curve.Symbol.Fill.RangeMax = 15;
                                    curve.Line.IsVisible = true;
                                    curve.Label.IsVisible = false;
                                }
                                else
                                {
                                    curve.Line.Fill = new ZedGraph.Fill(curveColor, curveColor, 45F);
                                    curve.Symbol.Size = 0;
                                    curve.Label.IsVisible = false;
                                }

                                break;

                            case AnnotationType.XSeries:
                                curve.Symbol.Type = SymbolType.XCross;
                                curve.Symbol.Size = 2.0f;
                                curve.Line.IsVisible = false;
                                curve.Label.IsVisible = false;
                                curve.Symbol.IsVisible = true;
                                curve.Symbol.Fill = new ZedGraph.Fill(curveColor);
                                curve.Symbol.Border.GradientFill = curve.Symbol.Fill;
                                curve.Line.IsSmooth = true;
                                break;

                            default:
                                break;
                        }
                    }

                    // An annotation drawn before any Draw acts as the first data: it fills
                    // InitialX and InitialY, hooks the mouse handlers and queues ApplyAutoScale.
                    // The X limits set just after last only until that queued autoscale runs and
                    // sets X from all curves.
                    if (this.firstRun)
                    {
                        InitialX = x.ToList();
                        InitialY = y.ToList();

                        zedGraph.MouseDownEvent += zg_MouseDownEvent;
                        zedGraph.MouseUpEvent += zg_MouseUpEvent;

                        ApplyAutoScale();
                        zgPane.XAxis.Scale.Max = x.Max();
                        zgPane.XAxis.Scale.Min = x.Min();

                        firstRun = false;
                    }

                    ShowAnnotation(name, true, false);
                    zedGraph.Invalidate();
                }
                else
                {
                    // Empty input clears the named curve's points; a name with no curve is
                    // ignored.
                    ClearPoints(name);
                }
            }));
        }

        /// <summary>
        /// Raised when a zoom leaves the pane zoomed.
        /// </summary>
        public event EventHandler StopAutoScalingRequestedByGraph;

        /// <summary>
        /// Raised with null sender and args when a marker drag starts and again when it ends.
        /// </summary>
        public event EventHandler MarkersDrag;

        /// <summary>
        /// Raised on every mouse down that reaches series hit testing, hit or miss, so handlers
        /// check IsCurveSelected.
        /// </summary>
        public event EventHandler SeriesSelection;

        public event MouseEventHandler GraphMouseMove;

        public void OnMouseMove(object sender, MouseEventArgs e)
        {
            if (GraphMouseMove != null)
            {
                GraphMouseMove(sender, e);
            }
        }

        public void OnStopAutoScalingRequestedByGraph(object sender, EventArgs e)
        {
            if (this.StopAutoScalingRequestedByGraph != null)
            {
                this.StopAutoScalingRequestedByGraph(sender, e);
            }
        }

        public event EventHandler GraphMousedown;

        public void OnGraphMousedown(object sender, EventArgs e)
        {
            if (this.GraphMousedown != null)
            {
                this.GraphMousedown(sender, e);
            }
        }

        public void OnSeriesSelection(object sender, EventArgs e)
        {
            if (this.SeriesSelection != null)
            {
                this.SeriesSelection(null, null);
            }
        }

        public void OnMarkersDragging()
        {
            if (this.MarkersDrag != null)
            {
                this.MarkersDrag(null, null);
            }
        }

        /// <summary>
        /// Sets the non-public DoubleBuffered property that WinForms declares on Control, found by
        /// name through reflection, to reduce flicker when the chart repaints.
        /// </summary>
        public static void SetDoubleBuffered(System.Windows.Forms.Control c)
        {
            //Taxes: Remote Desktop Connection and painting
            if (System.Windows.Forms.SystemInformation.TerminalServerSession)
                return;

            PropertyInfo aProp =
                  typeof(System.Windows.Forms.Control).GetProperty(
                        "DoubleBuffered",
                        BindingFlags.NonPublic | BindingFlags.Instance);

            aProp.SetValue(c, true, null);
        }

        public void InitializeGetMarkerMessagesFunc(Func<double[], double[], string[]> getMarkerMessages)
        {
            this.getMarkerMessages = getMarkerMessages;
        }

        /// <summary>
        /// Calls the stored callback directly, so InitializeGetMarkerMessagesFunc must have run
        /// first.
        /// </summary>
        public string[] GetMarkerMessages(double[] x, double[] y)
        {
            return getMarkerMessages(x, y);
        }

        /// <summary>
        /// Turns on horizontal zoom only; it does not turn vertical zoom off.
        /// </summary>
        public void EnableZoomX()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.IsEnableHZoom = true;
            }));
        }

        /// <summary>
        /// IsEnableZoom covers both directions; mouse up calls this to bring zoom back after a drag
        /// turned it off.
        /// </summary>
        public void EnableZoomXY()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.IsEnableZoom = true;
            }));
        }

        public void DisableZoom()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.IsEnableZoom = false;
            }));
        }

        public void EnablePan()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.IsEnableHPan = true;
                zedGraph.IsEnableVPan = true;
            }));
        }

        public void AddMarker()
        {
        }

        public void DeleteMarker()
        {
        }

        /// <summary>
        /// CurveList[name] finds the first curve with that label. ZedGraph draws index 0 last, so
        /// inserting the curve there puts it on top, while appending it puts it beneath all others.
        /// A missing name is ignored.
        /// </summary>
        public void ShowAnnotation(string name, bool bringToFront = false, bool sendToBack = false)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                var curve = zedGraph.MasterPane.PaneList[0].CurveList[name];

                if (curve != null)
                {
                    curve.IsVisible = true;
                    if (bringToFront)
                    {
                        zedGraph.MasterPane.PaneList[0].CurveList.Remove(curve);
                        zedGraph.MasterPane.PaneList[0].CurveList.Insert(0, curve);
                    }
                    else if (sendToBack)
                    {
                        zedGraph.MasterPane.PaneList[0].CurveList.Remove(curve);
                        zedGraph.MasterPane.PaneList[0].CurveList.Add(curve);
                    }
                }
            }));
        }

        /// <summary>
        /// Hides both the curve and its legend label. Its points stay, so ShowAnnotation can bring
        /// it back.
        /// </summary>
        public void HideAnnotation(string name)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                var curve = zedGraph.MasterPane.PaneList[0].CurveList[name];
                if (curve != null)
                {
                    curve.IsVisible = false;
                    curve.Label.IsVisible = false;
                }
            }));
        }

        /// <summary>
        /// Draws four red marker lines that span the current axis limits: LineX1 and LineX2 are
        /// vertical at markerX1 and markerX2, and LineY1 and LineY2 are horizontal at markerY1 and
        /// markerY2. The values are stored before any conversion. With xAxisId 1, the x values and
        /// X2 limits are divided by x2Factor, because curves are plotted against the primary X
        /// axis. Example: X2 limits of 0 to 200, a factor of 4 and markerX1 = 100 put LineX1 at x =
        /// 25, with the horizontal lines spanning 0 to 50.
        /// </summary>
        public void AddMarkers(int xAxisId = 0, double markerX1 = double.NaN, double markerX2 = double.NaN, double markerY1 = double.NaN, double markerY2 = double.NaN)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                HorizontalMarker1 = markerY1;
                HorizontalMarker2 = markerY2;
                VerticalMarker1 = markerX1;
                VerticalMarker2 = markerX2;

                double minX = 0.0, maxX = 0.0, minY = 0.0, maxY = 0.0;
                GetGraphMinMaxScale(ref minX, ref maxX, ref minY, ref maxY, xAxisId);
                if (xAxisId == 1)
                {
                    markerX1 /= x2Factor;
                    markerX2 /= x2Factor;
                    minX /= x2Factor;
                    maxX /= x2Factor;
                }
                AddAnnotation("LineX1", AnnotationType.LineAnnotation, Colors.Red, false, new double[] { markerX1, markerX1 }, new double[] { minY, maxY });
                AddAnnotation("LineX2", AnnotationType.LineAnnotation, Colors.Red, false, new double[] { markerX2, markerX2 }, new double[] { minY, maxY });
                AddAnnotation("LineY1", AnnotationType.LineAnnotation, Colors.Red, false, new double[] { minX, maxX }, new double[] { markerY1, markerY1 });
                AddAnnotation("LineY2", AnnotationType.LineAnnotation, Colors.Red, false, new double[] { minX, maxX }, new double[] { markerY2, markerY2 });

                // The casts need the four marker curves to exist; each AddAnnotation above creates
                // one, because its two-element inputs are never empty.
                var curve1 = (LineItem)zedGraph.MasterPane.PaneList[0].CurveList.Where(c => c.Label.Text == "LineX1").FirstOrDefault();
                curve1.Symbol.Type = SymbolType.Plus;
                var curve2 = (LineItem)zedGraph.MasterPane.PaneList[0].CurveList.Where(c => c.Label.Text == "LineX2").FirstOrDefault();
                curve2.Symbol.Type = SymbolType.Plus;
                var curve3 = (LineItem)zedGraph.MasterPane.PaneList[0].CurveList.Where(c => c.Label.Text == "LineY1").FirstOrDefault();
                curve3.Symbol.Type = SymbolType.Plus;
                var curve4 = (LineItem)zedGraph.MasterPane.PaneList[0].CurveList.Where(c => c.Label.Text == "LineY2").FirstOrDefault();
                curve4.Symbol.Type = SymbolType.Plus;

                ShowAnnotation("LineX1", true);
                ShowAnnotation("LineX2", true);
                ShowAnnotation("LineY1", true);
                ShowAnnotation("LineY2", true);
                RefreshGraphWithoutAxisChange();
                // Mouse down looks for markers only once this flag is set.
                AreMarkersOn = true;
            }));
        }

        /// <summary>
        /// A maximum of zero hides that axis, and a visible axis runs from 0 to its maximum. Any
        /// zoom is cleared first, so the new limits become the base view.
        /// </summary>
        public void SetAxes(double x1Max, string x1Unit, double x2Max, string x2Unit, string yUnit)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                GraphPane zgPane = zedGraph.MasterPane.PaneList[0];

                if (zgPane != null)
                {
                    if (zgPane.IsZoomed)
                        zedGraph.ZoomOutAll(zgPane);

                    zgPane.XAxis.IsVisible = x1Max != 0 ? true : false;
                    zgPane.X2Axis.IsVisible = x2Max != 0 ? true : false;

                    if (zgPane.XAxis.IsVisible)
                    {
                        zgPane.XAxis.Scale.Min = 0.0;
                        zgPane.XAxis.Scale.Max = x1Max;

                        zgPane.XAxis.Title.Text = x1Unit;
                    }

                    if (zgPane.X2Axis.IsVisible)
                    {
                        zgPane.X2Axis.Scale.Min = 0.0;
                        zgPane.X2Axis.Scale.Max = x2Max;

                        zgPane.X2Axis.Title.Text = x2Unit;
                    }

                    zgPane.YAxis.Title.Text = yUnit;

                    SetAxesSteps();
                }
            }));
        }

        /// <summary>
        /// Uses fixed division counts: five on X, ten on X2 and eight on Y. For example, X from 0
        /// to 100 gets a step of 20. A hidden X or X2 axis keeps its old step.
        /// </summary>
        public void SetAxesSteps()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                GraphPane zgPane = zedGraph.MasterPane.PaneList[0];

                if (zgPane.XAxis.IsVisible)
                {
                    zgPane.XAxis.Scale.MajorStep = (zgPane.XAxis.Scale.Max - zgPane.XAxis.Scale.Min) / 5;
                }

                if (zgPane.X2Axis.IsVisible)
                {
                    zgPane.X2Axis.Scale.MajorStep = (zgPane.X2Axis.Scale.Max - zgPane.X2Axis.Scale.Min) / 10;
                }

                zgPane.YAxis.Scale.MajorStep = (zgPane.YAxis.Scale.Max - zgPane.YAxis.Scale.Min) / 8;
            }));
        }

        /// <summary>
        /// The marker curves are emptied rather than removed, so their names stay in the curve
        /// list. With the flag off, mouse down no longer looks for markers.
        /// </summary>
        public void RemoveMarkers()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                Clear("LineY1");
                Clear("LineY2");
                Clear("LineX1");
                Clear("LineX2");
                AreMarkersOn = false;
            }));
        }

        /// <summary>
        /// Empties the named curve's points but leaves the curve in the list; unknown names are
        /// ignored.
        /// </summary>
        public void Clear(string name)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                if (zedGraph.MasterPane.PaneList.Count > 0 && zedGraph.MasterPane.PaneList[0].CurveList[name] != null)
                    (zedGraph.MasterPane.PaneList[0].CurveList[name]).Clear();
            }));
        }

        /// <summary>
        /// Merges curves by color. Each distinct color becomes one scatter annotation that holds
        /// the points of every curve with that color, named after the last such curve; colors must
        /// have an entry for every name. Example: names a, b and c with colors red, blue and red
        /// give annotation c in red, holding the points of a and c, and annotation b in blue.
        /// </summary>
        public void AddColoringAnnotation(List<string> curvesName, List<SortedDictionary<double, double>> curvesValue, List<System.Windows.Media.Color> colors)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                var reducedColors = colors.Distinct().ToList();
                for (int i = 0; i < reducedColors.Count(); i++)
                {
                    List<double> x = new List<double>();
                    List<double> y = new List<double>();

                    int annotationIndex = 0;
                    for (int j = 0; j < curvesName.Count; j++)
                    {
                        if (colors[j] == reducedColors[i])
                        {
                            for (int k = 0; k < curvesValue[j].Keys.Count; k++)
                            {
                                var currentKey = curvesValue[j].Keys.ElementAt(k);
                                // Keys are multiplied by x2Factor only when X2Unit is the empty
                                // string; otherwise they are used as given.
                                if (X2Unit == "")
                                {
                                    x.Add(currentKey * x2Factor);
                                }
                                else
                                {
                                    x.Add(currentKey);
                                }
                                y.Add(curvesValue[j].Values.ElementAt(k));
                            }
                            annotationIndex = j;
                        }
                    }
                    AddAnnotation(curvesName[annotationIndex], AnnotationType.ScatterSeries, reducedColors[i], false, x.ToArray(), y.ToArray());
                }
            }));
        }

        /// <summary>
        /// Hides every curve whose label starts with name, so "Line" hides all four markers.
        /// </summary>
        public void HideAnnotationStarting(string name)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                for (int i = 0; i < zedGraph.MasterPane.PaneList[0].CurveList.Count; i++)
                    if (zedGraph.MasterPane.PaneList[0].CurveList[i].Label.Text.StartsWith(name))
                    {
                        zedGraph.MasterPane.PaneList[0].CurveList[i].IsVisible = false;
                        zedGraph.MasterPane.PaneList[0].CurveList[i].Label.IsVisible = false;
                    }
            }));
        }

        /// <summary>
        /// Reads the limits directly, with no dispatcher call. An xAxisId of 0 reads the X axis,
        /// and any other value reads the X2 axis.
        /// </summary>
        public void GetGraphMinMaxScale(ref double minX, ref double maxX, ref double minY, ref double maxY, int xAxisId = 0)
        {
            minX = xAxisId == 0 ? zedGraph.MasterPane.PaneList[0].XAxis.Scale.Min : zedGraph.MasterPane.PaneList[0].X2Axis.Scale.Min;
            maxX = xAxisId == 0 ? zedGraph.MasterPane.PaneList[0].XAxis.Scale.Max : zedGraph.MasterPane.PaneList[0].X2Axis.Scale.Max;
            minY = zedGraph.MasterPane.PaneList[0].YAxis.Scale.Min;
            maxY = zedGraph.MasterPane.PaneList[0].YAxis.Scale.Max;
        }

        /// <summary>
        /// Builds the grid from the unsorted data kept by the last Draw.
        /// </summary>
        public void getHistogramGrid(ref double[,] grid)
        {
            GenerateHistogram.getHistogramGrid(ref grid, InitialX, InitialY);
        }

        /// <summary>
        /// Returns false and leaves the refs unchanged if any marker is NaN, for example after
        /// AddMarkers was called with its default arguments.
        /// </summary>
        public bool GetMarkersLocation(ref double markerX1, ref double markerX2, ref double markerY1, ref double markerY2)
        {
            if (!double.IsNaN(VerticalMarker1) && !double.IsNaN(VerticalMarker2) && !double.IsNaN(HorizontalMarker1) && !double.IsNaN(HorizontalMarker2))
            {
                markerX1 = VerticalMarker1;
                markerX2 = VerticalMarker2;
                markerY1 = HorizontalMarker1;
                markerY2 = HorizontalMarker2;
                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// Builds a histogram from grid between the markers, plots it as XHistogram and sets X to
        /// markerX1 through markerX2, with Y running from 0 to the tallest bin plus 5% of the bin
        /// span. stdDeviation comes from MathFunctions.Weighted_Std over the bin keys and values
        /// with the grid total. An empty histogram throws at Keys.Min.
        /// </summary>
        public void UpdateXHistogram(double minX, double maxX, double minY, double maxY, double markerX1, double markerX2, double markerY1, double markerY2, double[,] grid, ref double stdDeviation, ref double histRange, int xAxisId = 0)
        {

            // The caller's axis id is passed on to the histogram generator.
            var updatedHistogram = GenerateHistogram.UpdateXHistogram(minX, maxX, minY, maxY, markerX1, markerX2, markerY1, markerY2, grid, xAxisId);

            // Sums every grid cell, and the total is passed on as the total weight.
            double gridTotal = 0.0;
            for (int i = 0; i < grid.GetLength(0); i++)
            {
                for (int j = 0; j < grid.GetLength(1); j++)
                {
                    gridTotal += grid[i, j];
                }
            }

            stdDeviation = MathFunctions.Weighted_Std(updatedHistogram.Keys.ToList(), updatedHistogram.Values.ToList(), gridTotal);

            double minRange = updatedHistogram.Keys.Min();
            double maxRange = updatedHistogram.Keys.Max();
            // The first and last non-empty bins strictly inside the outer keys give the spread.
            // Both are zero if no inner bin is non-zero, for example with fewer than three
            // bins.
            double min = (from v in updatedHistogram
                          where v.Key > minRange && v.Key < maxRange && v.Value != 0
                          select v.Key).FirstOrDefault();
            double max = (from v in updatedHistogram
                          where v.Key > minRange && v.Key < maxRange && v.Value != 0
                          select v.Key).LastOrDefault();
            // Example: keys 0 to 4 with values 5, 0, 3, 7 and 2 leave inner non-zero keys 2 and 3,
            // so histRange is 1.
            histRange = max - min;

            // After the first run, Draw is queued, so the scale set below can take effect before
            // the curve appears. On the first run, Draw queues ApplyAutoScale, which later
            // replaces these limits.
            Draw("XHistogram", updatedHistogram.Keys.ToArray(), updatedHistogram.Values.ToArray(), InitialGraphType.Histogram, null);

            zedGraph.MasterPane.PaneList[0].XAxis.Scale.Min = markerX1;
            zedGraph.MasterPane.PaneList[0].XAxis.Scale.Max = markerX2;

            zedGraph.MasterPane.PaneList[0].YAxis.Scale.Min = 0.0;
            zedGraph.MasterPane.PaneList[0].YAxis.Scale.Max = updatedHistogram.Values.Max() + (updatedHistogram.Values.Max() - updatedHistogram.Values.Min()) * 0.05;

            RefreshGraphWithoutAxisChange();
            SetAxesSteps();
        }

        /// <summary>
        /// Follows the same steps as UpdateXHistogram for the Y markers. The bins are plotted as
        /// YHistogram, the X axis spans markerY1 through markerY2, and Y runs from 0 to the tallest
        /// bin with no padding; no spread figures are returned.
        /// </summary>
        public void UpdateYHistogram(double minX, double maxX, double minY, double maxY, double markerX1, double markerX2, double markerY1, double markerY2, double[,] grid, int xAxisId = 0)
        {
            var updatedHistogram = GenerateHistogram.UpdateYHistogram(minX, maxX, minY, maxY, markerX1, markerX2, markerY1, markerY2, grid, xAxisId);

            Draw("YHistogram", updatedHistogram.Keys.ToArray(), updatedHistogram.Values.ToArray(), InitialGraphType.Histogram, null);
            zedGraph.MasterPane.PaneList[0].XAxis.Scale.Min = markerY1;
            zedGraph.MasterPane.PaneList[0].XAxis.Scale.Max = markerY2;
            zedGraph.MasterPane.PaneList[0].YAxis.Scale.Min = 0.0;
            zedGraph.MasterPane.PaneList[0].YAxis.Scale.Max = updatedHistogram.Values.Max();

            RefreshGraphWithoutAxisChange();
            SetAxesSteps();
        }

        /// <summary>
        /// The count includes hidden and emptied curves, markers among them.
        /// </summary>
        public int GetNumberOfCurves()
        {
            int curvesNbr = 0;
            Dispatcher.Invoke(new Action(() =>
            {
                curvesNbr = zedGraph.MasterPane.PaneList[0].CurveList.Count;
            }));
            return curvesNbr;
        }

        /// <summary>
        /// Empties the curve at index without removing it, so later indexes stay the same.
        /// </summary>
        public void RemoveCurveAt(int index)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.MasterPane.PaneList[0].CurveList[index].Clear();
            }));
        }

        public int NumberOfSeriesStartingWith(string curveName)
        {
            int seriesNbr = 0;
            Dispatcher.Invoke(new Action(() =>
            {
                // Counts by label prefix, so "LineX" counts both vertical markers.
                seriesNbr = zedGraph.MasterPane.PaneList[0].CurveList.Where(c => c.Label.Text.StartsWith(curveName)).ToList().Count;
            }));
            return seriesNbr;
        }

        public bool IsCurveSelected()
        {
            if (SelectedCurve != null)
                return true;
            else
                return false;
        }

        public void DeleteSelectedCurve()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.MasterPane.PaneList[0].CurveList.Remove(SelectedCurve);
            }));

            RefreshGraphWithoutAxisChange();
        }

        public void AddSeriesSelectionEvent()
        {
            SeriesSelectionEventAdded = true;
        }

        /// <summary>
        /// Throws if no curve is selected, so check IsCurveSelected first.
        /// </summary>
        public string GetSelectedCurveName()
        {
            return SelectedCurve.Label.Text;
        }
        /// <summary>
        /// Static, so this lock is shared by every instance of the control.
        /// </summary>
        public static readonly object getClosestLineMonitor = new object();
        /// <summary>
        /// Finds the marker line nearest the mouse in pixels, within 10 pixels. Horizontal markers
        /// are compared by vertical distance and vertical markers by horizontal distance, using
        /// each line's first point because both of its points share that coordinate. Only a
        /// strictly smaller distance wins, so ties keep the earlier of LineY2, LineY1, LineX1 and
        /// LineX2. Returns "-1" if no marker is within reach. Example: a mouse at y 200 with LineY2
        /// at 205 and LineY1 at 197 picks LineY1, unless a vertical marker is under 3 pixels away.
        /// </summary>
        private string GetClosestLine(int mouseX, int mouseY, bool isBeginningDrag)
        {
            string selected = "-1";
            Dispatcher.Invoke(new Action(() =>
            {
                lock (getClosestLineMonitor)
                {
                    double closestYTranslation = 10.00;
                    PointPair tempPoint;
                    PointF transformedPoint;
                    double newDistance;
                    GraphPane zgPane = zedGraph.MasterPane.PaneList[0];

                    // All four marker curves must exist and hold points, or the lookups below
                    // throw.
                    tempPoint = zgPane.CurveList["LineY2"].Points[0];
                    transformedPoint = zgPane.GeneralTransform(tempPoint.X, tempPoint.Y, CoordType.AxisXYScale);
                    newDistance = Math.Abs(transformedPoint.Y - mouseY);
                    if (closestYTranslation > newDistance)
                    {
                        closestYTranslation = newDistance;
                        selected = "LineY2";
                    }

                    tempPoint = zgPane.CurveList["LineY1"].Points[0];
                    transformedPoint = zgPane.GeneralTransform(tempPoint.X, tempPoint.Y, CoordType.AxisXYScale);
                    newDistance = Math.Abs(transformedPoint.Y - mouseY);
                    if (closestYTranslation > newDistance)
                    {
                        closestYTranslation = newDistance;
                        selected = "LineY1";
                    }

                    tempPoint = zgPane.CurveList["LineX1"].Points[0];
                    transformedPoint = zgPane.GeneralTransform(tempPoint.X, tempPoint.Y, CoordType.AxisXYScale);
                    newDistance = Math.Abs(transformedPoint.X - mouseX);
                    if (closestYTranslation > newDistance)
                    {
                        closestYTranslation = newDistance;
                        selected = "LineX1";
                    }

                    tempPoint = zgPane.CurveList["LineX2"].Points[0];
                    transformedPoint = zgPane.GeneralTransform(tempPoint.X, tempPoint.Y, CoordType.AxisXYScale);
                    newDistance = Math.Abs(transformedPoint.X - mouseX);
                    if (closestYTranslation > newDistance)
                    {
                        closestYTranslation = newDistance;
                        selected = "LineX2";
                    }

                    // Records whether a vertical marker won; it is set even when nothing was
                    // within reach.
                    isDraggingOnXaxis = selected.StartsWith("LineX");

                    // When a drag begins, zoom is turned off so that dragging does not draw a zoom
                    // box, and the grabbed marker turns yellow.
                    if (selected != "-1" & isBeginningDrag)
                    {
                        DisableZoom();
                        dragCurve = zgPane.CurveList[selected];
                        ResetMarkersColor(selected);
                        isDraggingLine = true;
                    }
                }
            }));
            return selected;
        }

        /// <summary>
        /// Keeps every curve in the list but hides it and gives it an empty point list, so curve
        /// names and order survive.
        /// </summary>
        public void HideAndClearAll()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                foreach (var curve in zedGraph.MasterPane.PaneList[0].CurveList)
                {
                    curve.IsVisible = false;
                    curve.Label.IsVisible = false;
                    curve.Points = new PointPairList();
                }
            }));
        }

        /// <summary>
        /// Returns the control's hash code as a double, which identifies this chart surface.
        /// </summary>
        public double GetSurfaceHashCode()
        {
            return zedGraph.GetHashCode();
        }

        public void SetBorderColorAndThickness(System.Windows.Media.Color color, double Borderthickness)
        {
            return;
        }

        /// <summary>
        /// Applies ShowAnnotation's showing and reordering to every curve whose label starts with
        /// name.
        /// </summary>
        public void ShowAnnotationStarting(string name, bool bringToFront = false, bool sendToBack = false)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                for (int i = 0; i < zedGraph.MasterPane.PaneList[0].CurveList.Count; i++)
                {
                    var curve = zedGraph.MasterPane.PaneList[0].CurveList[i];
                    if (curve != null && curve.Label.Text.StartsWith(name))
                    {
                        curve.IsVisible = true;
                        if (bringToFront)
                        {
                            zedGraph.MasterPane.PaneList[0].CurveList.Remove(curve);
                            zedGraph.MasterPane.PaneList[0].CurveList.Insert(0, curve);
                        }
                        else if (sendToBack)
                        {
                            zedGraph.MasterPane.PaneList[0].CurveList.Remove(curve);
                            zedGraph.MasterPane.PaneList[0].CurveList.Add(curve);
                        }
                    }
                }
            }));
        }

        /// <summary>
        /// Recolors the pane, chart, titles, scales and axes, then recolors curves whose color
        /// equals the new background so they stay visible. With a black background, slate gray
        /// curves, which are in the light theme's element color, also change to graphElementsColor.
        /// Example: the light theme turns white curves slate gray, and the dark theme then turns
        /// black and slate gray curves white.
        /// </summary>
        public void SetGraphColor(Color graphBackgroundColor, Color graphElementsColor)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                GraphPane zgPane = zedGraph.MasterPane.PaneList[0];
                zgPane.Title.FontSpec.FontColor = graphElementsColor;
                zgPane.Chart.Fill = new ZedGraph.Fill(graphBackgroundColor);
                zgPane.Fill = new ZedGraph.Fill(graphBackgroundColor);
                zgPane.XAxis.Scale.FontSpec.FontColor = graphElementsColor;
                zgPane.XAxis.Title.FontSpec.FontColor = graphElementsColor;
                zgPane.X2Axis.Scale.FontSpec.FontColor = graphElementsColor;
                zgPane.X2Axis.Title.FontSpec.FontColor = graphElementsColor;
                zgPane.X2Axis.MajorTic.Color = graphElementsColor;
                zgPane.YAxis.Scale.FontSpec.FontColor = graphElementsColor;
                zgPane.YAxis.Title.FontSpec.FontColor = graphElementsColor;
                zgPane.YAxis.Color = graphElementsColor;
                zgPane.Chart.Border.Color = graphElementsColor;

                // Colors are compared by ARGB value, so a custom color equal to the background
                // matches too.
                var colorGradedCurves = zgPane.CurveList.Where(c => c.Color.ToArgb() == graphBackgroundColor.ToArgb()).ToList();
                // Color.Name is "Black" for the named Color.Black that the dark theme passes in.
                if (graphBackgroundColor.Name == "Black")
                {
                    colorGradedCurves = colorGradedCurves.Concat(
                        zgPane.CurveList.Where(c => c.Color == Color.SlateGray).ToList()
                        ).ToList();
                }
                foreach (CurveItem curve in colorGradedCurves)
                {
                    curve.Color = graphElementsColor;
                }

                RefreshGraphWithoutAxisChange();
            }));
        }

        /// <summary>
        /// Converts a pixel position to data values on the primary X and Y axes; an xAxisId of 1
        /// multiplies x by x2Factor to give X2 units.
        /// </summary>
        public void GetMouseCoordinates(double eX, double eY, ref double xCoord, ref double yCoord, int xAxisId = 0)
        {
            double xVal = 0, yVal = 0;
            Dispatcher.Invoke(new Action(() =>
            {
                double tempXVal = 0.0, tempYVal = 0.0;
                PointF mouseClick = new PointF((float)eX, (float)eY);
                GraphPane zgPane = zedGraph.MasterPane[0];
                zgPane.ReverseTransform(mouseClick, out tempXVal, out tempYVal);
                if (xAxisId == 1)
                    tempXVal *= x2Factor;
                xVal = tempXVal;
                yVal = tempYVal;
            }));
            xCoord = xVal;
            yCoord = yVal;
        }

        /// <summary>
        /// Reads the current limits directly, with no dispatcher call.
        /// </summary>
        public void GetInitialGraphScale(ref double xMin, ref double xMax, ref double yMin, ref double yMax)
        {
            GraphPane zgPane = zedGraph.MasterPane.PaneList[0];

            xMin = zgPane.XAxis.Scale.Min;
            xMax = zgPane.XAxis.Scale.Max;
            yMin = zgPane.YAxis.Scale.Min;
            yMax = zgPane.YAxis.Scale.Max;
        }

        /// <summary>
        /// Keeps the curve but replaces its points with an empty list; unknown names are ignored.
        /// </summary>
        public void ClearPoints(string curveName)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                CurveItem curve = zedGraph.MasterPane.PaneList[0].CurveList[curveName];
                if (curve != null)
                    zedGraph.MasterPane.PaneList[0].CurveList[curveName].Points = new PointPairList();
            }));
        }

        /// <summary>
        /// Unlike ClearPoints, this removes the matching curves from the list entirely.
        /// </summary>
        public void ClearCurveStartingWith(string curveName)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.MasterPane.PaneList[0].CurveList.RemoveAll((c) => c.Label.Text.StartsWith(curveName));
            }));
        }

        /// <summary>
        /// Renders the pane to a bitmap twice, once for each dimension it reads.
        /// </summary>
        public void GetGraphHeightWidth(ref double height, ref double width)
        {
            height = zedGraph.MasterPane.PaneList[0].GetImage().Height;
            width = zedGraph.MasterPane.PaneList[0].GetImage().Width;
        }

        /// <summary>
        /// Throws if no curve has that name.
        /// </summary>
        public int NumberOfSeriesPoints(string curveName)
        {
            int nbrOfPoints = 0;
            Dispatcher.Invoke(new Action(() =>
            {
                nbrOfPoints = zedGraph.MasterPane.PaneList[0].CurveList[curveName].Points.Count;
            }));
            return nbrOfPoints;
        }

        /// <summary>
        /// Returns padding, as fractions of the data range, that ApplyAutoScale uses to suit
        /// AspectRatio to the control's size; only one of the two shifts can be non-zero. Example:
        /// an 800 by 400 control with AspectRatio 1 takes the else branch, so xShift = |800 - 400|
        /// / 500 / 2 = 0.4 and yShift stays 0. ApplyAutoScale then widens X on each side by 0.4 of
        /// the x range.
        /// </summary>
        public void GetGraphShift(double AspectRatio, ref double xShift, ref double yShift)
        {
            Size graphSize = new Size(0, 0);
            double xOneInPixels = 0.0;
            double yOneInPixels = 0.0;

            // Invoked at Loaded priority, which is below Render, so pending layout and rendering
            // work runs before the size is read.
            Dispatcher.Invoke(new Action(() =>
            {
                Size scaledGraphSize = zedGraph.Size;
                //Graph width is scaled down
                if (zedGraph.Width < zedGraph.Height * AspectRatio)
                {
                    double width = scaledGraphSize.Width / AspectRatio;
                    yOneInPixels = Math.Abs((scaledGraphSize.Height - width) / 350.00) / 2;
                }
                else
                {
                    double height = scaledGraphSize.Height * AspectRatio;
                    xOneInPixels = Math.Abs((scaledGraphSize.Width - height) / 500.00) / 2;
                }
            }), System.Windows.Threading.DispatcherPriority.Loaded);

            xShift = xOneInPixels;
            yShift = yOneInPixels;
        }

        public void SetDensityOfPoints(int[,] SetDensityOfPoints, int smoothingWindow)
        {
            densityOfPoints = SetDensityOfPoints;
            this.smoothingWindow = smoothingWindow;
        }

        public void SetDensityOfPoints(PointList DensityGraphPointsOfX, PointList DensityGraphPointsOfY)
        {
            this.DensityGraphPointsOfY = DensityGraphPointsOfY;
            this.DensityGraphPointsOfX = DensityGraphPointsOfX;
        }

        /// <summary>
        /// Maps x to a grid column by floor(x / 2.0000000001 * numberOfPartitionesX), with no
        /// clamping. For example, x = 1.0 with 500 partitions gives 249.
        /// </summary>
        public int XToMatrix(double x, int numberOfPartitionesX)
        {
            int val = 0;
            Dispatcher.Invoke(new Action(() =>
            {
                val = Convert.ToInt32(Math.Floor(x / 2.0000000001 * (numberOfPartitionesX)));
            }));
            return val;
        }

        /// <summary>
        /// Maps y to one of numberOfPartitionesY equal bins over rangeY starting at minY, clamped
        /// to 0 through 349 whatever the partition count. Example: y = minY + rangeY with 350
        /// partitions gives floor(349.99...) = 349, because the tiny addend keeps the top edge out
        /// of bin 350 and also avoids dividing by zero when rangeY is 0.
        /// </summary>
        public int YToMatrix(double y, int numberOfPartitionesY, double rangeY, double minY)
        {
            int val = 1;
            Dispatcher.Invoke(new Action(() =>
            {
                int value = Convert.ToInt32(Math.Floor((y - minY) / (rangeY + 0.0000000001) * (numberOfPartitionesY)));
                if (value >= HistogramYPartition)
                    val = 349;
                else if (value < 0)
                    val = 0;
                else
                    val = value;
            }));
            return val;
        }

        /// <summary>
        /// Copies all four channels, alpha included.
        /// </summary>
        private Color MediaColorToDrawingColor(System.Windows.Media.Color color)
        {
            return Color.FromArgb(color.A, color.R, color.G, color.B);
        }

        /// <summary>
        /// Only repaints; axis limits that were set explicitly stay as they are.
        /// </summary>
        public void RefreshGraphWithoutAxisChange()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.Invalidate();
            }));
        }

        /// <summary>
        /// AxisChange lets ZedGraph recompute automatic axis ranges and the layout before the
        /// repaint.
        /// </summary>
        public void RefreshGraphWithAxisChange()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.AxisChange();
                zedGraph.Invalidate();
            }));
        }

        /// <summary>
        /// Sets all four markers back to red, then turns the named one yellow; every marker curve
        /// must exist.
        /// </summary>
        public void ResetMarkersColor(string selectedMarker = null)
        {
            SetColor("LineY1", Color.Red);
            SetColor("LineY2", Color.Red);
            SetColor("LineX1", Color.Red);
            SetColor("LineX2", Color.Red);
            if (selectedMarker != null)
                SetColor(selectedMarker, Color.Yellow);
        }
        private void SetColor(string curveName, Color color)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.MasterPane.PaneList[0].CurveList[curveName].Color = color;
            }));
        }

        /// <summary>
        /// Queued with BeginInvoke, so it returns at once and runs after the caller's current
        /// dispatcher work. It leaves any zoom, lets ZedGraph autoscale, sets X to the span of all
        /// curve points and sets Y by one of three rules: periodic with an aspect ratio, aspect
        /// ratio alone, or the data span with 5% padding. X2 follows X times x2Factor. Until
        /// InitialX and InitialY are set, nothing after the autoscale runs.
        /// </summary>
        public void ApplyAutoScale()
        {
            Dispatcher.BeginInvoke(new Action(() =>
            {
                GraphPane zgPane = zedGraph.MasterPane.PaneList[0];
                if (zgPane.IsZoomed)
                    zedGraph.ZoomOutAll(zgPane);

                // This AxisChange lays out the chart rectangle, which the pixel transforms below
                // rely on.
                RefreshGraphWithAxisChange();
                if (InitialX != null && InitialY != null)
                {
                    // Points of every curve are flattened together, markers and annotations
                    // included, so all of them widen the limits.
                    List<double> YValues = zgPane.CurveList.SelectMany(c => (c.Points as PointPairList).Select(p => p.Y)).ToList();
                    List<double> xValues = zgPane.CurveList.SelectMany(c => (c.Points as PointPairList).Select(p => p.X)).ToList();
                    if (YValues.Count != 0 && xValues.Count != 0)
                    {
                        double xMin = xValues.Min();
                        double xMax = xValues.Max();
                        double yMin = YValues.Min();
                        double yMax = YValues.Max();
                        // For periodic data, the data's y span is converted to pixels, and that
                        // height is scaled by the desired pixel aspect ratio over the current one
                        // around its midpoint before being converted back. The result is then
                        // widened where needed, so the data plus 5% always fits.
                        if (isPeriodic && !double.IsNaN(desiredAspectRatio))
                        {
                            //Calculating new size of graph object and shifting
                            PointF XMinYMin = zgPane.GeneralTransform(zgPane.XAxis.Scale.Min, zgPane.YAxis.Scale.Min, CoordType.AxisXYScale);
                            PointF XMaxYMax = zgPane.GeneralTransform(zgPane.XAxis.Scale.Max, zgPane.YAxis.Scale.Max, CoordType.AxisXYScale);
                            PointF XMinYMax = zgPane.GeneralTransform(zgPane.XAxis.Scale.Min, yMax, CoordType.AxisXYScale);
                            PointF XMinYMin2 = zgPane.GeneralTransform(zgPane.XAxis.Scale.Min, yMin, CoordType.AxisXYScale);

                            float originalAspectRatio = (XMaxYMax.X - XMinYMin.X) / (XMinYMin.Y - XMaxYMax.Y);
                            float aspectRatio = (float)desiredAspectRatio;

                            float originalHeight = XMinYMin2.Y - XMinYMax.Y;
                            float newHeight = (originalHeight * aspectRatio) / originalAspectRatio;

                            float yMid = (XMinYMin2.Y + XMinYMax.Y) / 2;
                            float difference = newHeight / 2;
                            float newYMax = yMid + difference;
                            float newYMin = yMid - difference;
                            XMaxYMax.Y = newYMin;
                            XMinYMin.Y = newYMax;

                            double transformedXMin = 0;
                            double transformedYMin = 0;
                            double transformedXMax = 0;
                            // The first call writes the top edge's y value into transformedYMin,
                            // and the second writes the bottom edge's y value into
                            // transformedXMin; the x outputs are not used.
                            zgPane.ReverseTransform(XMaxYMax, out transformedXMax, out transformedYMin);
                            zgPane.ReverseTransform(XMinYMin, out transformedXMax, out transformedXMin);

                            double rangeIncrement = Math.Abs((yMax - yMin) * 0.05);
                            // Example: data y from 0 to 100 needs at least -5 to 105, so a
                            // narrower converted span is widened to that.
                            if (transformedXMin > (yMin - rangeIncrement))
                                transformedXMin = yMin - rangeIncrement;
                            if (transformedYMin < (yMax + rangeIncrement))
                                transformedYMin = yMax + rangeIncrement;

                            yMin = transformedXMin;
                            yMax = transformedYMin;

                            zgPane.YAxis.Scale.Min = yMin;
                            zgPane.YAxis.Scale.Max = yMax;
                        }
                        else
                        {
                            // With an aspect ratio but no periodic data, Y comes from the original
                            // input, and both axes are padded by GetGraphShift's fractions times
                            // each range.
                            if (!double.IsNaN(DesiredAspectRatio))
                            {
                                yMin = InitialY.Min();
                                yMax = InitialY.Max();
                                double graphXShift = 0, graphYShift = 0;
                                GetGraphShift(DesiredAspectRatio, ref graphXShift, ref graphYShift);
                                graphXShift *= (xMax - xMin);
                                graphYShift *= yMax - yMin;
                                xMin -= graphXShift;
                                xMax += graphXShift;
                                yMin -= graphYShift;
                                yMax += graphYShift;
                            }
                            else
                            {
                                List<double> temp = zgPane.CurveList.SelectMany(c => (c.Points as IList<PointPair>).
                                            Select(p => p.Y)).ToList();
                                if (temp.Count > 0)
                                {
                                    yMin = temp.Min();
                                    yMax = temp.Max();
                                }
                                else
                                {
                                    yMin = -10;
                                    yMax = 10;
                                }
                            }
                            // Example: y from 0 to 100 becomes -5 to 105.
                            double magnitude = yMax - yMin;
                            yMin -= magnitude * 0.05;
                            yMax += magnitude * 0.05;
                        }
                        zgPane.XAxis.Scale.Min = xMin;
                        zgPane.XAxis.Scale.Max = xMax;
                        if (zgPane.X2Axis.IsVisible)
                        {
                            zgPane.X2Axis.Scale.Min = xMin * x2Factor;
                            zgPane.X2Axis.Scale.Max = xMax * x2Factor;
                        }
                        zgPane.YAxis.Scale.Min = yMin;
                        zgPane.YAxis.Scale.Max = yMax;

                        SetAxesSteps();
                        RefreshGraphWithAxisChange();
                    }
                }
            }));
            return;
        }

        /// <summary>
        /// Applies to every curve with exactly that label, so duplicate names all change.
        /// </summary>
        public void SetCurveColor(string name, System.Windows.Media.Color color)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                List<CurveItem> temp = zedGraph.MasterPane.PaneList[0].CurveList.Where(c => c.Label.Text == name).ToList();
                foreach (CurveItem curve in temp)
                {
                    curve.Color = MediaColorToDrawingColor(color);
                }
            }));
        }

        /// <summary>
        /// A hidden X axis keeps its limits; the steps are recomputed either way.
        /// </summary>
        public void SetXAxesScale(double xMin, double xMax)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                GraphPane zgPane = zedGraph.MasterPane.PaneList[0];
                if (zgPane != null)
                {
                    if (zgPane.XAxis.IsVisible)
                    {
                        zgPane.XAxis.Scale.Min = xMin;
                        zgPane.XAxis.Scale.Max = xMax;
                    }

                    SetAxesSteps();
                    RefreshGraphWithoutAxisChange();
                }
            }));
        }

        /// <summary>
        /// A hidden Y axis keeps its limits; the steps are recomputed either way.
        /// </summary>
        public void SetYAxesScale(double yMin, double yMax)
        {
            Dispatcher.Invoke(new Action(() =>
            {
                GraphPane zgPane = zedGraph.MasterPane.PaneList[0];
                if (zgPane != null)
                {
                    if (zgPane.YAxis.IsVisible)
                    {
                        zgPane.YAxis.Scale.Min = yMin;
                        zgPane.YAxis.Scale.Max = yMax;
                    }

                    SetAxesSteps();
                    RefreshGraphWithoutAxisChange();
                }
            }));
        }

        /// <summary>
        /// RestoreScale puts the pane back on ZedGraph's automatic scaling before the repaint.
        /// </summary>
        public void SetScaleToDefault()
        {
            Dispatcher.Invoke(new Action(() =>
            {
                zedGraph.RestoreScale(zedGraph.MasterPane.PaneList[0]);
                RefreshGraphWithoutAxisChange();
            }));
        }

        /// <summary>
        /// Gives the range of the original Y input; the refs are left unchanged until data has been
        /// drawn.
        /// </summary>
        public void GetYValueScale(ref double minY, ref double maxY)
        {
            if (InitialX != null && InitialY != null)
            {
                minY = InitialY.Min();
                maxY = InitialY.Max();
            }
        }

        public void ChangeOverviewVisibility(bool isVisible)
        {
            return;
        }

        public void SetXAxesScaleLimits(double xMin, double xMax)
        {
            return;
        }

        public void ExportToFile(string filename, SciChart.Core.ExportType ExportType)
        {
            return;
        }

        public void EnableTooltipModifier()
        {
            return;
        }

        #endregion Methods
    }
}
