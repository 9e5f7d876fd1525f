using System;
using System.Runtime.InteropServices;

namespace drarirex.Tools.Libraries.General.Support.FISpt
{
	// FISpt types for methods

	[Guid("FEE1690F-C36B-4659-B832-32E49365B4AD")]
	[ComVisible(true)]	
	public struct SCoFISptResult
	{
		// result object
		[MarshalAs(UnmanagedType.Struct)]
		public Object m_oObject;

		// array of possible exception messages
		public string[] m_asExceptionMsgs;

	}
}
