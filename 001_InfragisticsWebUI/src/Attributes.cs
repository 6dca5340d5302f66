/*
 * Design-time attributes of the client objects' properties: localized description and category,
 * read through SR, and the client event settings that the designer's editors read.
 */
using System;
using System.ComponentModel;

namespace Infragistics.Web.UI
{
	[AttributeUsage(AttributeTargets.All)]
	public sealed class LocalizedDescriptionAttribute : DescriptionAttribute
	{
		private bool _localized;

		public LocalizedDescriptionAttribute(string key) : base(key)
		{
		}

		public override string Description
		{
			get
			{
				if (!this._localized)
				{
					this._localized = true;
					this.DescriptionValue = SR.GetString(base.Description) ?? base.Description;
				}
				return base.Description;
			}
		}
	}

	[AttributeUsage(AttributeTargets.All)]
	public sealed class LocalizedCategoryAttribute : CategoryAttribute
	{
		public LocalizedCategoryAttribute(string key) : base(key)
		{
		}

		protected override string GetLocalizedString(string value)
		{
			return SR.GetString(value);
		}
	}

	/// <summary>
	/// Whether the designer switches to design view after the property's editor closes.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class SwitchToDesignViewAttribute : Attribute
	{
		public SwitchToDesignViewAttribute(bool switchToDesignView)
		{
			this.SwitchToDesignView = switchToDesignView;
		}

		public bool SwitchToDesignView { get; private set; }
	}

	/// <summary>
	/// The client event handler's arguments, as pairs of name and type.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class ClientSideEventArgumentsAttribute : Attribute
	{
		public ClientSideEventArgumentsAttribute(params string[] arguments)
		{
			this.Arguments = arguments;
		}

		public string[] Arguments { get; private set; }
	}
}
