/*
 * Compile-time constants that get inlined into whatever code reads them, so changing one means
 * rebuilding those readers too.
 */
namespace Infragistics.Shared
{
    sealed class AssemblyVersion
    {
        public const string MajorMinor = "13.1";
        public const string Build = "20131";
        public const string Revision = "1012";
        /// <summary>
        /// Equals MajorMinor, Build and Revision joined by dots.
        /// </summary>
        public const string Version = "13.1.20131.1012";
        public const string CompanyName = "Infragistics Inc.";
        public const string EndCopyrightYear = "2013";
        public const string SatelliteContractVersion = "13.1.0.0";
        public const string Configuration = "Release";

        AssemblyVersion()
        {
        }
    }
}
