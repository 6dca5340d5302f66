/*
 * Reads the assembly's localized strings from the resource named by AssemblyRef.BaseResourceName.
 */
using System.Globalization;
using System.Resources;

namespace Infragistics.Web.UI
{
	internal static class SR
	{
		private static readonly ResourceManager _resources = new ResourceManager(AssemblyRef.BaseResourceName, typeof(SR).Assembly);

		public static string GetString(string name)
		{
			return _resources.GetString(name, CultureInfo.CurrentUICulture);
		}
	}
}
