using System.Reflection;
using System.Resources;
using Infragistics.Shared;

[assembly: AssemblyVersion(AssemblyVersion.Version)]
[assembly: AssemblyFileVersion(AssemblyVersion.Version)]
[assembly: AssemblyCompany(AssemblyVersion.CompanyName)]
[assembly: AssemblyConfiguration(AssemblyVersion.Configuration)]
[assembly: SatelliteContractVersion(AssemblyVersion.SatelliteContractVersion)]
