using System;

namespace drarirex.Tools.Libraries.SharedComponents.Exceptions
{
    /// <summary>
    /// Base class for Exceptions of all kind.  Supports a
    /// Severity Level.
    /// </summary>
    public abstract class CFieldException
                           : System.Exception
    {
        /// <summary>
        /// How a caller should treat the field that raised the exception; fixed once at
        /// construction.
        /// </summary>
        public enum EnumSeverityLevel
        {
            /// <summary>
            /// Treatment of field as an Error
            /// </summary>
            Error,
            /// <summary>
            /// Treatment of field as an Warning
            /// </summary>
            Warning
        };

        public EnumSeverityLevel m_eSeverityLevel { get; private set; }

        /// <summary>
        /// Message goes to System.Exception unchanged; only the severity is added on top.
        /// </summary>
        public CFieldException( String sMessage,
                                EnumSeverityLevel eSeverityLevel )
            : base(sMessage)
        {
            this.m_eSeverityLevel = eSeverityLevel;
        }


        /// <summary>
        /// Same as above but keeps the underlying cause as InnerException so the original stack
        /// trace survives.
        /// </summary>
        public CFieldException( String sMessage,
                                EnumSeverityLevel eSeverityLevel,
                                Exception iInnerException )
            :base(sMessage,iInnerException)
        {
            this.m_eSeverityLevel = eSeverityLevel;
        }

    }
}
