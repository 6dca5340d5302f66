/*
 * Tests of the video player and its client objects, written with xUnit. Each client object's
 * option text is read through IJQueryOption, and whole players are rendered to HTML to check the
 * widget script. View state is saved and loaded the way a page does it, and passes through
 * LosFormatter in between. The last test reads the assembly's version and company attributes.
 */
using System;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Web.UI;
using Infragistics.Web.UI.DisplayControls;
using Infragistics.Web.UI.Framework;
using Xunit;

public class VideoPlayerTests
{
	/// <summary>
	/// The cast is needed because ClientObjectBase keeps its own ToOption protected, and the
	/// collection implements the interface method explicitly.
	/// </summary>
	static string Option(object clientObject)
	{
		return ((IJQueryOption)clientObject).ToOption();
	}

	static string Render(WebVideoPlayer player)
	{
		StringWriter text = new StringWriter();
		player.RenderControl(new HtmlTextWriter(text));
		return text.ToString();
	}

	static VideoPlayerEmbeddedCommercial Commercial(int start, int end, string title)
	{
		return new VideoPlayerEmbeddedCommercial { StartTime = start, EndTime = end, Title = title };
	}

	[Fact]
	public void ClientEventsGiveTrimmedOptionsInListOrder()
	{
		// The events object is taken from a new player, so it is built the way the control builds
		// it.
		VideoPlayerClientEvents events = new WebVideoPlayer().ClientEvents;
		Assert.Equal("", Option(events));
		Assert.Equal("", events.ToString());

		events.Paused = "onPause";
		// Leading and trailing spaces are trimmed, and handlers are written in a fixed order, not
		// in the order they were set: "ended" comes before "paused" although Paused was set first.
		events.Ended = " onEnd ";
		Assert.Equal("ended:onEnd,paused:onPause", Option(events));
		// ToString gives an empty string while no handler is set, and "(Has Data)" once one is.
		Assert.Equal("(Has Data)", events.ToString());
	}

	[Fact]
	public void ClientEventNameWithIllegalCharacterIsRejected()
	{
		VideoPlayerClientEvents events = new WebVideoPlayer().ClientEvents;
		ArgumentException error = Assert.Throws<ArgumentException>(() => events.Ended = "on End");
		Assert.StartsWith("A client event handler name cannot contain", error.Message);
		// The rejected name leaves no value behind, so the option is still empty.
		Assert.Equal("", Option(events));
	}

	[Fact]
	public void CommercialsGiveNoOptionUntilChanged()
	{
		VideoPlayerCommercials commercials = new WebVideoPlayer().Commercials;
		// A fresh commercials object adds nothing to the widget options. Once one setting changes,
		// every setting is written, with defaults such as showBookmarks:true.
		Assert.Equal("", Option(commercials));

		commercials.AdMessageHideDelay = 5000;
		Assert.Equal("commercials:{linkedCommercials:[],embeddedCommercials:[],alwaysPlayCommercials:false,showBookmarks:true,"
			+ "adMessage:{animate:true,autoHide:true,hideDelay:5000}}", Option(commercials));

		commercials = new WebVideoPlayer().Commercials;
		commercials.EmbeddedCommercials.Add(Commercial(5, 15, "Ad"));
		Assert.Contains("embeddedCommercials:[{startTime:5,endTime:15,link:'',title:'Ad'}]", Option(commercials));
	}

	[Fact]
	public void EmbeddedCommercialEscapesQuotesAndBackslashes()
	{
		Assert.Equal("{startTime:5,endTime:15,link:'',title:'Ad'}", Option(Commercial(5, 15, "Ad")));
		VideoPlayerEmbeddedCommercial commercial = Commercial(20, 30, "it's");
		commercial.Link = @"a\b";
		// A backslash and a single quote are each escaped with a backslash inside the
		// single-quoted script strings.
		Assert.Equal(@"{startTime:20,endTime:30,link:'a\\b',title:'it\'s'}", Option(commercial));
		// A commercial with nothing set gives an empty option, which is why the collection test
		// below drops such an item.
		Assert.Equal("", Option(new VideoPlayerEmbeddedCommercial()));
	}

	[Fact]
	public void CommercialCollectionSkipsEmptyItemsAndKeepsOrder()
	{
		VideoPlayerEmbeddedCommercialCollection list = new VideoPlayerEmbeddedCommercialCollection();
		VideoPlayerEmbeddedCommercial first = Commercial(1, 2, "A"), last = Commercial(5, 6, "C");
		list.Add(first);
		list.Add(new VideoPlayerEmbeddedCommercial());
		list.Add(last);
		Assert.Equal("[{startTime:1,endTime:2,link:'',title:'A'},{startTime:5,endTime:6,link:'',title:'C'}]", Option(list));

		// Setting an item by index replaces it in place, so the first and last items keep indexes
		// 0 and 2.
		list[1] = Commercial(3, 4, "B");
		Assert.Equal(new[] { 0, 2 }, new[] { list.IndexOf(first), list.IndexOf(last) });
		Assert.Equal("B", list[1].Title);
	}

	[Fact]
	public void RenderedPlayerStartsItsWidgetWithItsOptions()
	{
		WebVideoPlayer player = new WebVideoPlayer { ID = "player1" };
		// With nothing set, the widget is started with empty braces.
		Assert.Contains("jQuery('#player1').videoPlayer({});", Render(player));

		player.ClientEvents.Ended = "onEnd";
		player.Commercials.EmbeddedCommercials.Add(Commercial(5, 15, "Ad"));
		string html = Render(player);
		Assert.StartsWith("<div id=\"player1\">", html);
		// Events come before commercials because of the order in WebVideoPlayer.GetClientObjects.
		Assert.Contains("videoPlayer({ended:onEnd,commercials:{linkedCommercials:[],embeddedCommercials:[{startTime:5,", html);
	}

	// Calls the view state methods in the order a page does.
	class PagePlayer : WebVideoPlayer
	{
		/// <summary>
		/// These wrappers expose the protected view state methods so the test can call them in page
		/// order.
		/// </summary>
		public void Track() { TrackViewState(); }
		public object Save() { return SaveViewState(); }
		public void Load(object state) { LoadViewState(state); }
	}

	[Fact]
	public void ViewStateCarriesEventsFlagsAndCommercials()
	{
		PagePlayer player = new PagePlayer { ID = "player1" };
		// Tracking starts before any value is set, so every change is recorded and saved.
		player.Track();
		player.ClientEvents.Ended = "onEnd";
		player.Commercials.AlwaysPlayCommercials = true;
		player.Commercials.EmbeddedCommercials.Add(Commercial(5, 15, "Ad"));

		LosFormatter formatter = new LosFormatter();
		StringWriter saved = new StringWriter();
		// Every piece of the saved state (Triplet, ArrayList, Pair, Type and the stored values)
		// must be serializable by LosFormatter for this to pass.
		formatter.Serialize(saved, player.Save());

		PagePlayer loaded = new PagePlayer { ID = "player1" };
		// The new player starts tracking before loading, as a page does.
		loaded.Track();
		loaded.Load(formatter.Deserialize(saved.ToString()));
		Assert.Contains("alwaysPlayCommercials:true", Render(loaded));
		// Identical HTML shows that the handler, the flag and the embedded commercial all came
		// back.
		Assert.Equal(Render(player), Render(loaded));
	}

	[Fact]
	public void LibraryCarriesTheSharedVersionConstants()
	{
		Assembly library = typeof(WebVideoPlayer).Assembly;
		// These values come from the assembly attributes, which are set from the AssemblyVersion
		// constants.
		Assert.Equal("Fensarix.Web.jQuery.v13.1", library.GetName().Name);
		Assert.Equal(new Version("13.1.20131.1012"), library.GetName().Version);
		Assert.Equal("13.1.20131.1012", library.GetCustomAttribute<AssemblyFileVersionAttribute>().Version);
		Assert.Equal("Infragistics Inc.", library.GetCustomAttribute<AssemblyCompanyAttribute>().Company);
		Assert.Equal("13.1.0.0", library.GetCustomAttribute<SatelliteContractVersionAttribute>().Version);
	}
}
