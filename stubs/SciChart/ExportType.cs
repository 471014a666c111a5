// Stand-in for SciChart.Core.ExportType of the SciChart chart library, which no registry here serves.
// Only the type is named by the graph contracts (IGraph.ExportToFile); the members are the file formats.
namespace SciChart.Core
{
    public enum ExportType
    {
        Png,
        Jpeg,
        Bmp,
        Xps
    }
}
