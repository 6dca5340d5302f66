/*
 * A video player control: its client events and commercial settings are created on first use,
 * kept in its view state and rendered as the options of its client widget.
 */
using System.Collections.Generic;
using System.Web.UI;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.DisplayControls
{
	/// <summary>
	/// Each of the two fields stays null until its property is first read, so TrackViewState and
	/// SaveViewState skip an object that was never touched.
	/// </summary>
	public class WebVideoPlayer : ClientControlMain
	{
		private VideoPlayerClientEvents _clientEvents;
		private VideoPlayerCommercials _commercials;

		[PersistenceMode(PersistenceMode.InnerProperty)]
		public VideoPlayerClientEvents ClientEvents
		{
			get
			{
				if (this._clientEvents == null)
					this._clientEvents = new VideoPlayerClientEvents(this, this.IsTrackingViewState);
				return this._clientEvents;
			}
		}

		[PersistenceMode(PersistenceMode.InnerProperty)]
		public VideoPlayerCommercials Commercials
		{
			get
			{
				if (this._commercials == null)
				{
					this._commercials = new VideoPlayerCommercials();
					// A commercials object created after the control began tracking is made to
					// track as well, so values set on it from now on are saved.
					if (this.IsTrackingViewState)
						((IStateManager)this._commercials).TrackViewState();
				}
				return this._commercials;
			}
		}

		protected override string WidgetName
		{
			get { return "videoPlayer"; }
		}

		protected override IEnumerable<IJQueryOption> GetClientObjects()
		{
			// The order here is the order of the options in the rendered script. The test expects
			// "ended:onEnd" before "commercials:{...}".
			return new IJQueryOption[] { this.ClientEvents, this.Commercials };
		}

		#region state management
		protected override void TrackViewState()
		{
			base.TrackViewState();
			if (this._clientEvents != null)
				((IStateManager)this._clientEvents).TrackViewState();
			if (this._commercials != null)
				((IStateManager)this._commercials).TrackViewState();
		}

		protected override object SaveViewState()
		{
			object baseState = base.SaveViewState();
			object clientEventsState = this._clientEvents != null ? ((IStateManager)this._clientEvents).SaveViewState() : null;
			object commercialsState = this._commercials != null ? ((IStateManager)this._commercials).SaveViewState() : null;
			// Nothing is stored for the control when neither the base nor either client object has
			// anything to save.
			if (baseState == null && clientEventsState == null && commercialsState == null)
				return null;
			// The First, Second and Third slots must match the order LoadViewState reads them in.
			return new Triplet(baseState, clientEventsState, commercialsState);
		}

		protected override void LoadViewState(object savedState)
		{
			if (savedState == null)
				return;
			Triplet state = (Triplet)savedState;
			base.LoadViewState(state.First);
			if (state.Second != null)
				((IStateManager)this.ClientEvents).LoadViewState(state.Second);
			if (state.Third != null)
				((IStateManager)this.Commercials).LoadViewState(state.Third);
		}
		#endregion
	}
}
