using System;


using System.Reflection;
using System.Runtime.InteropServices;


[assembly: System.CLSCompliant(true)]
[assembly: ComVisible(false)]

[assembly: Guid("6CE0F08F-BA60-4B3F-8FF4-ECB2A5DAD386")]

#if (DEBUG)
[assembly: AssemblyConfiguration("Debug")]
#else
[assembly: AssemblyConfiguration("Release")]
#endif


[assembly: AssemblyCompany("Alnodor")]
[assembly: AssemblyProduct("Twitter DLL")]
[assembly: AssemblyCopyright("Alnodor Limited 2014")]
[assembly: AssemblyTrademark("Alnodor")]
[assembly: AssemblyCulture("")]


[assembly: AssemblyVersion("1.0.2.*")]
