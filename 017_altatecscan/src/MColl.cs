using System;
using System.Diagnostics.CodeAnalysis;
namespace altatec.scan
{
    /// <summary>
    /// Function Delegate kann eine Methode gespeichert werden deren Signatur  <returns>void</returns>
    /// </summary>
    public delegate void MyDelegate(int i);

    /// <summary>
    /// Operating mode of the scanner module.
    /// </summary>
    public enum ScannerModul_Modus
    {
        normal, eingeschraenkt
    }
}
