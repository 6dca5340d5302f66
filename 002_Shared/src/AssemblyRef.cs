/// <summary>
/// Name, product, description, configuration and resource-base strings kept as constants;
/// BaseResourceName is public, AssemblyPrefix private, and the rest internal to the assembly.
/// </summary>
class AssemblyRef
{
    internal const string AssemblyName = "Fensarix.WebUI.Documents.Core.v13.1";
    internal const string AssemblyProduct = "Fensarix.WebUI.Documents.Core";
    private const string AssemblyPrefix = "Fensarix.WebUI";
    internal const string AssemblyDescriptionBase = "Infragistics Core class library";
    internal const string Configuration = "Release";
    internal const string ProductTitleSuffix = "";
    public const string BaseResourceName = "Infragistics.Documents.Core.strings";
}
