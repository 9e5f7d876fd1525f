/*
 * Defines an attribute that accepts one string and keeps nothing.
 */
using System;
using System.Runtime.CompilerServices;

namespace Embedded
{
    internal class AssemblyInfoAttribute : Attribute
    {
        /// <summary>
        /// The argument is discarded, so every instance is identical.
        /// </summary>
        public AssemblyInfoAttribute( string str )
        {
        }
    }
}
