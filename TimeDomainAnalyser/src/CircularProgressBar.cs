using System.Windows.Controls;

namespace TimeDomainAnalyser
{
    /// <summary>
    /// Busy indicator shown while a panel connects or configures.
    /// </summary>
    public class CircularProgressBar : ProgressBar
    {
        public CircularProgressBar()
        {
            IsIndeterminate = true;
            Height = 6;
        }
    }
}
