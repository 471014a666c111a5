using System.Windows;

namespace TimeDomainAnalyser
{
    public partial class App : Application
    {
    }
}
