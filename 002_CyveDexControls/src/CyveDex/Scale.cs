using System;
using System.ComponentModel;
using System.Drawing;

namespace CyveDex
{
	/// <summary>
	/// The range of a slider and the axis drawn along it: tick marks, value labels and threshold
	/// marks. Values run from Minimum to Maximum, the other way round when AntiClockwise is set.
	/// </summary>
	[TypeConverter(typeof(ObjectTypeConverter))]
	public class Scale
	{
		private const int majorTick = 6;
		private const int minorTick = 3;
		/// <summary>
		/// Pixels wanted between major ticks
		/// </summary>
		private const float majorSpacing = 30.0f;
		/// <summary>
		/// Where the axes lie across the control, as a fraction of its width (or height): the
		/// needles run between them
		/// </summary>
		private const float nearAxis = 0.25f;
		private const float farAxis = 0.75f;

		private double minimum;
		private double maximum;
		private bool antiClockwise;
		private ThresholdCollection thresholds;

		public event PropertyChangedEventHandler PropertyChanged;
		public event ObjectSearchEventHandler ObjectSearch;

		public Scale( )
		{
			minimum = 0.0;
			maximum = 100.0;
			antiClockwise = false;
			thresholds = new ThresholdCollection( );
			thresholds.PropertyChanged += new PropertyChangedEventHandler( OnThresholdsChanged );
		}

		/// <summary>
		/// Gets or sets the value at the start of the scale
		/// </summary>
		[DefaultValue(0.0), Description("Gets or sets the value at the start of the scale")]
		public double Minimum
		{
			get { return minimum; }
			set
			{
				if ( minimum != value )
				{
					minimum = value;
					OnPropertyChanged( "Minimum" );
				}
			}
		}

		/// <summary>
		/// Gets or sets the value at the end of the scale
		/// </summary>
		[DefaultValue(100.0), Description("Gets or sets the value at the end of the scale")]
		public double Maximum
		{
			get { return maximum; }
			set
			{
				if ( maximum != value )
				{
					maximum = value;
					OnPropertyChanged( "Maximum" );
				}
			}
		}

		/// <summary>
		/// Gets or sets whether the scale runs the other way: from the top down on a vertical
		/// slider, from right to left on a horizontal one
		/// </summary>
		[DefaultValue(false), Description("Gets or sets whether the scale runs the other way")]
		public bool AntiClockwise
		{
			get { return antiClockwise; }
			set
			{
				if ( antiClockwise != value )
				{
					antiClockwise = value;
					OnPropertyChanged( "AntiClockwise" );
				}
			}
		}

		/// <summary>
		/// Gets the scale's thresholds
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Gets the scale's thresholds")]
		public ThresholdCollection Thresholds
		{
			get { return thresholds; }
		}

		/// <summary>
		/// Gives a value's place on the scale: 0 at Minimum, 1 at Maximum
		/// </summary>
		public float ValueToFraction( double Value )
		{
			return (float)( ( Value - minimum ) / ( maximum - minimum ) );
		}

		/// <summary>
		/// Draws the axes, ticks, labels and threshold marks
		/// </summary>
		/// <param name="g">The graphics to draw to</param>
		/// <param name="DrawRect">The area to draw in</param>
		/// <param name="Orientation">AntiClockwise for a vertical slider, Clockwise for a horizontal one</param>
		/// <param name="Font">Font of the labels</param>
		/// <param name="Offset">Margin at each end as a fraction of the length</param>
		public void Draw( Graphics g, Rectangle DrawRect, ScaleOrientations Orientation, Font Font, float Offset )
		{
			bool vertical = ( Orientation == ScaleOrientations.AntiClockwise );
			int length = vertical ? DrawRect.Height : DrawRect.Width;
			int across = vertical ? DrawRect.Width : DrawRect.Height;
			int origin = vertical ? DrawRect.Y : DrawRect.X;
			int acrossOrigin = vertical ? DrawRect.X : DrawRect.Y;
			double range = maximum - minimum;
			float usable = ( 1.0f - 2.0f * Offset ) * length;

			if ( range == 0.0 || double.IsNaN( range ) || double.IsInfinity( range ) || usable <= 0.0f )
			{
				return;
			}

			int near = acrossOrigin + (int)( nearAxis * across );
			int far = acrossOrigin + (int)( farAxis * across );
			int first = PositionOf( 0.0f, origin, length, Offset, vertical );
			int last = PositionOf( 1.0f, origin, length, Offset, vertical );

			Pen pen = new Pen( SystemColors.ControlText );
			Brush brush = new SolidBrush( SystemColors.ControlText );
			StringFormat format = new StringFormat( );

			DrawAcross( g, pen, vertical, near, first, near, last );
			DrawAcross( g, pen, vertical, far, first, far, last );

			// Major ticks on a 1, 2 or 5 step about majorSpacing pixels apart, a minor tick
			// halfway between.
			double raw = Math.Abs( range ) * majorSpacing / usable;
			double magnitude = Math.Pow( 10.0, Math.Floor( Math.Log10( raw ) ) );
			double norm = raw / magnitude;
			double step = ( norm <= 1.0 ? 1.0 : norm <= 2.0 ? 2.0 : norm <= 5.0 ? 5.0 : 10.0 ) * magnitude;
			double low = Math.Min( minimum, maximum );
			double high = Math.Max( minimum, maximum );
			double halfStep = step / 2.0;
			long firstIndex = (long) Math.Ceiling( low / halfStep - 1e-9 );
			long lastIndex = (long) Math.Floor( high / halfStep + 1e-9 );

			if ( vertical )
			{
				format.Alignment = StringAlignment.Far;
				format.LineAlignment = StringAlignment.Center;
			}
			else
			{
				format.Alignment = StringAlignment.Center;
				format.LineAlignment = StringAlignment.Near;
			}

			for ( long i = firstIndex; i <= lastIndex; i++ )
			{
				double val = i * halfStep;
				int pos = PositionOf( ValueToFraction( val ), origin, length, Offset, vertical );
				int tick = ( i % 2 == 0 ) ? majorTick : minorTick;

				DrawAcross( g, pen, vertical, near - tick, pos, near, pos );
				DrawAcross( g, pen, vertical, far, pos, far + tick, pos );

				if ( i % 2 == 0 )
				{
					string label = val.ToString( "G6" );
					if ( vertical )
					{
						g.DrawString( label, Font, brush, near - majorTick - 1, pos, format );
					}
					else
					{
						g.DrawString( label, Font, brush, pos, far + majorTick + 1, format );
					}
				}
			}

			// Enabled thresholds are marked by a line of their colour across the ticks.
			for ( int j = 0; j < thresholds.Count; j++ )
			{
				if ( thresholds[j].Enabled )
				{
					float frac = ValueToFraction( thresholds[j].Value );
					if ( frac >= 0.0f && frac <= 1.0f )
					{
						int pos = PositionOf( frac, origin, length, Offset, vertical );
						Pen markPen = new Pen( thresholds[j].MarkColor, 2 );
						DrawAcross( g, markPen, vertical, far, pos, far + majorTick, pos );
						markPen.Dispose( );
					}
				}
			}

			format.Dispose( );
			brush.Dispose( );
			pen.Dispose( );
		}

		/// <summary>
		/// Gives the pixel along the scale for a fraction, the way the needles place themselves
		/// </summary>
		private int PositionOf( float Fraction, int Origin, int Length, float Offset, bool Vertical )
		{
			double pos = Offset + ( 1.0 - 2.0 * Offset ) * Fraction;
			// A vertical slider grows upwards unless it runs anticlockwise; a horizontal one
			// grows to the right unless it does.
			if ( Vertical != antiClockwise )
			{
				pos = 1.0 - pos;
			}
			return Origin + (int) Math.Round( pos * Length );
		}

		/// <summary>
		/// Draws a line given as (along, across) coordinates
		/// </summary>
		private static void DrawAcross( Graphics g, Pen pen, bool Vertical, int Across1, int Along1, int Across2, int Along2 )
		{
			if ( Vertical )
			{
				g.DrawLine( pen, Across1, Along1, Across2, Along2 );
			}
			else
			{
				g.DrawLine( pen, Along1, Across1, Along2, Across2 );
			}
		}

		/// <summary>
		/// Hooks the scale up. A scale has no sources of its own.
		/// </summary>
		public void Connect( )
		{
		}

		/// <summary>
		/// Unhooks the scale
		/// </summary>
		public void Disconnect( )
		{
		}

		private void OnThresholdsChanged( object sender, PropertyChangedEventArgs e )
		{
			OnPropertyChanged( "Thresholds" );
		}

		private void OnPropertyChanged( string PropertyName )
		{
			if ( PropertyChanged != null )
			{
				PropertyChanged( this, new PropertyChangedEventArgs( PropertyName ) );
			}
		}
	}
}
