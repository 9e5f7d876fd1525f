// The files import these namespaces, which hold nothing they use; they are declared here so the usings resolve.
namespace altatec.core { }
namespace altatec.GUI.Extension { }
namespace altatec.MVVM.ExtensionMethods { }
namespace altatec.Database.ExtensionMethods { }
