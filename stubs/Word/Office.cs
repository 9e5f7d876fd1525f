// Stand-in for the Office core types of the Fluent ribbon (namespace Microsoft.Office.Core of Office's "office"
// interop assembly): the interfaces an add-in's ribbon class implements and receives.
namespace Microsoft.Office.Core
{
    /// <summary>Implemented by the add-in: hands the ribbon XML to the host.</summary>
    public interface IRibbonExtensibility
    {
        string GetCustomUI(string RibbonID);
    }

    /// <summary>The control a ribbon callback is called for.</summary>
    public interface IRibbonControl
    {
        string Id { get; }
        object Context { get; }
        string Tag { get; }
    }

    /// <summary>Handed to the add-in's onLoad callback.</summary>
    public interface IRibbonUI
    {
        void Invalidate();
        void InvalidateControl(string ControlID);
    }
}
