// Stand-in types of WPF's PresentationCore for the tests of 024_InfoCenterNET under Mono: the busy cursor that
// 049's UIServices.SetBusyState sets while the folder tree loads (nothing is drawn; the cursor is only kept).
namespace System.Windows.Input
{
    public sealed class Cursor
    {
        internal Cursor(string name) { Name = name; }
        internal string Name { get; private set; }
        public override string ToString() { return Name; }
    }

    public static class Cursors
    {
        public static Cursor Wait { get; } = new Cursor("Wait");
    }

    public static class Mouse
    {
        public static Cursor OverrideCursor { get; set; }
    }
}
