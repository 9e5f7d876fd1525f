/*
 * Exception type for the locator namespace with the four usual constructors; the protected one
 * rebuilds the exception from serialized data.
 */
using System;
using System.Runtime.Serialization;

namespace altatec.MVVM.Communication.Locator.Exceptions
{
    public class AlreadyRegisteredException : Exception
    {
        public AlreadyRegisteredException()
        {
        }

        public AlreadyRegisteredException(string message)
            : base(message)
        {
        }

        public AlreadyRegisteredException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        protected AlreadyRegisteredException(SerializationInfo serializationInfo, StreamingContext context)
            : base(serializationInfo, context)
        {
        }
    }
}
