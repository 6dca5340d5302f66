/*
 * Stand-in for the outside grid control's column types: only the members the site calls.
 */
namespace Infragistics.Web.UI.GridControls
{
	public class GridFieldHeader
	{
		public string Text { get; set; }
	}

	public abstract class GridField
	{
		private readonly GridFieldHeader _header = new GridFieldHeader();

		public string Key { get; set; }
		public bool Hidden { get; set; }

		public GridFieldHeader Header
		{
			get { return this._header; }
		}
	}

	public class BoundDataField : GridField
	{
		/// <param name="addedInCode">True for a field made in code rather than in markup.</param>
		public BoundDataField(bool addedInCode)
		{
		}

		/// <summary>The data column shown; when empty, the column named by Key.</summary>
		public string DataFieldName { get; set; }
	}

	public class CheckBoxImages
	{
		public string CheckedImageUrl { get; set; }
		public string UncheckedImageUrl { get; set; }
	}

	public class BoundCheckBoxField : BoundDataField
	{
		private readonly CheckBoxImages _checkBox = new CheckBoxImages();

		public BoundCheckBoxField(bool addedInCode) : base(addedInCode)
		{
		}

		public CheckBoxImages CheckBox
		{
			get { return this._checkBox; }
		}
	}
}
