/*
 * Declares a name-keyed registry of objects, with an indexer and GetInstance for lookup.
 */
using System;

namespace altatec.MVVM.Communication.Locator
{
    public interface ILocator
    {
        void Register(string name, object o);
        void Reset();
        Object GetInstance(string name);
        object this[string name] { get; }
    }
}
