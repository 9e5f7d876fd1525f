/*
 * Extends the WPF application class with a property that builds a new AssemblyInfo over the
 * running assembly on every read.
 */
namespace RenleFen
{
    using Microsoft.VisualBasic.ApplicationServices;
    using Microsoft.VisualBasic.CompilerServices;
    using System.CodeDom.Compiler;
    using System.Diagnostics;
    using System.Reflection;
    using System.Windows;

    public partial class Application : System.Windows.Application
    {
        internal AssemblyInfo Info
        {
            [DebuggerHidden]
            get
            {
                return new AssemblyInfo(Assembly.GetExecutingAssembly());
            }
        }
    }
}
