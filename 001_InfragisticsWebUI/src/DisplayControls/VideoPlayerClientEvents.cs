/*
 * Exposes the video player's client-side events as string properties, each holding the name of a
 * script function to call. The constructor registers the fifteen names in _namesLocal with the
 * base class, so each ID constant is the position of its name in that array. Every getter and
 * setter passes its ID to the base GetProperty or SetProperty. The base ToOption turns each name
 * into an option key by lower-casing its first letter, so a set Ended handler is emitted as
 * ended:handlerName.
 */
using System.ComponentModel;
using System.Drawing.Design;
using Infragistics.Web.UI;
using Infragistics.Web.UI.Framework;


namespace Infragistics.Web.UI.DisplayControls
{
	/// <summary>
	/// Has no ToOption of its own, because the base builds the options from the properties named in
	/// the registered list. A new event therefore needs a name in _namesLocal, an ID constant equal
	/// to that name's position and a public property with exactly that name.
	/// </summary>
	public class VideoPlayerClientEvents : ClientControlClientEventsBase
	{
		/// <summary>
		/// Holds the same owner object that is passed to the base constructor, typed as
		/// WebVideoPlayer.
		/// </summary>
		private WebVideoPlayer _videoPlayer;
		//this is here so that other classes can use these names
		//the Java Script option names are derived from these names
		private static string[] _namesLocal = new string[]{"Ended", "Playing",
															"Paused", "Buffering",
															"Progress", "Waiting", 
															"BookmarkHit", "BookmarkClick",
															"EnterFullScreen", "ExitFullScreen",
															"RelatedVideoClick", "BannerVisible",
															"BannerHidden", "BannerClick", "BrowserNotSupported"};

		/// <summary>
		/// Each ID must equal the index of its name in _namesLocal. If either is reordered, a
		/// property reads and writes another event's slot. An ID at or beyond the list length makes
		/// GetProperty and SetProperty throw ArgumentException.
		/// </summary>
		private const int EndedID = 0;
		private const int PlayingID = 1;
		private const int PausedID = 2;
		private const int BufferingID = 3;
		private const int ProgressID = 4;
		private const int WaitingID = 5;
		private const int BookmarkHitID = 6;
		private const int BookmarkClickID = 7;
		private const int EnterFullScreenID = 8;
		private const int ExitFullScreenID = 9;
		private const int RelatedVideoClickID = 10;
		private const int BannerVisibleID = 11;
		private const int BannerHiddenID = 12;
		private const int BannerClickID = 13;
		private const int BrowserNotSupportedID = 14;
		/// <summary>
		/// Matches the count of names in _namesLocal.
		/// </summary>
		private const int NumberOfPropertiesLocal = 15;

		/// <summary>
		/// AddNames must run before any property is touched, because until then the name list is
		/// empty and every ID is out of range.
		/// </summary>
		public VideoPlayerClientEvents(WebVideoPlayer owner, bool trackViewState)
			: base(owner, trackViewState)
		{
			this.AddNames(VideoPlayerClientEvents._namesLocal);

			this._videoPlayer = owner;
		}




		/// <summary>
		/// The attributes give the designer description key, the script-event editor, an empty
		/// default and the handler's argument names and types. All events but BannerClick declare
		/// eventArgs as jQuery.Event plus an infoObject.
		/// </summary>
		[LocalizedDescription("LD_E_VP_Ended")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string Ended
		{
			// Returns an empty string when no handler was set, because the base reads the stored
			// value with string.Empty as the default.
			get { return this.GetProperty(EndedID); }
			// The base setter trims the value and throws ArgumentException if it still contains a
			// space, comma, semicolon, colon, single or double quote, opening parenthesis or
			// opening bracket, so only a bare function name can be stored.
			set { this.SetProperty(EndedID, value); }
		}

		/// <summary>
		/// As with every handler here, a value given with surrounding spaces, such as " onPlay ",
		/// is accepted and saved without the spaces.
		/// </summary>
		[LocalizedDescription("LD_E_VP_Playing")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string Playing
		{
			get { return this.GetProperty(PlayingID); }
			set { this.SetProperty(PlayingID, value); }
		}

		[LocalizedDescription("LD_E_VP_Paused")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string Paused
		{
			get { return this.GetProperty(PausedID); }
			set { this.SetProperty(PausedID, value); }
		}

		[LocalizedDescription("LD_E_VP_Buffering")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string Buffering
		{
			get { return this.GetProperty(BufferingID); }
			set { this.SetProperty(BufferingID, value); }
		}

		/// <summary>
		/// ID 4 picks the fifth name, Progress, so the stored key and the reflected property name
		/// agree.
		/// </summary>
		[LocalizedDescription("LD_E_VP_Progress")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string Progress
		{
			get { return this.GetProperty(ProgressID); }
			set { this.SetProperty(ProgressID, value); }
		}

		[LocalizedDescription("LD_E_VP_Waiting")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string Waiting
		{
			get { return this.GetProperty(WaitingID); }
			set { this.SetProperty(WaitingID, value); }
		}

		/// <summary>
		/// Setting this to onMark produces bookmarkHit:onMark in the client options, since only the
		/// first letter is lower-cased.
		/// </summary>
		[LocalizedDescription("LD_E_VP_BookmarkHit")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string BookmarkHit
		{
			get { return this.GetProperty(BookmarkHitID); }
			set { this.SetProperty(BookmarkHitID, value); }
		}

		[LocalizedDescription("LD_E_VP_BookmarkClick")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string BookmarkClick
		{
			get { return this.GetProperty(BookmarkClickID); }
			set { this.SetProperty(BookmarkClickID, value); }
		}

		
		/// <summary>
		/// The base IsEmpty checks every registered slot, so setting only this handler makes the
		/// whole object count as having data.
		/// </summary>
		[LocalizedDescription("LD_E_VP_EnterFullScreen")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string EnterFullScreen
		{
			get { return this.GetProperty(EnterFullScreenID); }
			set { this.SetProperty(EnterFullScreenID, value); }
		}

		[LocalizedDescription("LD_E_VP_ExitFullScreen")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string ExitFullScreen
		{
			get { return this.GetProperty(ExitFullScreenID); }
			set { this.SetProperty(ExitFullScreenID, value); }
		}

		[LocalizedDescription("LD_E_VP_RelatedVideoClick")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string RelatedVideoClick
		{
			get { return this.GetProperty(RelatedVideoClickID); }
			set { this.SetProperty(RelatedVideoClickID, value); }
		}

		[LocalizedDescription("LD_E_VP_BannerVisible")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string BannerVisible
		{
			get { return this.GetProperty(BannerVisibleID); }
			set { this.SetProperty(BannerVisibleID, value); }
		}

		[LocalizedDescription("LD_E_VP_BannerHidden")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string BannerHidden
		{
			get { return this.GetProperty(BannerHiddenID); }
			set { this.SetProperty(BannerHiddenID, value); }
		}

		/// <summary>
		/// Unlike the other events, this handler is declared to receive the sender as a ControlMain
		/// and an Infragistics EventArgs, not a jQuery.Event and infoObject.
		/// </summary>
		[LocalizedDescription("LD_E_VP_BannerClick")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("sender", "Infragistics.Web.UI.ControlMain", "eventArgs", "Infragistics.Web.UI.EventArgs")]
		public string BannerClick
		{
			get { return this.GetProperty(BannerClickID); }
			set { this.SetProperty(BannerClickID, value); }
		}

		/// <summary>
		/// Uses the last slot, ID 14, which matches the final entry of _namesLocal, so when set it
		/// is the last option the base emits.
		/// </summary>
		[LocalizedDescription("LD_E_VP_BrowserNotSupported")]
		[Editor("Infragistics.Web.UI.jQuery.Design.ClientSideEventEditor, Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[NotifyParentProperty(true)]
		[SwitchToDesignView(true)]
		[ClientSideEventArguments("eventArgs", "jQuery.Event", "infoObject", "object")]
		public string BrowserNotSupported
		{
			get { return this.GetProperty(BrowserNotSupportedID); }
			// An empty string clears the handler: the trimmed value passes the character check
			// and, being empty, is left out of the options and of IsEmpty.
			set { this.SetProperty(BrowserNotSupportedID, value); }
		}


	}
}
