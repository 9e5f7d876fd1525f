namespace altatec.dms.My
{
    /// <summary>The running application (VB's My.Application of a WPF program).</summary>
    internal static class MyWpfExtension
    {
        internal static altatec.dms.Application Application
        {
            get { return (altatec.dms.Application)System.Windows.Application.Current; }
        }
    }
}
