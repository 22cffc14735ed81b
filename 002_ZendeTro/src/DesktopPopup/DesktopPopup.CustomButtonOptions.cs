/*
 * Holds a tooltip string and image index for a custom button, starting as an empty string and -1.
 * The attached converter makes the object expandable in a property grid and shows "(options)" as
 * its one-line summary. Because instance creation is reported as supported, an edited sub-property
 * is applied by building a fresh object from the dictionary of property values.
 */
using System;
using System.ComponentModel;
using System.Collections;
using System.Globalization;
using System.ComponentModel.Design.Serialization;


namespace ZendeTro.DesktopPopup
{
	#region CustomButtonOptions Class

	[TypeConverter(typeof(CustomButtonOptionsTypeConverter))]
	[Description("CustomButtonOptions class")]
	public class CustomButtonOptions : Object
	{
		private string toolTip = "";
		private int imageIndex = -1;

		public CustomButtonOptions (string toolTip, int imageIndex)
		{
			this.toolTip = toolTip;
			this.imageIndex = imageIndex;
		}

		public CustomButtonOptions () : base()
		{
		}

		[Category("Behavior"),
		Description("The starting color of the gradient.")]
		public string ToolTip
		{
			get
			{ return toolTip; }
			set 
			{ toolTip = value;}
		}
		
		[Category("Appearance"),
		Description("The ending color of the gradient.")]
		public int ImageIndex
		{
			get
			{ return imageIndex; }
			set 
			{ imageIndex = value;}
		}
	}
	#endregion

	#region CustomButtonOptionsTypeConverter
	internal class CustomButtonOptionsTypeConverter : ExpandableObjectConverter 
	{
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, Object value, Type destinationType)
		{   
			if (destinationType == typeof(string) && value is ZendeTro.DesktopPopup.CustomButtonOptions)
			{
				return "(options)";
			}
			// Any other conversion goes to the expandable converter's default behaviour.
			return base.ConvertTo(context, culture, value, destinationType);
		}
			
		public override object CreateInstance(ITypeDescriptorContext context, IDictionary propertyValues) 
		{
			ZendeTro.DesktopPopup.CustomButtonOptions options = new ZendeTro.DesktopPopup.CustomButtonOptions();
			// The keys must match the property names. A missing ImageIndex unboxes null and
			// throws, while a missing ToolTip just becomes null.
			options.ImageIndex = (int)propertyValues["ImageIndex"];
			options.ToolTip= (string)propertyValues["ToolTip"];
			 
			return options;
		}

		public override bool GetCreateInstanceSupported (ITypeDescriptorContext context) 
		{
			return true;
		}
	}
	#endregion
}
