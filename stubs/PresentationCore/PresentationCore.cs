// Stand-in for WPF's PresentationCore assembly, for tests under Mono (which has no WPF).
// The altatec entities (EntitieBase, Module, LicenseEntity) hold a picture in a BitmapSource
// field; Mono must find that type to load the entities at all. Nothing draws here: a test that
// shows or decodes images needs Windows.
using System.Reflection;

[assembly: AssemblyVersion("4.0.0.0")]

namespace System.Windows.Media.Imaging
{
    public class BitmapSource
    {
    }
}
