/*
 * Implemented by every client object whose settings are written into the options of a client
 * widget.
 */
namespace Infragistics.Web.UI.Framework
{
	public interface IJQueryOption
	{
		/// <summary>
		/// The object's part of the widget options, or an empty string when it has nothing to add.
		/// </summary>
		string ToOption();
	}
}
