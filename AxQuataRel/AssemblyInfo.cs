using System.Reflection;

[assembly: System.Runtime.InteropServices.ComVisible(false)]
[assembly: AssemblyTitle("AxInterop.QuataRel")]
[assembly: AssemblyDescription("AxInterop.QuataRel")]
[assembly: AssemblyCompany("")]
[assembly: AssemblyProduct("a436d023-e880-4ca5-beb3-48935e14c09a")]
[assembly: AssemblyVersion("1.0.0.0")]
[assembly: AssemblyFileVersion("1.0.0.0")]
