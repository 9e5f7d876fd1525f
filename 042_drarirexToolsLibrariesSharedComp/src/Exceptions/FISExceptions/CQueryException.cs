/*
 * Signals a failed query of one component, always at Error severity with the same fixed message;
 * the caller chooses the component.
 */
using System;

namespace drarirex.Tools.Libraries.SharedComponents.Exceptions.FISExceptions
{
    public class CQueryException
                               :CFISException
    {
        public CQueryException(  CFISException.EnumComponent   eComponent
                               , Exception                      iException
                              )
            :base("Failure during Component Query",EnumSeverityLevel.Error,iException)
        {
            m_eComponent = eComponent;
        }


        /// <summary>
        /// Same as the other constructor but without an inner exception.
        /// </summary>
        public CQueryException(  CFISException.EnumComponent  eComponent)
            : base("Failure during Component Query", EnumSeverityLevel.Error)
        {
            m_eComponent = eComponent;
        }
    }
}
