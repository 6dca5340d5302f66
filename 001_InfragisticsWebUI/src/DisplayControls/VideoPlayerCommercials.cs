/*
 * Holds the player's commercial settings: lazily created collections of linked and embedded ads,
 * plus flags for always playing ads, showing bookmarks and the ad message's animation, auto-hide
 * and hide delay. ToOption writes them as a nested commercials:{...} object, but only when
 * ToString reports that something differs from the defaults. View state is saved as a three-entry
 * list holding the base state and the two collections' states. Loading restores the collections
 * through their getters, which creates them if needed.
 */
using System;
using System.Collections;
using System.Text;
using Infragistics.Web.UI;
using Infragistics.Web.UI.Framework;
using System.Drawing.Design;
using System.ComponentModel;
using System.Web.UI;


namespace Infragistics.Web.UI.DisplayControls
{
	public class VideoPlayerCommercials : ClientObjectBase
	{
		#region fields
		VideoPlayerLinkedSourceCollection                       _linkedCommercialsCollection;
		VideoPlayerEmbeddedCommercialCollection _embeddedCommercials;

		/// <summary>
		/// Short keys under which the base stores each scalar setting; an unset setting reads back
		/// as the default passed to GetValue.
		/// </summary>
		private string ALWAYSPLAY_PROP = "vpc0";
		private string SHOW_BOOKMARKS_PROP = "vpc1";
		private string AD_ANIMATE_PROP = "vpc2";
		private string AD_AUTO_HIDE_PROP = "vpc3";
		private string AD_HIDE_DELAY_PROP = "vpc4";

		#endregion //fields

		#region Init
		public VideoPlayerCommercials()
			: base()
		{
		}
		#endregion

		#region Properties
		#region Public


		[PersistenceMode(PersistenceMode.InnerProperty),
          Editor("Infragistics.Web.UI.jQuery.Design.LinkedSourceItemCollectionEditor,Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
             typeof(UITypeEditor)), 
         LocalizedDescription("LD_P_VP_AdSources"), LocalizedCategory("LC_Behavior"),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public VideoPlayerLinkedSourceCollection LinkedCommercials
		{
			get
			{
				// The collection is created on first access. If this object is already tracking
				// view state, the new collection starts tracking too, so later changes to it are
				// saved.
				if (this._linkedCommercialsCollection == null)
				{
					this._linkedCommercialsCollection = new VideoPlayerLinkedSourceCollection();
					if (((IStateManager)this).IsTrackingViewState)
						((IStateManager)this._linkedCommercialsCollection).TrackViewState();
				}
				return this._linkedCommercialsCollection;
			}
		}

		[PersistenceMode(PersistenceMode.InnerProperty),
		  Editor("Infragistics.Web.UI.jQuery.Design.EmbeddedCommercialItemCollectionEditor,Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb",
			 typeof(UITypeEditor)),
		  LocalizedDescription("LD_P_VP_EmbeddedCommercials"), LocalizedCategory("LC_Behavior"),
		 DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public VideoPlayerEmbeddedCommercialCollection EmbeddedCommercials
		{
			get
			{
				if (this._embeddedCommercials == null)
				{
					this._embeddedCommercials = new VideoPlayerEmbeddedCommercialCollection();
					if (((IStateManager)this).IsTrackingViewState)
						((IStateManager)this._embeddedCommercials).TrackViewState();
				}
				return this._embeddedCommercials;
			}
		}

        


		[LocalizedDescription("LD_P_VP_VPC_AlwaysPlayCommercials"), DefaultValue(false), NotifyParentProperty(true)]
		public bool AlwaysPlayCommercials
		{
			get
			{
				return (bool)this.GetValue(ALWAYSPLAY_PROP, false);
			}
			set
			{
				this.SetValue(ALWAYSPLAY_PROP, value);
			}
		}

		[LocalizedDescription("LD_P_VP_VPC_ShowBookmarks"), DefaultValue(true), NotifyParentProperty(true)]
		public bool ShowBookmarks
		{
			get
			{
				return (bool)this.GetValue(SHOW_BOOKMARKS_PROP, true);
			}
			set
			{
				this.SetValue(SHOW_BOOKMARKS_PROP, value);
			}
		}

		[LocalizedDescription("LD_P_VP_VPC_AdMessageAnimate"), DefaultValue(true), NotifyParentProperty(true)]
		public bool AdMessageAnimate
		{
			get
			{
				return (bool)this.GetValue(AD_ANIMATE_PROP, true);
			}
			set
			{
				this.SetValue(AD_ANIMATE_PROP, value);
			}
		}

		[LocalizedDescription("LD_P_VP_VPC_AdMessageAutoHide"), DefaultValue(true), NotifyParentProperty(true)]
		public bool AdMessageAutoHide
		{
			get
			{
				return (bool)this.GetValue(AD_AUTO_HIDE_PROP, true);
			}
			set
			{
				this.SetValue(AD_AUTO_HIDE_PROP, value);
			}
		}

		[LocalizedDescription("LD_P_VP_VPC_AdMessageHideDelay"), DefaultValue(20000), NotifyParentProperty(true)]
		public int AdMessageHideDelay
		{
			get
			{
				// Any value other than 20000 counts as non-default in ToString and makes the whole
				// object emit.
				return (int)this.GetValue(AD_HIDE_DELAY_PROP, 20000);
			}
			set
			{
				this.SetValue(AD_HIDE_DELAY_PROP, value);
			}
		}

		#endregion Public
		#endregion //Properties

		#region ClientOptions
		/// <summary>
		/// Returns empty when ToString reports all defaults, so an untouched object adds nothing to
		/// the player options. Booleans are lower-cased to match script literals. With only
		/// AlwaysPlayCommercials set, the output is
		/// commercials:{linkedCommercials:...,embeddedCommercials:...,alwaysPlayCommercials:true,showBookmarks:true,adMessage:{animate:true,autoHide:true,hideDelay:20000}}.
		/// </summary>
		protected override string ToOption()
		{
			if (ToString() == string.Empty)
				return "";

			string converted = "commercials:{";
			converted += "linkedCommercials:" + ((IJQueryOption)LinkedCommercials).ToOption();
			converted += ",embeddedCommercials:" + ((IJQueryOption)EmbeddedCommercials).ToOption();
			converted += ",alwaysPlayCommercials:" + AlwaysPlayCommercials.ToString().ToLower();
			converted += ",showBookmarks:" + ShowBookmarks.ToString().ToLower();
			converted += ",adMessage:{";
			converted += "animate:" + AdMessageAnimate.ToString().ToLower();
			converted += ",autoHide:" + AdMessageAutoHide.ToString().ToLower();
			converted += ",hideDelay:" + AdMessageHideDelay.ToString();
			converted += "}}";
			return converted;
		}
		#endregion //ClientOptions

		#region ToString
		public override string ToString()
		{
			// Every default must be checked here; a setting left out would be ignored when
			// deciding whether ToOption emits anything. Reading the collection properties creates
			// them if they do not exist yet.
			if (AlwaysPlayCommercials == false &&
				ShowBookmarks == true &&
				AdMessageAnimate == true &&
				AdMessageAutoHide == true &&
				AdMessageHideDelay == 20000 &&
				LinkedCommercials.IsEmpty == true &&
				EmbeddedCommercials.IsEmpty == true)
				return string.Empty;

			string hasData = SR.GetString("LD_HasData");
			// Falls back to the literal text when the localized string is missing or empty.
			return (hasData != null && hasData.Length > 0) ? hasData : "(Has Data)";
		}
		#endregion //ToString

		#region state management
		protected override object SaveViewState()
		{
			// LoadViewState reads these entries back by position, so the order base, linked,
			// embedded must stay the same in both methods. A collection that was never created is
			// saved as null.
			return new ArrayList() { 
			  base.SaveViewState(),
			  this._linkedCommercialsCollection != null ? ((IStateManager)this._linkedCommercialsCollection).SaveViewState() : null,
			  this._embeddedCommercials!= null ? ((IStateManager)this._embeddedCommercials).SaveViewState() : null,
			};
		}

		protected override void LoadViewState(object savedState)
		{
			// The direct cast expects the list built by SaveViewState; null entries are skipped
			// and leave that collection as it is.
			ArrayList arState = (ArrayList)savedState;
			base.LoadViewState(arState[0]);
			if (arState[1] != null)
				((IStateManager)this.LinkedCommercials).LoadViewState(arState[1]);
			if (arState[2] != null)
				((IStateManager)this.EmbeddedCommercials).LoadViewState(arState[2]);
		}

		/// <summary>
		/// Collections not yet created are left alone here; their getters start tracking when they
		/// are created while this object tracks.
		/// </summary>
		protected override void TrackViewState()
		{
			if (this._linkedCommercialsCollection != null)
				((IStateManager)this._linkedCommercialsCollection).TrackViewState();
			if (this._embeddedCommercials != null)
				((IStateManager)this._embeddedCommercials).TrackViewState();
		}
		#endregion State Management
	}
}
