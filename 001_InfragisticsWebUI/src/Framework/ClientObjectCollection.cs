/*
 * A list of client objects that writes them as a script array. Its view state holds each item's
 * type and values, and loading it rebuilds the items.
 */
using System;
using System.Collections;
using System.Web.UI;

namespace Infragistics.Web.UI.Framework
{
	public class ClientObjectCollection : CollectionBase, IStateManager, IJQueryOption
	{
		private ClientControlMain _owner;
		private bool _isTrackingViewState;

		public ClientObjectCollection()
		{
		}

		public ClientObjectCollection(ClientControlMain owner)
		{
			this._owner = owner;
		}

		protected void Add(ClientObjectBase item)
		{
			this.List.Add(item);
		}

		protected int IndexOf(ClientObjectBase item)
		{
			return this.List.IndexOf(item);
		}

		protected void Insert(int index, ClientObjectBase item)
		{
			this.List.Insert(index, item);
		}

		protected bool Contains(ClientObjectBase item)
		{
			return this.List.Contains(item);
		}

		protected void Remove(ClientObjectBase item)
		{
			this.List.Remove(item);
		}

		/// <summary>
		/// An item added while the collection is tracking starts tracking at once, so later changes
		/// to it are saved. This runs for Add and Insert, which go through List.
		/// </summary>
		protected override void OnInsertComplete(int index, object value)
		{
			if (this._isTrackingViewState)
				((IStateManager)value).TrackViewState();
		}

		/// <summary>
		/// An empty collection counts as empty, and so does one whose items all give empty options.
		/// </summary>
		public bool IsEmpty
		{
			get
			{
				foreach (ClientObjectBase item in this.List)
					if (!item.IsEmpty)
						return false;
				return true;
			}
		}

		/// <summary>
		/// Items that give an empty option are skipped without leaving a gap. For example, A, an
		/// empty commercial and C give "[A,C]". The brackets are always written, so no items gives
		/// "[]", not an empty string.
		/// </summary>
		string IJQueryOption.ToOption()
		{
			string converted = string.Empty;
			foreach (IJQueryOption item in this.List)
			{
				string option = item.ToOption();
				if (option.Length == 0)
					continue;
				if (converted.Length > 0)
					converted += ",";
				converted += option;
			}
			return "[" + converted + "]";
		}

		#region state management
		bool IStateManager.IsTrackingViewState
		{
			get { return this._isTrackingViewState; }
		}

		void IStateManager.TrackViewState()
		{
			this._isTrackingViewState = true;
			foreach (IStateManager item in this.List)
				item.TrackViewState();
		}

		object IStateManager.SaveViewState()
		{
			// An empty list saves null rather than an empty ArrayList.
			if (this.Count == 0)
				return null;
			ArrayList state = new ArrayList();
			foreach (ClientObjectBase item in this.List)
			{
				// Every value of the item is marked as changed, so its saved state holds all its
				// values, not only those set since tracking began. Loading builds each item from
				// nothing and needs them all.
				item.SetDirty();
				// The item's runtime type is saved with its state so that LoadViewState can
				// recreate the same subclass.
				state.Add(new Pair(item.GetType(), ((IStateManager)item).SaveViewState()));
			}
			return state;
		}

		void IStateManager.LoadViewState(object savedState)
		{
			// The current items are dropped first, so loading replaces the list instead of
			// appending to it.
			this.Clear();
			foreach (Pair entry in (ArrayList)savedState)
			{
				// The saved type must have a public parameterless constructor for
				// Activator.CreateInstance to build it.
				ClientObjectBase item = (ClientObjectBase)Activator.CreateInstance((Type)entry.First);
				this.List.Add(item);
				((IStateManager)item).LoadViewState(entry.Second);
			}
		}
		#endregion
	}
}
