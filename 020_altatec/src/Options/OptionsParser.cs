/*
 * Declares the option value kinds none, optional and required, plus a two-argument callback
 * delegate.
 */
using System.Runtime.InteropServices;

namespace altatec.Options
{
    public enum OptionValueType
    {
        None,
        Optional,
        Required
    }

    public delegate void OptionAction<TKey, TValue>(TKey key, TValue value);
}
