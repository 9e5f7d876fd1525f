using System;
using System.Collections.Generic;
using System.Linq;
using altatec.MVVM.Communication.Locator.Exceptions;

namespace altatec.MVVM.Communication.Locator
{
    /// <summary>
    /// The default ILocator of ObjectLocator: view models by name. A name that was not registered is looked up
    /// among the loaded classes marked [Locator(name)]; the first such class is created once and kept.
    /// </summary>
    public class ViewModelLocator : ILocator
    {
        private readonly Dictionary<string, object> instances = new Dictionary<string, object>();

        public void Register(string name, object o)
        {
            if (instances.ContainsKey(name))
                throw new AlreadyRegisteredException(name);
            instances.Add(name, o);
        }

        public void Reset()
        {
            instances.Clear();
        }

        public object GetInstance(string name)
        {
            object o;
            if (instances.TryGetValue(name, out o))
                return o;

            Type type = AppDomain.CurrentDomain.GetAssemblies()
                .SelectMany(a => { try { return a.GetTypes(); } catch (System.Reflection.ReflectionTypeLoadException ex) { return ex.Types.Where(t => t != null).ToArray(); } })
                .FirstOrDefault(t => t.GetCustomAttributes(typeof(LocatorAttribute), false).Cast<LocatorAttribute>().Any(a => a.Name == name));
            if (type == null)
                return null;

            o = Activator.CreateInstance(type);
            instances.Add(name, o);
            return o;
        }

        public object this[string name]
        {
            get { return GetInstance(name); }
        }
    }
}
