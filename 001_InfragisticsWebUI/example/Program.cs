// Builds a video player with a client event and an embedded commercial and prints its HTML.
using System;
using System.IO;
using System.Web.UI;
using Infragistics.Web.UI.DisplayControls;

class Program
{
	static void Main()
	{
		WebVideoPlayer player = new WebVideoPlayer { ID = "player1" };
		player.ClientEvents.Ended = "onEnd";
		player.Commercials.EmbeddedCommercials.Add(new VideoPlayerEmbeddedCommercial { StartTime = 5, EndTime = 15, Title = "Ad" });

		StringWriter html = new StringWriter();
		player.RenderControl(new HtmlTextWriter(html));
		Console.WriteLine(html);
	}
}
