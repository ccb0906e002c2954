using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;

namespace CyveDex
{
	/// <summary>
	/// Shows an object's properties expanded in the designer and lets the designer write it as a
	/// call of its parameterless constructor followed by its properties.
	/// </summary>
	public class ObjectTypeConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo( ITypeDescriptorContext context, Type destinationType )
		{
			if ( destinationType == typeof( InstanceDescriptor ) )
			{
				return true;
			}
			return base.CanConvertTo( context, destinationType );
		}

		public override object ConvertTo( ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType )
		{
			if ( destinationType == typeof( InstanceDescriptor ) && value != null )
			{
				// Not complete: the designer sets the properties after construction.
				return new InstanceDescriptor( value.GetType( ).GetConstructor( Type.EmptyTypes ), null, false );
			}
			return base.ConvertTo( context, culture, value, destinationType );
		}
	}
}
