/*
 * Stand-in for the outside data grid control: only the members the site calls. It renders the
 * bound table as an HTML table, the drop-down editors' items hidden, and a short script for cell
 * editing through those drop-downs, check box toggling and sorting by a header click.
 */
using System.Collections.Generic;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Infragistics.Web.UI.GridControls
{
	public class WebDataGrid : WebControl
	{
		private readonly BehaviorCollection _behaviors = new BehaviorCollection();
		private readonly List<GridField> _columns = new List<GridField>();
		private readonly EditorProviderCollection _editorProviders = new EditorProviderCollection();
		private DataTable _boundTable;

		public WebDataGrid() : base(HtmlTextWriterTag.Div)
		{
		}

		/// <summary>The column whose value identifies each row.</summary>
		public string DataKeyFields { get; set; }

		public object DataSource { get; set; }

		public BehaviorCollection Behaviors
		{
			get { return this._behaviors; }
		}

		public List<GridField> Columns
		{
			get { return this._columns; }
		}

		public EditorProviderCollection EditorProviders
		{
			get { return this._editorProviders; }
		}

		public override void DataBind()
		{
			base.DataBind();
			// Only a DataTable is kept for rendering in this stub. Any other source, such as a
			// DataView or a list of objects, renders an empty body, whereas the real WebDataGrid
			// binds those sources too.
			this._boundTable = this.DataSource as DataTable;
		}

		public void ClearDataSource()
		{
			this.DataSource = null;
			this._boundTable = null;
		}

		private EditingColumnSetting ColumnSetting(GridField field)
		{
			EditingCore editing = this._behaviors.EditingCore;
			CellEditing cellEditing = editing == null ? null : editing.Behaviors.CellEditing;
			EditingColumnSetting setting = cellEditing == null ? null : cellEditing.Find(field.Key);
			return setting == null || setting.ReadOnly ? null : setting;
		}

		private string EditorClientID(string editorID)
		{
			return this.ClientID + "_" + editorID;
		}

		private void RenderCell(HtmlTextWriter writer, HtmlTextWriterTag tag, GridField field, string text)
		{
			if (field.Hidden)
				writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
			writer.RenderBeginTag(tag);
			writer.WriteEncodedText(text);
			writer.RenderEndTag();
		}

		private void RenderCheckBox(HtmlTextWriter writer, BoundCheckBoxField field, bool isChecked, bool editable)
		{
			string on = this.ResolveClientUrl(field.CheckBox.CheckedImageUrl ?? "");
			string off = this.ResolveClientUrl(field.CheckBox.UncheckedImageUrl ?? "");
			writer.AddAttribute(HtmlTextWriterAttribute.Src, isChecked ? on : off);
			writer.AddAttribute(HtmlTextWriterAttribute.Alt, isChecked.ToString());
			if (editable)
			{
				writer.AddAttribute("data-on", on);
				writer.AddAttribute("data-off", off);
			}
			writer.RenderBeginTag(HtmlTextWriterTag.Img);
			writer.RenderEndTag();
		}

		protected override void RenderContents(HtmlTextWriter writer)
		{
			writer.RenderBeginTag(HtmlTextWriterTag.Table);
			writer.RenderBeginTag(HtmlTextWriterTag.Thead);
			writer.RenderBeginTag(HtmlTextWriterTag.Tr);
			foreach (GridField field in this._columns)
				this.RenderCell(writer, HtmlTextWriterTag.Th, field, field.Header.Text);
			writer.RenderEndTag();
			writer.RenderEndTag();

			writer.RenderBeginTag(HtmlTextWriterTag.Tbody);
			if (this._boundTable != null)
			{
				foreach (DataRow row in this._boundTable.Rows)
				{
					if (!string.IsNullOrEmpty(this.DataKeyFields))
						writer.AddAttribute("data-key", row[this.DataKeyFields].ToString());
					writer.RenderBeginTag(HtmlTextWriterTag.Tr);
					foreach (GridField field in this._columns)
						this.RenderDataCell(writer, field, row);
					writer.RenderEndTag();
				}
			}
			writer.RenderEndTag();
			writer.RenderEndTag();

			foreach (DropDownProvider provider in this._editorProviders)
				provider.EditorControl.RenderItems(writer, this.EditorClientID(provider.ID));
			this.RenderScript(writer);
		}

		private void RenderDataCell(HtmlTextWriter writer, GridField field, DataRow row)
		{
			BoundDataField bound = field as BoundDataField;
			string column = bound == null || string.IsNullOrEmpty(bound.DataFieldName) ? field.Key : bound.DataFieldName;
			object value = row.Table.Columns.Contains(column) ? row[column] : null;
			EditingColumnSetting setting = this.ColumnSetting(field);
			BoundCheckBoxField checkBox = field as BoundCheckBoxField;
			if (checkBox != null)
			{
				if (field.Hidden)
					writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none");
				writer.RenderBeginTag(HtmlTextWriterTag.Td);
				this.RenderCheckBox(writer, checkBox, value is bool && (bool)value, setting != null);
				writer.RenderEndTag();
				return;
			}
			if (setting != null && !string.IsNullOrEmpty(setting.EditorID))
				writer.AddAttribute("data-editor", this.EditorClientID(setting.EditorID));
			this.RenderCell(writer, HtmlTextWriterTag.Td, field, value == null ? "" : value.ToString());
		}

		private void RenderScript(HtmlTextWriter writer)
		{
			EditingCore editing = this._behaviors.EditingCore;
			CellEditing cellEditing = editing == null ? null : editing.Behaviors.CellEditing;
			bool singleClick = cellEditing != null && cellEditing.EditModeActions.MouseClick == EditMouseClickAction.SingleClick;
			writer.Write("<script type=\"text/javascript\">(function () {\n"
				+ "var table = document.getElementById('" + this.ClientID + "').getElementsByTagName('table')[0];\n"
				+ "table.tBodies[0].addEventListener('" + (singleClick ? "click" : "dblclick") + "', function (e) {\n"
				+ "  var cell = e.target.closest('td[data-editor]');\n"
				+ "  if (!cell || cell.querySelector('select')) return;\n"
				+ "  var text = cell.textContent, list = document.getElementById(cell.getAttribute('data-editor')).cloneNode(true);\n"
				+ "  list.removeAttribute('id'); list.style.display = ''; list.size = 10;\n"
				+ "  for (var i = 0; i < list.options.length; i++) if (list.options[i].text === text) list.selectedIndex = i;\n"
				+ "  cell.textContent = ''; cell.appendChild(list); list.focus();\n"
				+ "  list.onchange = function () { cell.textContent = list.options[list.selectedIndex].text; };\n"
				+ "  list.onblur = function () { if (list.parentNode === cell) cell.textContent = text; };\n"
				+ "});\n"
				+ "table.tBodies[0].addEventListener('click', function (e) {\n"
				+ "  var image = e.target;\n"
				+ "  if (!image.hasAttribute || !image.hasAttribute('data-on')) return;\n"
				+ "  var isChecked = image.alt !== 'True';\n"
				+ "  image.alt = isChecked ? 'True' : 'False';\n"
				+ "  image.src = image.getAttribute(isChecked ? 'data-on' : 'data-off');\n"
				+ "});\n");
			if (this._behaviors.Get<Sorting>() != null)
				writer.Write("var ascending = {};\n"
					+ "table.tHead.addEventListener('click', function (e) {\n"
					+ "  var header = e.target.closest('th'); if (!header) return;\n"
					+ "  var index = header.cellIndex, up = ascending[index] = !ascending[index], body = table.tBodies[0];\n"
					+ "  Array.prototype.slice.call(body.rows).sort(function (a, b) {\n"
					+ "    var order = a.cells[index].textContent.localeCompare(b.cells[index].textContent);\n"
					+ "    return up ? order : -order;\n"
					+ "  }).forEach(function (row) { body.appendChild(row); });\n"
					+ "});\n");
			writer.Write("})();</script>");
		}
	}
}
