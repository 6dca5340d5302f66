/*
 * Base of the client objects that a control hands to its client widget. Values are kept in a
 * StateBag under short keys, so that those set while tracking are saved with the page's view state.
 */
using System.Web.UI;

namespace Infragistics.Web.UI.Framework
{
	public abstract class ClientObjectBase : IStateManager, IJQueryOption
	{
		private StateBag _viewState = new StateBag();
		private bool _isTrackingViewState;
		protected ClientControlMain _control;

		protected ClientObjectBase() : this(false)
		{
		}

		protected ClientObjectBase(bool trackViewState)
		{
			if (trackViewState)
				((IStateManager)this).TrackViewState();
		}

		protected object GetValue(string key, object defaultValue)
		{
			return this._viewState[key] ?? defaultValue;
		}

		protected void SetValue(string key, object value)
		{
			this._viewState[key] = value;
		}

		/// <summary>
		/// Empty when the object adds nothing to the widget options.
		/// </summary>
		public virtual bool IsEmpty
		{
			get { return this.ToOption().Length == 0; }
		}

		protected abstract string ToOption();

		string IJQueryOption.ToOption()
		{
			return this.ToOption();
		}

		/// <summary>
		/// Marks every stored value as changed, so the next save holds them all.
		/// </summary>
		internal void SetDirty()
		{
			this._viewState.SetDirty(true);
		}

		#region state management
		protected virtual object SaveViewState()
		{
			return ((IStateManager)this._viewState).SaveViewState();
		}

		protected virtual void LoadViewState(object savedState)
		{
			if (savedState != null)
				((IStateManager)this._viewState).LoadViewState(savedState);
		}

		protected virtual void TrackViewState()
		{
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return this._isTrackingViewState; }
		}

		// Tracking of the object and its bag starts here, so that an override of TrackViewState
		// need not call the base.
		void IStateManager.TrackViewState()
		{
			this._isTrackingViewState = true;
			((IStateManager)this._viewState).TrackViewState();
			this.TrackViewState();
		}

		object IStateManager.SaveViewState()
		{
			return this.SaveViewState();
		}

		void IStateManager.LoadViewState(object state)
		{
			this.LoadViewState(state);
		}
		#endregion
	}
}
