using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

// The VB "My" piece the program's C# code calls (My.Computer), as VB generates it.
namespace SendeEmailToOutlook.My
{
    [StandardModule]
    [HideModuleName]
    [System.CodeDom.Compiler.GeneratedCode("MyTemplate", "11.0.0.0")]
    internal static class MyProject
    {
        private static readonly ThreadSafeObjectProvider<Microsoft.VisualBasic.Devices.Computer> m_ComputerObjectProvider = new ThreadSafeObjectProvider<Microsoft.VisualBasic.Devices.Computer>();

        internal static Microsoft.VisualBasic.Devices.Computer Computer
        {
            [System.Diagnostics.DebuggerHidden]
            get { return m_ComputerObjectProvider.GetInstance; }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        [System.Runtime.InteropServices.ComVisible(false)]
        internal sealed class ThreadSafeObjectProvider<T> where T : new()
        {
            [ThreadStatic]
            private static T m_ThreadStaticValue;

            internal T GetInstance
            {
                [System.Diagnostics.DebuggerHidden]
                get
                {
                    if (m_ThreadStaticValue == null)
                    {
                        m_ThreadStaticValue = Activator.CreateInstance<T>();
                    }
                    return m_ThreadStaticValue;
                }
            }
        }
    }
}
