/*
 * A list of GraphPoint with a shortcut that adds from raw coordinates.
 */
using System.Collections.Generic;

namespace IxvaVia{
    public class PointList : List<GraphPoint> {
        public void Add(double x, double y) {
            base.Add(new GraphPoint { X = x, Y = y });
        }
    }
}
