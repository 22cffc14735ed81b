namespace ZendeTro.Drawing
{
	using System;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Drawing.Drawing2D;
	using System.ComponentModel;
	using System.Globalization;
	
	
	/// <summary>
	/// The converter supplies the grid's text and expandable Color1/Color2 rows, and the editor
	/// paints the preview swatch beside them.
	/// </summary>
	[
	Description("GradientColors class"),
	Editor(typeof(GradientColorsUITypeEditor), typeof(UITypeEditor)),
	TypeConverter(typeof(GradientColorsTypeConverter))
	]
	public class GradientColors
	{
		Color	color1;
		Color	color2;

		/// <summary>
		/// Leaves both colours as default(Color), which is Color.Empty, until the properties are
		/// set.
		/// </summary>
		public GradientColors()
		{
		
		}

		public GradientColors (System.Drawing.Color color1, System.Drawing.Color color2)
		{
			this.color1		= color1;
			this.color2		= color2;
		}


		#region ------------- Properties ------------

		[
		Description("The starting color of the gradient.")
		]
		public Color Color1
		{
			get
			{
				return color1;
			}
			set
			{
				color1 = value;
			}
		}
		[
		Description("The ending color of the gradient.")
		]
		public Color Color2
		{
			get
			{
				return color2;
			}
			set
			{
				color2 = value;
			}
		}
		#endregion
	}
	
	// Class provides the conversion of property values to string representation.
	// Also defines the conversion of parameterized constructor call.
	// In this case the constructor:
	// public GradientColors (System.Drawing.Color color1, System.Drawing.Color color2)
	// is used.
	internal class GradientColorsTypeConverter : ExpandableObjectConverter
	{
		// Overrides the ConvertTo method of TypeConverter.
		public override object ConvertTo (ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
		{
			if ((destinationType == typeof(string)) && (value is GradientColors))
			{
				GradientColors gColors = (GradientColors) value;
				// Every value shows the same fixed label, so the grid shows the colours only
				// through the swatch and the expanded rows.
				return "(gradient)";
			}
			return base.ConvertTo (context, culture, value, destinationType);
		}
		
		public override object CreateInstance (ITypeDescriptorContext context, System.Collections.IDictionary propertyValues)
		{
			GradientColors gradientColors = new GradientColors ();
			
            // The keys must match the property names. A missing entry would make the unboxing cast
            // throw.
            gradientColors.Color1 = (Color) propertyValues["Color1"];
            gradientColors.Color2 = (Color) propertyValues["Color2"];
			return gradientColors;
		}
		
		// Indicates that the CreateInstance method is supported.
		public override bool GetCreateInstanceSupported (ITypeDescriptorContext context)
		{
			// Returning true makes the grid build a new instance through CreateInstance whenever a
			// sub-property is edited.
			return true;
		}
	}
	
	// Class provides a simple implementation that visually shows what the GradientColors look like
	// in the properties window.
	internal class GradientColorsUITypeEditor : UITypeEditor
	{

		// Indicates whether this editor supports painting a representation of the value.
		public override bool GetPaintValueSupported (ITypeDescriptorContext context)
		{
			return true;
		}
		
		// Paints a representative value of the given object to a provided canvas.
		// Allows the UITypeEditor to paint a representation of the value of a GradientColors object using the
		// same logic as PaintValue (in this case - fill the given rectangle with the gradient).
		// This method is called if GetPaintValueSupported returns true.
		public override void PaintValue (PaintValueEventArgs e)		
		{
			GradientColors gradCol = (GradientColors)e.Value;
			// An angle of 90 runs the gradient downward, with Color1 at the top edge and Color2 at
			// the bottom.
			using(LinearGradientBrush gradBrush = 
					  new LinearGradientBrush(e.Bounds, gradCol.Color1, gradCol.Color2, 90)) 
			{
				e.Graphics.FillRectangle(gradBrush, e.Bounds);
			}
		}
	}
}
