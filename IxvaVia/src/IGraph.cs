/*
 * Declares the enums and the single interface through which the rest of the program drives a chart
 * surface: drawing named curves, adding and toggling annotations, placing and querying markers,
 * setting axes and scales, and exporting images. Curves, annotations and markers are addressed by
 * string name. Many query members return their results through ref parameters rather than return
 * values, so callers must pass definitely assigned variables. Most events are declared next to a
 * public On method with a matching shape.
 */
using System;
using System.Collections.Generic;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace IxvaVia
{
    /// <summary>
    /// Explicit numeric values let these members be stored or compared as integers; Draw takes one
    /// as its initialGraphType argument.
    /// </summary>
    public enum InitialGraphType
    {
        SmoothedColorDensitySeries = 0,
        LineSeries = 1,
        ScatterSeries = 2,
        Histogram = 3
    }
    /// <summary>
    /// Passed to AddAnnotation; its LineSeries and ScatterSeries members are unrelated to the
    /// same-named InitialGraphType members, since the two enums are separate types.
    /// </summary>
    public enum AnnotationType
    {
        LineAnnotation = 0,
        LineAndBoxAnnotation = 1,
        LineSeries = 2,
        DashedLineSeries = 3,
        ScatterSeries = 4
    }

    public interface IGraph
    {

        /// <summary>
        /// c is nullable with a null default, so callers may omit a colour entirely.
        /// </summary>
        void Draw(string curveName, double[] x, double[] y, InitialGraphType initialGraphType, Color? c = null);
        void AddAnnotation(string name, AnnotationType annotationType, Color color, bool fillArea, double[] x, double[] y);
        /// <summary>
        /// Each SortedDictionary keeps its keys ascending, so a curve's points are enumerated in
        /// key order regardless of insertion order.
        /// </summary>
        void AddColoringAnnotation(List<string> curvesName, List<SortedDictionary<double, double>> curvesValue, List<Color> colors);
        void ShowAnnotation(string name, bool bringToFront = false, bool sendToBack = false);
        void ShowAnnotationStarting(string name, bool bringToFront = false, bool sendToBack = false);
        void HideAnnotation(string name);
        void HideAnnotationStarting(string name);

        /// <summary>
        /// All four bounds are ref parameters, so the caller's variables are overwritten in place;
        /// xAxisId defaults to 0 here and in the other axis-aware members.
        /// </summary>
        void GetGraphMinMaxScale(ref double minX, ref double maxX, ref double minY, ref double maxY, int xAxisId = 0);
        void Clear(string name);
        void Refresh();

        /// <summary>
        /// grid is passed by ref, so an implementation may replace the caller's array with a new
        /// one rather than only filling it.
        /// </summary>
        void getHistogramGrid(ref double[,] grid);
        /// <summary>
        /// The parameter spelled markery2 keeps that lowercase form, which matters to callers that
        /// pass it as a named argument.
        /// </summary>
        void UpdateXHistogram(double minX, double maxX, double minY, double maxY, double markerX1, double markerX2, double markerY1, double markery2, double[,] grid, int xAxisId = 0);
        void UpdateYHistogram(double minX, double maxX, double minY, double maxY, double markerX1, double markerX2, double markerY1, double markery2, double[,] grid, int xAxisId = 0);
        /// <summary>
        /// Unlike the void queries, this one returns a bool alongside its four ref outputs.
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
        /// Every bound defaults to Double.NaN; because NaN never equals itself, an implementation
        /// has to test these with double.IsNaN, not ==.
        /// </summary>
        void AddMarkers(int xAxisId = 0, double minGraphX = Double.NaN, double maxGraphX = Double.NaN, double minGraphY = Double.NaN, double maxGraphY = Double.NaN);
        void RemoveMarkers();
        void DeleteMarker();
        /// <summary>
        /// Func's last type argument is its result, so the delegate maps a string, two double
        /// arrays and a string array to a string array.
        /// </summary>
        void InitializeGetMarkerMessagesFunc(Func<string, double[], double[], string[], string[]> getMarkerMessages);

        event EventHandler StopAutoScalingRequestedByGraph;
        /// <summary>
        /// C# lets only the declaring type invoke an event directly; this public method has a
        /// handler-compatible signature and can be subscribed or called from outside.
        /// </summary>
        void OnStopAutoScalingRequestedByGraph(object sender, EventArgs e);

        event EventHandler GraphMousedown;
        void OnGraphMousedown(object sender, EventArgs e);
        event EventHandler MarkersDrag;
        void OnMarkersDragging();

        void SetAxes(double x1Max, string x1Unit, double x2Max, string x2Unit, string yUnit);

        int GetNumberOfCurves();
        void RemoveCurveAt(int index);
        int NumberOfSeriesStartingWith(string curveName);

        /// <summary>
        /// Uses the WPF System.Windows.Input MouseEventHandler, so handlers receive WPF
        /// MouseEventArgs.
        /// </summary>
        event MouseEventHandler GraphMouseMove;
        void OnMouseMove(object sender, MouseEventArgs e);
        void GetMouseCoordinates(double eX, double eY, ref double xCoord, ref double yCoord, MouseEventArgs e, int xAxisId = 0);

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
        /// Takes System.Drawing colours, while the other colour parameters in this interface are
        /// System.Windows.Media colours.
        /// </summary>
        void SetGraphColor(System.Drawing.Color graphBackgroundColor, System.Drawing.Color graphElementsColor);

        void GetInitialGraphScale(ref double xMin, ref double xMax, ref double yMin, ref double yMax);
        void ClearPoints(string curveName);
        void ClearCurveStartingWith(string curveName);

        void GetGraphShift(double AspectRation, ref double xShift, ref double yShift);
        int NumberOfSeriesPoints(string curveName);
        void SetDensityOfPoints(int[,] SetDensityOfPoints, int smoothingWindow);
        void SetDensityOfPoints(PointList DensityGraphPointsOfX, PointList DensityGraphPointsOfY);
        void RefreshGraphWithoutAxisChange();
        void ApplyAutoScale();
        void SetCurveColor(string name, Color color);
        void ResetMarkersColor(string selectedMarker = null);
        void SetAxesSteps();
        void SetXAxesScale(double xMin, double xMax);
        void SetYAxesScale(double yMin, double yMax);
        void SetScaleToDefault();
        void GetYValueScale(ref double minY, ref double maxY);
        void ChangeOverviewVisibility(bool isVisible);
        void EnableLegendModifier(bool right = true, bool display = true, bool inside = true);
        bool GetCurveVisibility(string curveName);
        int GetNumberOfAddedMarkers(ref double mx1, ref double mx2);
        int GetNumberOfSelectedMarkers();
        void DeleteAllMarkers();
        void AddMarkerPointFormat(string curveName, double[] markersPoint);
        /// <summary>
        /// All three ref arrays may be reassigned by the implementation, so their lengths on return
        /// need not match what the caller passed.
        /// </summary>
        void GetCurveCoordinates(ref string[] curveName, System.Windows.Input.MouseEventArgs e, ref double[] xCoord, ref double[] yCoord);
        void EnableRolloverPointMarker();
        void ChangeX2Factor(double factor);
        void ClearAllCurves();
        void DisplayMarkerMessages();

        /// <summary>
        /// ExportType comes from SciChart.Core, tying this interface to that charting library.
        /// </summary>
        void ExportToFile(string filename, SciChart.Core.ExportType ExportType);
        void ShowSliceModifierTooltip();

        void AddVerticalMarker(double xValue);
        List<double> GetMarkerPositions();
        List<string> GetCurveStartingWith(string prefix);
        BitmapSource ExportToBitmap(double height, double width);
        void AddHorizontalMarker(string name, double graphY);
        void RemoveMarker(string name);
        /// <summary>
        /// intersections is passed by ref, letting the implementation replace the dictionary as
        /// well as add entries to it.
        /// </summary>
        void GetMarkerIntersections(string name, ref Dictionary<string, double> intersections);
    }
}
