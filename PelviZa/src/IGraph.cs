/*
 * Declares the contract a chart surface must implement, covering curves, named annotations,
 * draggable markers, histograms, axis scaling, zoom and pan, theming, export and mouse or
 * selection events. Two enums choose the kind of series: InitialGraphType is taken by Draw, and
 * AnnotationType by AddAnnotation. Colors come from two libraries: WPF media colors for curves and
 * borders, and System.Drawing colors for the background. Mouse events use Windows Forms types.
 */
using System;
using System.Collections.Generic;
using System.Windows.Media;
using System.Windows.Forms;

using IxvaVia;

namespace PelviZa
{
    /// <summary>
    /// Values are implicit integers in declaration order, so BarSeries is 4 and XSeries is 5;
    /// reordering members changes any stored numeric value.
    /// </summary>
    public enum AnnotationType { LineAnnotation, LineAndBoxAnnotation, LineSeries, ScatterSeries, BarSeries, XSeries, }; // LineAnnotation = 0, LineAndBoxAnnotation = 1, LineSeries = 2, ScatterSeries = 3,

    public interface IGraph
    {
        /// <summary>
        /// The color is nullable and defaults to null, so callers may leave it out.
        /// </summary>
        void Draw(string curveName, double[] x, double[] y, InitialGraphType initialGraphType, Color? c = null);
        void AddAnnotation(string name, AnnotationType annotationType, Color color, bool fillArea, double[] x, double[] y, bool smoothData = false, bool sortData = true);
        void AddColoringAnnotation(List<string> curvesName, List<SortedDictionary<double, double>> curvesValue, List<Color> colors);
        void ShowAnnotation(string name, bool bringToFront = false, bool sendToBack = false);
        void ShowAnnotationStarting(string name, bool bringToFront = false, bool sendToBack = false);
        void HideAnnotation(string name);
        void HideAnnotationStarting(string name);
        /// <summary>
        /// The caller passes variables by ref, and the implementation may overwrite them; xAxisId
        /// defaults to 0 when omitted.
        /// </summary>
        void GetGraphMinMaxScale(ref double minX, ref double maxX, ref double minY, ref double maxY, int xAxisId = 0);
        void Clear(string name);
        void Refresh();
        void getHistogramGrid(ref double[,] grid);
        /// <summary>
        /// Unlike UpdateYHistogram, this also passes back a standard deviation and a histogram
        /// range through its ref parameters.
        /// </summary>
        void UpdateXHistogram(double minX, double maxX, double minY, double maxY, double markerX1, double markerX2, double markerY1, double markery2, double[,] grid, ref double stdDeviation, ref double histRange, int xAxisId = 0);
        void UpdateYHistogram(double minX, double maxX, double minY, double maxY, double markerX1, double markerX2, double markerY1, double markery2, double[,] grid, int xAxisId = 0);
        /// <summary>
        /// Passes the four marker positions back through ref parameters and returns a bool.
        /// </summary>
        bool GetMarkersLocation(ref double markerX1, ref double markerX2, ref double markerY1, ref double markerY2);

        string GraphTitle { get; set; }
        string XUnit { get; set; }
        string YUnit { get; set; }
        string X2Unit { get; set; }
        double X2Factor { get; set; }

        bool IsPeriodic { get; set; }
        bool IsColorGraded { get; set; }

        bool LightTheme { get; set; }

        void EnableZoomX();
        void EnableZoomXY();
        void EnablePan();

        void AddMarker();
        /// <summary>
        /// Omitted bounds default to Double.NaN. NaN compares unequal to everything, including
        /// itself, so they must be tested with double.IsNaN.
        /// </summary>
        void AddMarkers(int xAxisId = 0, double minGraphX = Double.NaN, double maxGraphX = Double.NaN, double minGraphY = Double.NaN, double maxGraphY = Double.NaN);
        void RemoveMarkers();
        void DeleteMarker();

        /// <summary>
        /// The delegate takes two double arrays and returns an array of strings.
        /// </summary>
        void InitializeGetMarkerMessagesFunc(Func<double[], double[], string[]> getMarkerMessages);


        /// <summary>
        /// Each event here comes with a public On method, so code outside the implementation can
        /// raise it too.
        /// </summary>
        event EventHandler StopAutoScalingRequestedByGraph;
        void OnStopAutoScalingRequestedByGraph(object sender, EventArgs e);

        event EventHandler GraphMousedown;
        void OnGraphMousedown(object sender, EventArgs e);
        
        event EventHandler MarkersDrag;
        /// <summary>
        /// Unlike the other raisers, this one takes no sender or arguments.
        /// </summary>
        void OnMarkersDragging();

        void SetAxes(double x1Max, string x1Unit, double x2Max, string x2Unit, string yUnit);
        
        int GetNumberOfCurves();
        void RemoveCurveAt(int index);

        int NumberOfSeriesStartingWith(string curveName);

        /// <summary>
        /// Uses the Windows Forms MouseEventHandler, so handlers receive
        /// System.Windows.Forms.MouseEventArgs.
        /// </summary>
        event MouseEventHandler GraphMouseMove;
        void OnMouseMove(object sender, MouseEventArgs e);

        void GetMouseCoordinates(double eX, double eY, ref double xCoord, ref double yCoord, int xAxisId = 0);

        event EventHandler SeriesSelection;
        void OnSeriesSelection(object sender, EventArgs e);
        bool IsCurveSelected();
        void DeleteSelectedCurve();
        void AddSeriesSelectionEvent();
        string GetSelectedCurveName();

        void HideAndClearAll();
        double GetSurfaceHashCode();

        void SetBorderColorAndThickness(Color color, double Borderthickness);
        /// <summary>
        /// These parameters are System.Drawing colors, not the WPF media Color used by
        /// SetBorderColorAndThickness.
        /// </summary>
        void SetGraphColor(System.Drawing.Color graphBackgroundColor, System.Drawing.Color graphElementsColor);
        void GetInitialGraphScale(ref double xMin, ref double xMax, ref double yMin, ref double yMax);

        void ClearPoints(string curveName);
        void ClearCurveStartingWith(string curveName);
        void GetGraphShift(double AspectRation, ref double xShift, ref double yShift);

        int NumberOfSeriesPoints(string curveName);


        /// <summary>
        /// Overloaded: one form takes an integer grid plus a smoothing window, the other takes
        /// separate X and Y point lists of the IxvaVia PointList type.
        /// </summary>
        void SetDensityOfPoints(int[,] SetDensityOfPoints, int smoothingWindow);
        void SetDensityOfPoints(PointList DensityGraphPointsOfX, PointList DensityGraphPointsOfY);

        void RefreshGraphWithoutAxisChange();

        void ApplyAutoScale();

        void SetCurveColor(string name, System.Windows.Media.Color color);
        void ResetMarkersColor(string selectedMarker = null);

        void SetAxesSteps();
        void SetXAxesScale(double xMin, double xMax);
        void SetYAxesScale(double yMin, double yMax);

        void SetScaleToDefault();

        void GetYValueScale(ref double minY, ref double maxY);

        void ChangeOverviewVisibility(bool isVisible);

        void SetXAxesScaleLimits(double xMin, double xMax);

        /// <summary>
        /// The export format is SciChart's ExportType, fully qualified because its namespace is not
        /// imported.
        /// </summary>
        void ExportToFile(string filename, SciChart.Core.ExportType ExportType);

        void EnableTooltipModifier();
    }


    public enum InitialGraphType { SmoothedColorDensitySeries, LineSeries, ScatterSeries, Histogram };
}
