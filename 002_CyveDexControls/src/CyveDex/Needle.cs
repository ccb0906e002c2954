using System;
using System.ComponentModel;
using System.Drawing;

namespace CyveDex
{
	/// <summary>
	/// Base of the needles of a control: the value shown, how the mouse may change it, its fill
	/// and the channel it is bound to. A needle draws in fractions of its control's area, turned
	/// into pixels by ScaleX and ScaleY after SetUpScaling.
	/// </summary>
	[TypeConverter(typeof(ObjectTypeConverter))]
	public class Needle
	{
		protected bool enabled;
		protected bool visible;
		/// <summary>
		/// True while tempValue, a value previewed during a drag, is shown instead of the value
		/// </summary>
		protected bool useTempValue;
		protected double tempValue;
		protected CyveDex.Values.Value krtValue;
		protected Color color;
		protected bool fillEnabled;
		protected Color fillColor;
		protected FillStyles fillStyle;
		protected double fillStart;
		protected double fillFinish;
		/// <summary>
		/// Minimum of the scale the needle was last placed on
		/// </summary>
		protected double minimum;
		protected double xScale;
		protected double yScale;

		private int xOrigin;
		private int yOrigin;
		private bool updateOnDrag;
		private bool autoReturn;
		private double defaultValue;
		private string source;
		private object sourceChannel;

		public event PropertyChangedEventHandler PropertyChanged;
		/// <summary>
		/// Raised with ObjectSearchEventArgs to find the channel named by Source
		/// </summary>
		public event EventHandler ObjectSearch;

		public Needle( )
		{
			enabled = true;
			visible = true;
			useTempValue = false;
			tempValue = 0.0;
			krtValue = new CyveDex.Values.Double( 0.0 );
			color = Color.SteelBlue;
			fillEnabled = false;
			fillColor = Color.LimeGreen;
			fillStyle = FillStyles.Simple;
			fillStart = 0.4;
			fillFinish = 0.6;
			minimum = 0.0;
			updateOnDrag = true;
			autoReturn = false;
			defaultValue = 0.0;
			source = "";
		}

		#region Public Properties
		[Category("Needle"), DefaultValue(true),
		Description("Gets or sets whether the mouse can move the Needle")]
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

		[Category("Needle"), DefaultValue(true),
		Description("Gets or sets whether the Needle is drawn")]
		public bool Visible
		{
			get { return visible; }
			set
			{
				if ( visible != value )
				{
					visible = value;
					OnPropertyChanged( "Visible" );
				}
			}
		}

		[Category("Needle"), DefaultValue(true),
		Description("Gets or sets whether the Value follows the mouse while the Needle is dragged")]
		public bool UpdateOnDrag
		{
			get { return updateOnDrag; }
			set
			{
				if ( updateOnDrag != value )
				{
					updateOnDrag = value;
					OnPropertyChanged( "UpdateOnDrag" );
				}
			}
		}

		[Category("Needle"), DefaultValue(false),
		Description("Gets or sets whether the Needle returns to its DefaultValue when the mouse is released")]
		public bool AutoReturn
		{
			get { return autoReturn; }
			set
			{
				if ( autoReturn != value )
				{
					autoReturn = value;
					OnPropertyChanged( "AutoReturn" );
				}
			}
		}

		[Category("Needle"), DefaultValue(0.0),
		Description("Gets or sets the Value of the Needle")]
		public double Value
		{
			get { return krtValue.ToDouble( ); }
			set
			{
				// A value set ends any preview of a drag.
				if ( useTempValue || krtValue.ToDouble( ) != value )
				{
					krtValue = new CyveDex.Values.Double( value );
					useTempValue = false;
					OnPropertyChanged( "Value" );
				}
			}
		}

		[Category("Needle"), DefaultValue(0.0),
		Description("Gets or sets the Value the Needle returns to with AutoReturn")]
		public double DefaultValue
		{
			get { return defaultValue; }
			set
			{
				if ( defaultValue != value )
				{
					defaultValue = value;
					OnPropertyChanged( "DefaultValue" );
				}
			}
		}

		[Category("Needle"), DefaultValue(typeof(Color), "SteelBlue"),
		Description("Gets or sets the colour of the Needle")]
		public Color Color
		{
			get { return color; }
			set
			{
				if ( color != value )
				{
					color = value;
					OnPropertyChanged( "Color" );
				}
			}
		}

		[Category("Fill"), DefaultValue(false),
		Description("Gets or sets whether a fill is drawn behind the Needle")]
		public bool FillEnabled
		{
			get { return fillEnabled; }
			set
			{
				if ( fillEnabled != value )
				{
					fillEnabled = value;
					OnPropertyChanged( "FillEnabled" );
				}
			}
		}

		[Category("Fill"), DefaultValue(typeof(Color), "LimeGreen"),
		Description("Gets or sets the colour of the fill")]
		public Color FillColor
		{
			get { return fillColor; }
			set
			{
				if ( fillColor != value )
				{
					fillColor = value;
					OnPropertyChanged( "FillColor" );
				}
			}
		}

		[Category("Fill"), DefaultValue(typeof(FillStyles), "Simple"),
		Description("Gets or sets how the fill is coloured")]
		public FillStyles FillStyle
		{
			get { return fillStyle; }
			set
			{
				if ( fillStyle != value )
				{
					fillStyle = value;
					OnPropertyChanged( "FillStyle" );
				}
			}
		}

		[Category("Fill"), DefaultValue(0.4),
		Description("Gets or sets the Start of the fill, as a proportion of the width of the parent control (0..1)")]
		public double FillStart
		{
			get { return fillStart; }
			set
			{
				if ( fillStart != value )
				{
					fillStart = value;
					OnPropertyChanged( "FillStart" );
				}
			}
		}

		[Category("Fill"), DefaultValue(0.6),
		Description("Gets or sets the Finish of the fill, as a proportion of the width of the parent control (0..1)")]
		public double FillFinish
		{
			get { return fillFinish; }
			set
			{
				if ( fillFinish != value )
				{
					fillFinish = value;
					OnPropertyChanged( "FillFinish" );
				}
			}
		}

		[Category("Source"), DefaultValue(""),
		Description("Gets or sets the name of the channel the Needle is bound to")]
		public string Source
		{
			get { return source; }
			set
			{
				if ( source != value )
				{
					source = value;
					OnPropertyChanged( "Source" );
					FindSource( );
				}
			}
		}

		/// <summary>
		/// Gets or sets the channel the Needle is bound to
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public object SourceChannel
		{
			get { return sourceChannel; }
			set
			{
				if ( sourceChannel != value )
				{
					sourceChannel = value;
					OnPropertyChanged( "SourceChannel" );
				}
			}
		}
		#endregion

		/// <summary>
		/// Returns true while every property holds its default value
		/// </summary>
		public bool IsDefaultState( )
		{
			foreach ( PropertyDescriptor prop in TypeDescriptor.GetProperties( this ) )
			{
				DefaultValueAttribute def = (DefaultValueAttribute) prop.Attributes[typeof( DefaultValueAttribute )];
				if ( def != null && !object.Equals( def.Value, prop.GetValue( this ) ) )
				{
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// Binds the Needle to the channel named by Source
		/// </summary>
		public void Connect( )
		{
			FindSource( );
		}

		/// <summary>
		/// Drops the Needle's channel
		/// </summary>
		public void Disconnect( )
		{
			SourceChannel = null;
		}

		/// <summary>
		/// Sets the value from a position along the scale
		/// </summary>
		/// <param name="Fraction">The position, 0 at the scale's Minimum and 1 at its Maximum</param>
		/// <param name="DragRelease">True when the mouse is released</param>
		/// <param name="objScale">The scale the needle is on</param>
		public void SetValueFromInput( double Fraction, bool DragRelease, Scale objScale )
		{
			double val = objScale.Minimum + Fraction * ( objScale.Maximum - objScale.Minimum );

			// Without UpdateOnDrag, a drag only previews the value.
			if ( !DragRelease && !updateOnDrag )
			{
				useTempValue = true;
				tempValue = val;
				OnPropertyChanged( "TempValue" );
			}
			else
			{
				Value = val;
			}
		}

		/// <summary>
		/// Takes the area the needle draws in for ScaleX and ScaleY
		/// </summary>
		protected void SetUpScaling( Rectangle DrawRect )
		{
			xOrigin = DrawRect.X;
			yOrigin = DrawRect.Y;
			xScale = DrawRect.Width;
			yScale = DrawRect.Height;
		}

		/// <summary>
		/// Gives the pixel for a fraction of the draw area's width
		/// </summary>
		protected int ScaleX( double Fraction )
		{
			return xOrigin + (int) Math.Round( Fraction * xScale );
		}

		/// <summary>
		/// Gives the pixel for a fraction of the draw area's height
		/// </summary>
		protected int ScaleY( double Fraction )
		{
			return yOrigin + (int) Math.Round( Fraction * yScale );
		}

		/// <summary>
		/// Gives a value's place on a scale, 0 at its Minimum and 1 at its Maximum
		/// </summary>
		protected double ValueToFraction( double Value, Scale objScale )
		{
			minimum = objScale.Minimum;
			return objScale.ValueToFraction( Value );
		}

		protected void OnPropertyChanged( string PropertyName )
		{
			if ( PropertyChanged != null )
			{
				PropertyChanged( this, new PropertyChangedEventArgs( PropertyName ) );
			}
		}

		/// <summary>
		/// Looks up the channel named by Source through ObjectSearch
		/// </summary>
		private void FindSource( )
		{
			ObjectSearchEventArgs args = new ObjectSearchEventArgs( source );
			if ( source != null && source.Length > 0 && ObjectSearch != null )
			{
				ObjectSearch( this, args );
			}
			SourceChannel = args.Result;
		}
	}
}
