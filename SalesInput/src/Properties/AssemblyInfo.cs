using System.Reflection;
using System.Runtime.CompilerServices;

[assembly: AssemblyTitle("PayMaster")]
[assembly: AssemblyProduct("PayMaster")]
[assembly: AssemblyVersion("1.0.0.0")]
[assembly: InternalsVisibleTo("PayMaster.Tests")]
