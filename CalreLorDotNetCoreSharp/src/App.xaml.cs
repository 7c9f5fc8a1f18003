using System.Windows;

namespace CalreLorDotNetCoreSharp
{
    /// <summary>
    /// App.xaml 的互動邏輯
    /// </summary>
    public partial class App : Application
    {
        /// <summary>
        /// The first window comes from StartupUri in App.xaml, not from here.
        /// </summary>
        public App() : base()
        { }
    }
}
