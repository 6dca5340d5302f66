/*
 * Base of the controls that start a client widget: renders the control's element and a script
 * that starts the widget on it with the options of the control's client objects.
 */
using System.Collections.Generic;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Infragistics.Web.UI.Framework
{
	public abstract class ClientControlMain : WebControl
	{
		protected ClientControlMain() : base(HtmlTextWriterTag.Div)
		{
		}

		/// <summary>
		/// The name of the client widget's jQuery function.
		/// </summary>
		protected abstract string WidgetName { get; }

		protected abstract IEnumerable<IJQueryOption> GetClientObjects();

		protected override void Render(HtmlTextWriter writer)
		{
			base.Render(writer);
			List<string> options = new List<string>();
			foreach (IJQueryOption clientObject in this.GetClientObjects())
			{
				string option = clientObject.ToOption();
				if (!string.IsNullOrEmpty(option))
					options.Add(option);
			}
			writer.Write("<script type=\"text/javascript\">jQuery(function () {{ jQuery('#{0}').{1}({{{2}}}); }});</script>",
				this.ClientID, this.WidgetName, string.Join(",", options));
		}
	}
}
