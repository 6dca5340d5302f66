/*
 * Stand-in for the outside grid control's behaviors (editing and sorting): only the members the
 * site calls, holding the settings that WebDataGrid renders.
 */
using System;
using System.Collections.Generic;

namespace Infragistics.Web.UI.GridControls
{
	public abstract class Behavior
	{
	}

	public class BehaviorCollection
	{
		private readonly List<Behavior> _behaviors = new List<Behavior>();

		/// <summary>
		/// Creates the behavior of that type once; a second call returns the first one.
		/// </summary>
		public T CreateBehavior<T>() where T : Behavior, new()
		{
			T behavior = this.Get<T>();
			if (behavior == null)
			{
				behavior = new T();
				this._behaviors.Add(behavior);
			}
			return behavior;
		}

		internal T Get<T>() where T : Behavior
		{
			return (T)this._behaviors.Find(b => b is T);
		}

		public EditingCore EditingCore
		{
			get { return this.Get<EditingCore>(); }
		}

		public CellEditing CellEditing
		{
			get { return this.Get<CellEditing>(); }
		}
	}

	public class EditingCore : Behavior
	{
		private readonly BehaviorCollection _behaviors = new BehaviorCollection();

		public BehaviorCollection Behaviors
		{
			get { return this._behaviors; }
		}

		/// <summary>Whether edits are written to the data source by the grid.</summary>
		public bool AutoCRUD { get; set; }

		/// <summary>Whether edits are collected and sent together.</summary>
		public bool BatchUpdating { get; set; }
	}

	public enum EditMouseClickAction
	{
		SingleClick,
		DoubleClick
	}

	public class EditModeActions
	{
		public EditMouseClickAction MouseClick { get; set; }
	}

	public class CellEditing : Behavior
	{
		private readonly EditModeActions _editModeActions = new EditModeActions();
		private readonly List<EditingColumnSetting> _columnSettings = new List<EditingColumnSetting>();

		public EditModeActions EditModeActions
		{
			get { return this._editModeActions; }
		}

		public List<EditingColumnSetting> ColumnSettings
		{
			get { return this._columnSettings; }
		}

		internal EditingColumnSetting Find(string columnKey)
		{
			return this._columnSettings.Find(s => s.ColumnKey == columnKey);
		}
	}

	public class EditingColumnSetting
	{
		public string ColumnKey { get; set; }
		public bool ReadOnly { get; set; }

		/// <summary>The ID of the editor provider that edits the column's cells.</summary>
		public string EditorID { get; set; }
	}

	/// <summary>Lets a click on a column header sort the rows by that column.</summary>
	public class Sorting : Behavior
	{
	}
}
