// Stand-in for Word's ribbon as it shows an add-in's custom UI: reads the add-in's ribbon XML (GetCustomUI), calls
// its onLoad callback with the ribbon, and calls the callbacks a control names (getLabel/label, getImage, onAction)
// on the add-in's ribbon object, as Word does when it draws the ribbon or the user clicks a control.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Word
{
    public class AddInRibbon : IRibbonUI
    {
        private readonly object _callbacks;

        internal AddInRibbon(Tools.AddInBase addIn, IRibbonExtensibility ribbon)
        {
            AddIn = addIn;
            _callbacks = ribbon;
            if (ribbon == null) return;
            Xml = ribbon.GetCustomUI("Microsoft.Word.Document");
            if (string.IsNullOrEmpty(Xml)) throw new InvalidOperationException("Das Add-In liefert kein Ribbon-XML.");
            Root = XDocument.Parse(Xml).Root;
            string onLoad = (string)Root.Attribute("onLoad");
            if (onLoad != null) Call(onLoad, this);
        }

        public Tools.AddInBase AddIn { get; }
        public string Xml { get; }
        public XElement Root { get; }
        public int InvalidateCount { get; private set; }

        public IEnumerable<string> ControlIds => Root == null ? Enumerable.Empty<string>()
            : Root.Descendants().Select(e => (string)e.Attribute("id")).Where(i => i != null);

        /// <summary>The label Word shows: getLabel's answer, else the label attribute.</summary>
        public string GetLabel(string id)
        {
            var e = Control(id);
            string cb = (string)e.Attribute("getLabel");
            return cb != null ? (string)Call(cb, new RibbonControl(e)) : (string)e.Attribute("label");
        }

        public object GetImage(string id)
        {
            var e = Control(id);
            string cb = (string)e.Attribute("getImage");
            return cb != null ? Call(cb, new RibbonControl(e)) : null;
        }

        /// <summary>The user clicks the control: its onAction callback runs.</summary>
        public void Click(string id)
        {
            var e = Control(id);
            string cb = (string)e.Attribute("onAction") ?? throw new InvalidOperationException("Das Steuerelement " + id + " hat kein onAction.");
            Call(cb, new RibbonControl(e));
        }

        public void Invalidate() { InvalidateCount++; }
        public void InvalidateControl(string ControlID) { InvalidateCount++; }

        private XElement Control(string id) =>
            Root?.Descendants().FirstOrDefault(e => (string)e.Attribute("id") == id) ?? throw new ArgumentException("Kein Steuerelement " + id + " im Ribbon.");

        private object Call(string name, object arg)
        {
            var m = _callbacks.GetType().GetMethod(name, BindingFlags.Public | BindingFlags.Instance)
                    ?? throw new MissingMethodException(_callbacks.GetType().Name, name);
            try { return m.Invoke(_callbacks, new[] { arg }); }
            catch (TargetInvocationException ex) { throw ex.InnerException; }
        }

        private sealed class RibbonControl : IRibbonControl
        {
            internal RibbonControl(XElement e) { Id = (string)e.Attribute("id"); Tag = (string)e.Attribute("tag") ?? ""; }
            public string Id { get; }
            public object Context => null;
            public string Tag { get; }
        }
    }
}
