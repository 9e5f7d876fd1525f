// Stand-in for the VSTO runtime (Visual Studio Tools for Office) that loads an add-in into Word: AddInBase, the
// collections the designer code creates through the factory, and the startup attribute. The runtime's part of
// loading (create the add-in class, initialize, start, ask for its ribbon and automation object, shut down) is done
// by Word's stand-in in Application.LoadAddIn / Application.Quit. There is no document-level cached data here.
using System;
using System.Collections.Generic;
using Microsoft.Office.Core;

namespace Microsoft.VisualStudio.Tools.Applications.Runtime
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class StartupObjectAttribute : Attribute
    {
        public StartupObjectAttribute(int index) { Index = index; }
        public int Index { get; }
    }
}

namespace Microsoft.Office.Tools
{
    /// <summary>Cached data of a document (not kept by this stand-in: AddInBase.DataHost is null).</summary>
    public interface ICachedDataHost
    {
        bool IsCacheInitialized { get; }
        void FillCachedData(object hostItem);
        void StartCaching(object hostItem, string memberName);
        void StopCaching(object hostItem, string memberName);
        bool IsCached(object hostItem, string memberName);
        bool NeedsFill(object hostItem, string memberName);
    }

    /// <summary>Base of the collections the designer code creates; they are begun, ended and disposed.</summary>
    public abstract class AddInCollection : IDisposable
    {
        internal AddInCollection(string name) { Name = name; }
        public string Name { get; }
        public bool Initializing { get; private set; }
        public bool IsDisposed { get; private set; }
        public void BeginInit() { Initializing = true; }
        public void EndInit() { Initializing = false; }
        public void Dispose() { IsDisposed = true; }
    }

    public sealed class CustomTaskPaneCollection : AddInCollection
    {
        internal CustomTaskPaneCollection(string name) : base(name) { }
    }

    public sealed class SmartTagCollection : AddInCollection
    {
        internal SmartTagCollection(string name) : base(name) { }
    }

    /// <summary>Base class of a Word add-in (ThisAddIn).</summary>
    public abstract class AddInBase
    {
        private readonly Word.ApplicationFactory _factory;

        protected AddInBase(Word.ApplicationFactory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier)
        {
            _factory = factory;
            ServiceProvider = serviceProvider;
            PrimaryCookie = primaryCookie;
            Identifier = identifier;
        }

        public event EventHandler Startup;
        public event EventHandler Shutdown;

        public IServiceProvider ServiceProvider { get; }
        public string PrimaryCookie { get; }
        public string Identifier { get; }
        protected ICachedDataHost DataHost => null;

        protected virtual void Initialize() { }
        protected virtual void InitializeDataBindings() { }
        protected virtual void FinishInitialization() { }
        protected virtual IRibbonExtensibility CreateRibbonExtensibilityObject() { return null; }
        protected virtual object RequestComAddInAutomationService() { return null; }

        protected virtual void OnStartup() { Startup?.Invoke(this, EventArgs.Empty); }
        protected virtual void OnShutdown() { Shutdown?.Invoke(this, EventArgs.Empty); }

        protected void BeginInit() { }
        protected void EndInit() { }

        /// <summary>The host's object under the cookie ("Application" gives Word's Application).</summary>
        protected T GetHostItem<T>(Type type, string cookie)
        {
            if (cookie != "Application" || !type.IsInstanceOfType(_factory.Application))
                throw new ArgumentException("Unbekanntes Host-Objekt: " + cookie);
            return (T)(object)_factory.Application;
        }

        // The runtime's sequence, called by Word's stand-in.
        internal void RuntimeStart()
        {
            Initialize();
            InitializeDataBindings();
            FinishInitialization();
        }

        internal IRibbonExtensibility RuntimeRibbon() => CreateRibbonExtensibilityObject();
        internal object RuntimeAutomationObject() => RequestComAddInAutomationService();
        internal void RuntimeShutdown() => OnShutdown();
    }
}

namespace Microsoft.Office.Tools.Word
{
    /// <summary>Handed to the add-in's constructor by the runtime; creates the designer's collections.</summary>
    public class ApplicationFactory
    {
        public ApplicationFactory(Microsoft.Office.Interop.Word.Application application) { Application = application; }
        public Microsoft.Office.Interop.Word.Application Application { get; }

        public CustomTaskPaneCollection CreateCustomTaskPaneCollection(IServiceProvider serviceProvider, object hostItem, string primaryCookie, string identifier, object containerComponent)
            => new CustomTaskPaneCollection(identifier);

        public SmartTagCollection CreateSmartTagCollection(IServiceProvider serviceProvider, object hostItem, string primaryCookie, string identifier, object containerComponent)
            => new SmartTagCollection(identifier);
    }
}
