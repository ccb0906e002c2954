using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;

namespace CyveDex
{
	/// <summary>
	/// A value on a scale from which fills take the threshold's colour
	/// </summary>
	[TypeConverter(typeof(ObjectTypeConverter))]
	public class Threshold
	{
		private bool enabled;
		private double val;
		private Color markColor;

		public event PropertyChangedEventHandler PropertyChanged;

		public Threshold( )
		{
			enabled = true;
			val = 0.0;
			markColor = Color.Red;
		}

		/// <summary>
		/// Gets or sets whether the threshold is in use
		/// </summary>
		[DefaultValue(true)]
		public bool Enabled
		{
			get { return enabled; }
			set
			{
				if ( enabled != value )
				{
					enabled = value;
					OnPropertyChanged( "Enabled" );
				}
			}
		}

		/// <summary>
		/// Gets or sets the scale value of the threshold
		/// </summary>
		[DefaultValue(0.0)]
		public double Value
		{
			get { return val; }
			set
			{
				if ( val != value )
				{
					val = value;
					OnPropertyChanged( "Value" );
				}
			}
		}

		/// <summary>
		/// Gets or sets the colour of the threshold's mark and of the fill past it
		/// </summary>
		[DefaultValue(typeof(Color), "Red")]
		public Color MarkColor
		{
			get { return markColor; }
			set
			{
				if ( markColor != value )
				{
					markColor = value;
					OnPropertyChanged( "MarkColor" );
				}
			}
		}

		private void OnPropertyChanged( string PropertyName )
		{
			if ( PropertyChanged != null )
			{
				PropertyChanged( this, new PropertyChangedEventArgs( PropertyName ) );
			}
		}
	}

	/// <summary>
	/// The thresholds of a scale, kept sorted by Value
	/// </summary>
	public class ThresholdCollection : CollectionBase
	{
		private class ValueComparer : IComparer
		{
			public int Compare( object x, object y )
			{
				return ( (Threshold) x ).Value.CompareTo( ( (Threshold) y ).Value );
			}
		}

		private static readonly IComparer comparer = new ValueComparer( );

		public event PropertyChangedEventHandler PropertyChanged;

		/// <summary>
		/// Gets the threshold at an index, counted from the lowest value
		/// </summary>
		public Threshold this[int Index]
		{
			get { return (Threshold) List[Index]; }
		}

		/// <summary>
		/// Adds a threshold in its place by value
		/// </summary>
		public void Add( Threshold Item )
		{
			List.Add( Item );
		}

		protected override void OnValidate( object value )
		{
			if ( !( value is Threshold ) )
			{
				throw new ArgumentException( "Item is not a Threshold", "value" );
			}
		}

		protected override void OnInsertComplete( int index, object value )
		{
			( (Threshold) value ).PropertyChanged += OnItemChanged;
			OnItemChanged( value, new PropertyChangedEventArgs( "Value" ) );
		}

		protected override void OnRemoveComplete( int index, object value )
		{
			( (Threshold) value ).PropertyChanged -= OnItemChanged;
			OnChanged( );
		}

		protected override void OnSetComplete( int index, object oldValue, object newValue )
		{
			( (Threshold) oldValue ).PropertyChanged -= OnItemChanged;
			OnInsertComplete( index, newValue );
		}

		protected override void OnClear( )
		{
			foreach ( Threshold item in InnerList )
			{
				item.PropertyChanged -= OnItemChanged;
			}
		}

		protected override void OnClearComplete( )
		{
			OnChanged( );
		}

		private void OnItemChanged( object sender, PropertyChangedEventArgs e )
		{
			if ( e.PropertyName == "Value" )
			{
				InnerList.Sort( comparer );
			}
			OnChanged( );
		}

		private void OnChanged( )
		{
			if ( PropertyChanged != null )
			{
				PropertyChanged( this, new PropertyChangedEventArgs( "Thresholds" ) );
			}
		}
	}
}
