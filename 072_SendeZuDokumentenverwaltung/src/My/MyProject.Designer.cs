using System.Diagnostics;
using System.ComponentModel;
using System;
using Microsoft.VisualBasic.CompilerServices;
using System.CodeDom.Compiler;
using Microsoft.VisualBasic;
using System.Windows;
using System.Security;
using System.Resources;
using System.Windows.Threading;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace SendeZuDokumentenverwaltung.My
{
	[GeneratedCode("MyTemplate", "11.0.0.0")]
	[StandardModule()]
	[HideModuleName()]
	internal sealed class MyProject
	{
		[EditorBrowsable(EditorBrowsableState.Never)]
		[ComVisible(false)]
		internal sealed class ThreadSafeObjectProvider<T> where T : new()
		{
			
			internal T GetInstance
			{
				[DebuggerHidden()]
				get
				{
					if ((m_ThreadStaticValue == null))
					{
						m_ThreadStaticValue = Activator.CreateInstance<T>();
					}
					return m_ThreadStaticValue;
				}
			}
			[ThreadStatic()]
			private static T m_ThreadStaticValue;

			[DebuggerHidden()]
			[EditorBrowsable(EditorBrowsableState.Never)]
			public ThreadSafeObjectProvider()
			{
			}
		}
	}
}
