using System.Reflection;
using System.Runtime.CompilerServices;

[assembly: AssemblyTitle("Sydevex.LiveLockerClient")]
[assembly: AssemblyDescription("Licence client")]
[assembly: AssemblyVersion("1.0.0.0")]
[assembly: InternalsVisibleTo("SydevexLiveLockerClient.Tests")]
