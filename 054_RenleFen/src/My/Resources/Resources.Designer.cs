namespace RenleFen.My.Resources
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Globalization;
    using System.Resources;
    using System.Runtime.CompilerServices;

    [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), DebuggerNonUserCode, HideModuleName, StandardModule]
    internal sealed class Resources
    {
        private static ResourceManager resourceMan;
        private static CultureInfo resourceCulture;

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    ResourceManager manager = new ResourceManager("RenleFen.Resources", typeof(Resources).Assembly);
                    resourceMan = manager;
                }
                return resourceMan;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static CultureInfo Culture
        {
            get
            {
                return resourceCulture;
            }
            set
            {
                resourceCulture = value;
            }
        }

        internal static Icon _next
        {
            get
            {
                object obj2 = RuntimeHelpers.GetObjectValue(ResourceManager.GetObject("_next", resourceCulture));
                return (Icon) obj2;
            }
        }

        internal static Icon abort
        {
            get
            {
                object obj2 = RuntimeHelpers.GetObjectValue(ResourceManager.GetObject("abort", resourceCulture));
                return (Icon) obj2;
            }
        }

        internal static Bitmap accessories_dictionary
        {
            get
            {
                object obj2 = RuntimeHelpers.GetObjectValue(ResourceManager.GetObject("accessories_dictionary", resourceCulture));
                return (Bitmap) obj2;
            }
        }

        internal static Icon altatec_net_transparent
        {
            get
            {
                object obj2 = RuntimeHelpers.GetObjectValue(ResourceManager.GetObject("altatec_net_transparent", resourceCulture));
                return (Icon) obj2;
            }
        }

        internal static Bitmap filter
        {
            get
            {
                object obj2 = RuntimeHelpers.GetObjectValue(ResourceManager.GetObject("filter", resourceCulture));
                return (Bitmap) obj2;
            }
        }

        internal static Bitmap ok
        {
            get
            {
                object obj2 = RuntimeHelpers.GetObjectValue(ResourceManager.GetObject("ok", resourceCulture));
                return (Bitmap) obj2;
            }
        }

        internal static Bitmap pencil_small
        {
            get
            {
                object obj2 = RuntimeHelpers.GetObjectValue(ResourceManager.GetObject("pencil_small", resourceCulture));
                return (Bitmap) obj2;
            }
        }

        internal static Bitmap tick
        {
            get
            {
                object obj2 = RuntimeHelpers.GetObjectValue(ResourceManager.GetObject("tick", resourceCulture));
                return (Bitmap) obj2;
            }
        }
    }
}
