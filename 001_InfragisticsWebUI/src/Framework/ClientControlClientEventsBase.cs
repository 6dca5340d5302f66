/*
 * Stores client-side event handler names for a control, keyed by an integer index into a list of
 * event names that subclasses register. Property accessors go through GetProperty and SetProperty,
 * which map the index to its name and read or write the stored string. ToOption then reads every
 * registered property back by reflection and joins the non-empty ones into a client options
 * string.
 */
using System;
using System.Text;
using Infragistics.Web.UI;
using System.Collections;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.Framework
{
	public abstract class ClientControlClientEventsBase : ClientObjectBase
	{
		private static char[] _illegalChars = new char[] { ' ', ',', ';', ':', '\'', '"', '(', '[' };
		//fields
		private ArrayList _nameList = new ArrayList();
		//constants
		protected const int NumberOfProperties = 0;
		
		protected ClientControlClientEventsBase(ClientControlMain owner, bool trackViewState) : base(trackViewState) 
		{
			this._control = owner;
		}

		protected void AddNames(string[] propNames)
		{
			for (int i = 0; i < propNames.Length; i++)
				this._nameList.Add(propNames[i]);
		}

		protected virtual ArrayList GetClientEventNameList()
		{
			return this._nameList;
		}



		protected string GetProperty(int id)
		{
			ArrayList nl = this.GetClientEventNameList();
			if (id >= nl.Count || id < 0)
				throw new ArgumentException(string.Format(SR.GetString("LE_CE_GetProperty"), id));

			return (string)this.GetValue((string)nl[id], string.Empty);
		}

		protected void SetProperty(int id, string value)
		{
			ArrayList nl = this.GetClientEventNameList();
			if (id >= nl.Count || id < 0)
				throw new ArgumentException(string.Format(SR.GetString("LE_CE_SetProperty"), id));

			// Trimmed before the check, so surrounding spaces are allowed, but a space, comma,
			// quote or bracket inside the name is rejected.
			value = value.Trim();
			if (value.IndexOfAny(ClientControlClientEventsBase._illegalChars) >= 0)
				throw new ArgumentException(SR.GetString("LE_CE_InvalidChars"), value);

			this.SetValue((string)nl[id], value);
		}

		public override bool IsEmpty
		{
			get
			{
				ArrayList nl = this.GetClientEventNameList();
				int i = nl.Count;

				while (i-- > 0)
				{
					if (this.GetProperty(i).Length > 0)
						return false;
				}
				return true;
			}
		}

		public override string ToString()
		{
			if (this.IsEmpty)
				return string.Empty;

			string hasData = SR.GetString("LD_HasData");
			return (hasData != null) ? hasData : "(Has Data)";
		}

		protected override string ToOption()
		{
			if (this.IsEmpty)
				return string.Empty;

			Type t = this.GetType();
			string retVal = string.Empty;
			//lower case first character
			foreach (string prop in this.GetClientEventNameList())
			{
				// Each registered name must match a public property of the runtime type; unset
				// handlers read back as an empty string and are skipped.
				string val = t.GetProperty(prop).GetValue(this, null).ToString();

				if (!string.IsNullOrEmpty(val))
				{
					if (retVal.Length > 0)
						retVal += ",";
					// Only the first letter is lower-cased: Ended set to onEnd gives ended:onEnd.
					retVal += string.Format("{0}:{1}",
					(prop[0].ToString().ToLower() + prop.Substring(1)), val);
				}

			}

			return retVal;
		}
	}
}
