/*
 * Attribute holding one name string, given to the constructor and writable afterwards.
 */
using System;

namespace altatec.MVVM.Communication.Locator
{
    public class LocatorAttribute : Attribute
    {
        public string Name { get; set; }

        public LocatorAttribute(string name)
        {
            this.Name = name;
        }
    }
}
