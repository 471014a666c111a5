/*
 * A mutable pair of X and Y coordinates for one plotted point.
 */
namespace IxvaVia
{
    public class GraphPoint
    {
        public double X;
        public double Y;
    }
}
