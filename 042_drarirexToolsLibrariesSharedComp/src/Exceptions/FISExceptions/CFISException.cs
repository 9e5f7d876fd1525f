/*
 * Abstract base for field exceptions tied to one of six banking-data components, adding a
 * component tag to the message and severity kept by CFieldException.
 */
using System;

namespace drarirex.Tools.Libraries.SharedComponents.Exceptions.FISExceptions
{
    public abstract class CFISException
                               :CFieldException
    {
        public enum EnumComponent 
        { 
            BankCode,
            BIC,
            AccountNo,
            IBAN,
            FollowUpBankCode,
            CheckSum
        };

        /// <summary>
        /// Neither constructor assigns this, so it stays BankCode, the first enum value, until a
        /// subclass sets it through the protected setter.
        /// </summary>
        public EnumComponent m_eComponent { get; protected set; }

        public CFISException(String sMessage,
                             CFieldException.EnumSeverityLevel eSeverityLevel )
            :base(sMessage,eSeverityLevel)
        {
        }


        public CFISException(String sMessage,    
                             CFieldException.EnumSeverityLevel eSeverityLevel,
                             Exception iInnerException)
            :base(sMessage,eSeverityLevel,iInnerException)
        {
        }
    }
}
