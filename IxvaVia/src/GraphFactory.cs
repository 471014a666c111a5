/*
 * Builds a SciChartGraph from title, unit, scaling, colour-grading, periodic and theme settings
 * and hands it back as an IGraph.
 */
namespace IxvaVia {
    public static class GraphFactory {

        /// <summary>
        /// Every call returns a new instance; the aspect ratio defaults to NaN and the expander is
        /// shown unless turned off.
        /// </summary>
        public static IGraph GetNewGraph(string name, string xUnit, string yUnit, string x2Unit, double x2Factor,
                                            bool isColorGraded, bool isPeriodic, bool lightTheme,
                                            double desiredAspectRatio = double.NaN, bool showExpander = true) {

            IGraph result;

                result = new SciChartGraph {
                GraphTitle = name,
                XUnit = xUnit,
                YUnit = yUnit,
                X2Unit = x2Unit,
                X2Factor = x2Factor,
                IsColorGraded = isColorGraded,
                IsPeriodic = isPeriodic,
                LightTheme = lightTheme,
                DesiredAspectRatio = desiredAspectRatio,
                ShowExpander = showExpander
                };

            return result;
        }

    }
}
