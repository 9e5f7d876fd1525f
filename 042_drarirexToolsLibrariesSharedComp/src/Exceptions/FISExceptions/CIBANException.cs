/*
 * Reports an IBAN error with a fixed message text, always at Error severity and always tagged with
 * the IBAN component, while the caller supplies an id, version and section kept as read-only
 * properties.
 */
using System;

namespace drarirex.Tools.Libraries.SharedComponents.Exceptions.FISExceptions
{
    public class CIBANException
                   :CFISException
    {
        /// <summary>
        /// Chains to the four-argument constructor with a null inner exception, so both paths set
        /// the same fields.
        /// </summary>
        public CIBANException( uint unId, 
                               uint unVersion
                             , String sSection
              )
            :this(unId,unVersion,sSection,null)
        {
        }

        public CIBANException( uint unId, 
                               uint unVersion
                             , String sSection
                             , Exception iInnerException 
                             )
            :base("IBAN_ERR_MSG",EnumSeverityLevel.Error,iInnerException)
        {
            m_unId = unId;
            m_unVersion = unVersion;
            m_sSection = sSection;
            m_eComponent = EnumComponent.IBAN;
        }

        public uint m_unId { get; private set; }
        public uint m_unVersion { get; private set; }
        public String m_sSection { get; private set; }

    }
}
