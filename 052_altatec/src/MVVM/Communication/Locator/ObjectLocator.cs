/*
 * Holds the process-wide ILocator. It starts as a ViewModelLocator, and Register replaces it so
 * Current returns whichever locator was set last.
 */
using System;

namespace altatec.MVVM.Communication.Locator
{
    public static class ObjectLocator
    {
        private static ILocator locator = new altatec.MVVM.Communication.Locator.ViewModelLocator();

        public static ILocator Current { get { return locator; } }

        public static void Register(ILocator locatorToRegister)
        {
            // Rejecting null keeps Current from ever returning null.
            if (locatorToRegister == null) throw new ArgumentNullException("locatorToRegister");
            locator = locatorToRegister;
        }
    }
}
