// Stands in for Telerik UI for WPF (PersistenceManager, persistence providers, isolated storage), which is not served here.
// An object's state is written as XML: the values a registered ICustomPropertyProvider gives, or else the object's
// own simple read/write properties, each through the DataContractSerializer.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.IsolatedStorage;
using System.Linq;
using System.Runtime.Serialization;
using System.Windows;
using System.Xml;
using System.Xml.Linq;
using Telerik.Windows.Persistence.Services;

namespace Telerik.Windows.Persistence.Services
{
    public class CustomPropertyInfo
    {
        public CustomPropertyInfo(string name, Type propertyType) { Name = name; PropertyType = propertyType; }
        public string Name { get; }
        public Type PropertyType { get; }
        public bool AllowCrossVersion { get; set; }
        public bool TreatAsUIElement { get; set; }
    }

    /// <summary>Gives and restores the persisted values of one type of object.</summary>
    public interface ICustomPropertyProvider
    {
        CustomPropertyInfo[] GetCustomProperties();
        void InitializeObject(object context);
        object InitializeValue(CustomPropertyInfo customPropertyInfo, object context);
        object ProvideValue(CustomPropertyInfo customPropertyInfo, object context);
        void RestoreValue(CustomPropertyInfo customPropertyInfo, object context, object value);
    }

    public static class ServiceProvider
    {
        private static readonly Dictionary<Type, object> providers = new Dictionary<Type, object>();

        public static void RegisterPersistenceProvider<T>(Type type, T provider) => providers[type] = provider;

        public static T GetPersistenceProvider<T>(Type type) where T : class
        {
            for (var t = type; t != null; t = t.BaseType)
                if (providers.TryGetValue(t, out var provider) && provider is T found) return found;
            return null;
        }
    }
}

namespace Telerik.Windows.Persistence
{
    public class PersistenceManager
    {
        public static readonly DependencyProperty StorageIdProperty = DependencyProperty.RegisterAttached(
            "StorageId", typeof(string), typeof(PersistenceManager), new PropertyMetadata(null, OnStorageIdChanged));

        internal static readonly Dictionary<string, WeakReference> Stored = new Dictionary<string, WeakReference>();

        public static string GetStorageId(DependencyObject element) => (string)element.GetValue(StorageIdProperty);
        public static void SetStorageId(DependencyObject element, string value) => element.SetValue(StorageIdProperty, value);

        private static void OnStorageIdChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (e.OldValue is string oldId) Stored.Remove(oldId);
            if (e.NewValue is string newId) Stored[newId] = new WeakReference(d);
        }

        /// <summary>Writes the object's state to a new stream (positioned at its start).</summary>
        public Stream Save(object obj)
        {
            var root = new XElement("Persistence", new XAttribute("Type", obj.GetType().FullName));
            var provider = ServiceProvider.GetPersistenceProvider<ICustomPropertyProvider>(obj.GetType());
            if (provider != null)
            {
                foreach (var info in provider.GetCustomProperties())
                    root.Add(Write(info.Name, provider.ProvideValue(info, obj)));
            }
            else
            {
                foreach (var property in SimpleProperties(obj.GetType()))
                    root.Add(Write(property.Name, property.GetValue(obj, null)));
            }
            var stream = new MemoryStream();
            root.Save(stream);
            stream.Position = 0;
            return stream;
        }

        /// <summary>Restores the object's state from the stream; returns the errors of values that could not be restored.</summary>
        public IEnumerable<Exception> Load(object obj, Stream stream)
        {
            var errors = new List<Exception>();
            var root = XElement.Load(stream);
            var provider = ServiceProvider.GetPersistenceProvider<ICustomPropertyProvider>(obj.GetType());
            if (provider != null)
            {
                provider.InitializeObject(obj);
                var infos = provider.GetCustomProperties();
                foreach (var element in root.Elements("Property"))
                {
                    var info = infos.FirstOrDefault(i => i.Name == (string)element.Attribute("Name"));
                    if (info == null) continue;
                    try { provider.RestoreValue(info, obj, Read(element, info.PropertyType)); }
                    catch (Exception ex) { errors.Add(ex); }
                }
            }
            else
            {
                var properties = SimpleProperties(obj.GetType()).ToDictionary(p => p.Name);
                foreach (var element in root.Elements("Property"))
                {
                    if (!properties.TryGetValue((string)element.Attribute("Name"), out var property)) continue;
                    try { property.SetValue(obj, Read(element, property.PropertyType), null); }
                    catch (Exception ex) { errors.Add(ex); }
                }
            }
            return errors;
        }

        private static IEnumerable<System.Reflection.PropertyInfo> SimpleProperties(Type type) =>
            type.GetProperties().Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0
                && (p.PropertyType.IsPrimitive || p.PropertyType.IsEnum || p.PropertyType == typeof(string) || p.PropertyType == typeof(double)
                    || p.PropertyType == typeof(DateTime) || p.PropertyType == typeof(Thickness)));

        private static XElement Write(string name, object value)
        {
            var element = new XElement("Property", new XAttribute("Name", name));
            if (value == null) return element;
            var type = value.GetType();
            element.Add(new XAttribute("Type", type.AssemblyQualifiedName));
            var document = new XDocument();
            using (var writer = document.CreateWriter())
                new DataContractSerializer(type).WriteObject(writer, value);
            element.Add(document.Root);
            return element;
        }

        private static object Read(XElement element, Type declared)
        {
            var payload = element.Elements().FirstOrDefault();
            if (payload == null) return null;
            var type = Type.GetType((string)element.Attribute("Type"), false) ?? declared;
            using (var reader = payload.CreateReader())
                return new DataContractSerializer(type).ReadObject(reader);
        }
    }
}

namespace Telerik.Windows.Persistence.Storage
{
    /// <summary>Saves and loads the elements that carry a PersistenceManager.StorageId in the user's isolated storage.</summary>
    public class IsolatedStorageProvider
    {
        private static IsolatedStorageFile Store() => IsolatedStorageFile.GetUserStoreForAssembly();

        private static string FileName(string id) => "persistence_" + id + ".xml";

        public void SaveToStorage(params string[] storageIds)
        {
            using (var store = Store())
                foreach (var pair in Selected(storageIds))
                    using (var file = store.CreateFile(FileName(pair.Key)))
                    using (var data = new PersistenceManager().Save(pair.Value))
                        data.CopyTo(file);
        }

        public void LoadFromStorage(params string[] storageIds)
        {
            using (var store = Store())
                foreach (var pair in Selected(storageIds))
                {
                    if (!store.FileExists(FileName(pair.Key))) continue;
                    using (var file = store.OpenFile(FileName(pair.Key), FileMode.Open))
                        new PersistenceManager().Load(pair.Value, file);
                }
        }

        public void DeleteIsolatedStorageFiles()
        {
            using (var store = Store())
                foreach (var name in store.GetFileNames("persistence_*.xml"))
                    store.DeleteFile(name);
        }

        private static IEnumerable<KeyValuePair<string, object>> Selected(string[] storageIds)
        {
            foreach (var pair in PersistenceManager.Stored.ToList())
            {
                if (storageIds != null && storageIds.Length > 0 && !storageIds.Contains(pair.Key)) continue;
                if (pair.Value.Target is object target) yield return new KeyValuePair<string, object>(pair.Key, target);
            }
        }
    }
}
