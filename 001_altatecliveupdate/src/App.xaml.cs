namespace altatec.liveupdate
{
    using System.Windows;

    public partial class App : Application
    {
    }
}
