/*
 * Describes one embedded commercial: a start time, an end time, a title and a link, each stored
 * under a short key with defaults of 20, 30 and empty strings. ToOption emits them as a script
 * object literal, with the strings single-quoted after escaping backslashes and single quotes. An
 * item left entirely at its defaults produces an empty string instead.
 */
using System.ComponentModel;
using System.Web.UI;
using Infragistics.Web.UI;
using Infragistics.Web.UI.Framework;
using System.Drawing.Design;

namespace Infragistics.Web.UI.DisplayControls
{
    public class VideoPlayerEmbeddedCommercial : ClientObjectBase
    {
#region private Members

	private string StartTime_PROP = "vec0";
	private string EndTime_PROP = "vec1";
	private string Title_PROP = "vec2";
	private string Link_PROP = "vec3";
#endregion
        #region Init
        public VideoPlayerEmbeddedCommercial()
		: base() {
		
		}
        #endregion

        #region Properties
        #region Public
	[DefaultValue(20), NotifyParentProperty(true), LocalizedDescription("LD_P_VP_VEC_Value")]
	public int StartTime
	{
		get
		{
			return (int)this.GetValue( StartTime_PROP, 20 );
		}
		set
		{
			this.SetValue( StartTime_PROP, value );
		}
	}

	[DefaultValue(30), NotifyParentProperty(true), LocalizedDescription("LD_P_VP_VEC_EndValue")]
	public int EndTime
	{
		get
		{
			return (int)this.GetValue( EndTime_PROP, 30 );
		}
		set
		{
			this.SetValue( EndTime_PROP, value );
		}
	}

	[DefaultValue(""), NotifyParentProperty(true), LocalizedDescription("LD_P_VP_VEC_Title")]
	public string Title
	{
		get
		{
			return (string)this.GetValue(Title_PROP, "");
		}
		set
		{
			this.SetValue(Title_PROP, value);
		}
	}

	[DefaultValue(""), NotifyParentProperty(true),
		Editor("Infragistics.Web.UI.jQuery.Design.LinkUrlEditor,Fensarix.Web.jQuery.Design.v13.1, Version=13.1.20131.1012, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor)),
		LocalizedDescription("LD_P_VP_VEC_Link")]
	public string Link
	{
		get
		{
			return (string)this.GetValue(Link_PROP, "");
		}
		set
		{
			this.SetValue(Link_PROP, value);
		}
	}
        #endregion
        #endregion

        #region ClientOptions

	protected override string ToOption()
	{
		if (ToString() == string.Empty)
			return string.Empty;

		string converted = "{";
		// Times are written as bare integers; for example, start 5, end 15 and title Ad give
		// {startTime:5,endTime:15,link:'',title:'Ad'}.
		converted += "startTime:" + StartTime;
		converted += ",endTime:" + EndTime;
		converted += ",link:'" + EscapeQuoted(Link) + "'";
		converted += ",title:'" + EscapeQuoted(Title) + "'";
		converted += "}";
		return converted;
	}

	/// <summary>
	/// Backslashes are doubled first so that the ones added before quotes are not doubled again:
	/// a'b becomes a\'b, and a\b becomes a\\b.
	/// </summary>
	private static string EscapeQuoted(string value)
	{
		if (string.IsNullOrEmpty(value))
			return value;
		return value.Replace("\\", "\\\\").Replace("'", "\\'");
	}
        #endregion
        
        #region ToString
	public override string ToString()
	{
		// This check also drives ToOption: changing any one field from its default makes the item
		// emit its full object.
		if (Link == string.Empty && Title == string.Empty && StartTime == 20 && EndTime == 30)
			return string.Empty;
	
		string hasData = SR.GetString("LD_HasData");
		return (hasData != null && hasData.Length > 0) ? hasData : "(Has Data)";
	}
	#endregion //ToString
    }
}
