/*
 * The linked commercials of a video player's commercial settings.
 */
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.DisplayControls
{
	public class VideoPlayerLinkedSourceCollection : ClientObjectCollection
	{
		public VideoPlayerLinkedSourceCollection()
			: base()
		{
		}
	}
}
