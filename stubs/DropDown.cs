/*
 * Stand-in for the outside drop-down control and the grid's drop-down editor provider: only the
 * members the site calls. The grid renders each provider's items as a hidden list.
 */
using System.Collections.Generic;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.Web.UI.ListControls;

namespace Infragistics.Web.UI.ListControls
{
	public enum DropDownDisplayMode
	{
		DropDown,
		DropDownList
	}

	public class WebDropDown : WebControl
	{
		public Unit DropDownContainerWidth { get; set; }
		public Unit DropDownContainerHeight { get; set; }
		public DropDownDisplayMode DisplayMode { get; set; }
		public bool EnableAjaxViewState { get; set; }
		public object DataSource { get; set; }
		public string TextField { get; set; }
		public string ValueField { get; set; }

		/// <summary>The text and value of each row of the DataSource table.</summary>
		internal IEnumerable<KeyValuePair<string, string>> GetItems()
		{
			DataTable table = this.DataSource as DataTable;
			if (table == null)
				yield break;
			foreach (DataRow row in table.Rows)
				yield return new KeyValuePair<string, string>(row[this.TextField].ToString(), row[this.ValueField].ToString());
		}

		/// <summary>A select holding the items, hidden until an editor shows a copy of it.</summary>
		internal void RenderItems(HtmlTextWriter writer, string id)
		{
			writer.AddAttribute(HtmlTextWriterAttribute.Id, id);
			writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
			if (!this.DropDownContainerWidth.IsEmpty)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Width, this.DropDownContainerWidth.ToString());
			writer.RenderBeginTag(HtmlTextWriterTag.Select);
			foreach (KeyValuePair<string, string> item in this.GetItems())
			{
				writer.AddAttribute(HtmlTextWriterAttribute.Value, item.Value);
				writer.RenderBeginTag(HtmlTextWriterTag.Option);
				writer.WriteEncodedText(item.Key);
				writer.RenderEndTag();
			}
			writer.RenderEndTag();
		}
	}
}

namespace Infragistics.Web.UI.GridControls
{
	public class DropDownProvider
	{
		private readonly WebDropDown _editorControl = new WebDropDown();

		public string ID { get; set; }

		public WebDropDown EditorControl
		{
			get { return this._editorControl; }
		}
	}

	public class EditorProviderCollection : List<DropDownProvider>
	{
		public DropDownProvider this[string id]
		{
			get { return this.Find(p => p.ID == id); }
		}
	}
}
