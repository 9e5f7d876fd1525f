using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;

// Allgemeine Informationen über eine Assembly werden über die folgenden
// Attribute gesteuert. Ändern Sie diese Attributwerte, um die mit einer Assembly
// verknüpften Informationen zu ändern.
[assembly: AssemblyTitle("altatec.dms")]
[assembly: AssemblyDescription("Northwind Solutions")]
[assembly: AssemblyCompany("Northwind Solutions")]
[assembly: AssemblyProduct("altatec.dms")]
[assembly: AssemblyCopyright("Copyright © Northwind Solutions")]
[assembly: AssemblyTrademark("")]
[assembly: AssemblyCulture("")]

// Durch Festlegen von ComVisible auf "false" werden die Typen in dieser Assembly
// für COM-Komponenten unsichtbar.  Wenn Sie auf einen Typ in dieser Assembly von
// COM aus zugreifen müssen, legen Sie das ComVisible-Attribut für diesen Typ auf "true" fest.
[assembly: ComVisible(false)]

// Die folgende GUID bestimmt die ID der Typbibliothek, wenn dieses Projekt für COM verfügbar gemacht wird
[assembly: Guid("bbb4851f-d119-4fac-802b-bd5695c4f6eb")]

// Versionsinformationen bestehen aus den folgenden vier Werten:
//
//      Haupt-/Nebenversion
//      Builds
//      Korrekturversion
//

[assembly: AssemblyVersion("2019.10.1.0")]
[assembly: AssemblyFileVersion("2019.10.1.0")]
