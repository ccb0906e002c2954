using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;

using CyveDex;
using CyveDex.Channels;

namespace CyveDex.Controls
{
	/// <summary>
	/// Base class for slider controls
	/// </summary>
	public class SliderBase : Control
    {
        protected Bitmap        bmpBackground;
        protected float         offset;
        protected PropertyChangedEventHandler
                    propertyHdlr;
        protected ObjectSearchEventHandler
                    searchHdlr;

        // Scale
        protected Scale         scale;

        protected ScaleOrientations orientation;
        protected bool          useSourceFormat;

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        #region Constructor & destructor
        /// <summary>
        /// Constructor
        /// </summary>
        public SliderBase( ) : base( )
        {
            InitializeComponent( );

            offset              = 0;
            bmpBackground       = null;
            orientation         = ScaleOrientations.AntiClockwise;
            scale               = new Scale( );
            useSourceFormat     = true;

            // The handlers are kept in fields so the same delegate instances can later be detached
            // from the scale.
            propertyHdlr        = new PropertyChangedEventHandler( this.OnChildPropertyChanged );
            searchHdlr          = new ObjectSearchEventHandler( OnObjectSearch );

            scale.PropertyChanged   += propertyHdlr;
            scale.ObjectSearch      += searchHdlr;
        }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
                if ( bmpBackground != null )
                {
                    bmpBackground.Dispose( );
                }

				if ( components != null )
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			//
			// SliderBase
			//
			this.Name = "SliderBase";
			this.Size = new System.Drawing.Size(96, 200);
		}
		#endregion

		/// <summary>
		/// Gets the offset as a fraction of the control's dimension.  This depends on the 
		/// control's orientation
		/// </summary>
		/// <returns>The Offset as a fraction of the control's dimension</returns>
		protected float GetOffsetRatio(Graphics g)
		{
			// Vertical sliders keep half a text line of margin at each end so the end labels fit.
			// Example: text height 14 on a 200 px display gives 0.035. Horizontal sliders use a
			// fixed 5% margin.
			if ( orientation == ScaleOrientations.AntiClockwise )
			{
				SizeF txtSize   = g.MeasureString("A", Font);
				return 0.5f * txtSize.Height / DisplayRectangle.Height;
			}
			else
			{
				return 0.05f;
			}
		}

		/// <summary>
		/// Gets the SliderBase's Scale object
		/// </summary>
		[Category("Slider"), 
		Description("Gets the control's Scale object"),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Scale Scale 
		{
			get 
			{
				return scale;
			}
		}

		/// <summary>
		/// Determines whether the designer should serialize the Scale property
		/// </summary>
		/// <returns>Always true</returns>
		private bool ShouldSerializeScale() 
		{
			return true;
		}

		/// <summary>
		/// Resets the Scale property back to its default values
		/// </summary>
		public void ResetScale( ) 
		{
			// The handlers move from the old Scale to the new one, as the constructor attached them.
			scale.PropertyChanged   -= propertyHdlr;
			scale.ObjectSearch      -= searchHdlr;
			scale = new Scale( );
			scale.PropertyChanged   += propertyHdlr;
			scale.ObjectSearch      += searchHdlr;
		}


		/// <summary>
		/// Gets or sets the Orientation of the Slider
		/// </summary>
		[Category("Slider"), 
		DefaultValue(System.Windows.Forms.Orientation.Vertical),
		Description("Gets or sets the Orientation of the Slider")]
		public virtual System.Windows.Forms.Orientation Orientation
		{
			get 
			{
				if ( orientation == ScaleOrientations.Clockwise )
				{
					return System.Windows.Forms.Orientation.Horizontal;
				}
				else
				{
					return System.Windows.Forms.Orientation.Vertical;
				}
			}
			set
			{
				ScaleOrientations newSO;
				if ( value == System.Windows.Forms.Orientation.Horizontal )
				{
					newSO = ScaleOrientations.Clockwise;
				}
				else
				{
					newSO = ScaleOrientations.AntiClockwise;
				}

				// Assign new value & update
				if ( orientation != newSO )
				{
					orientation = newSO;
					AddToQueue( true );
					OnPropertyChanged( "Orientation" );
				}
			}

		}


		/// <summary>
		/// Gets or sets whether the Slider gets its ToolTip, Minimum and Maximum from the
		/// Source of it's primary Needle
		/// </summary>
		[Category("Slider"), 
		Description("Gets or sets whether the Slider gets its ToolTip, Minimum and Maximum from the Source of it's primary Needle"),
		DefaultValue(true)]
		public virtual bool UseSourceFormat
		{
			get 
			{
				return useSourceFormat;
			}
			set 
			{
				if ( useSourceFormat != value )
				{
					useSourceFormat = value;
					// Only tooltip and range depend on this, so the scale is not fully redrawn.
					AddToQueue( false ); // No need to redraw whole scale
					OnPropertyChanged( "UseSourceFormat" );
				}
			}
		}

		/// <summary>
		/// Calculates the relative position of the mouse along the slider's indicator
		/// </summary>
		/// <param name="XPos">Mouse X position</param>
		/// <param name="YPos">Mouse Y position</param>
		/// <returns>A value between 0 and 1 representing the relative position along the slider's path</returns>
		protected double PositionToFraction(int XPos, int YPos)
		{
			double fraction;

			// First calculate relative position on path as value between 0 and 1
			Rectangle drawRect = this.DisplayRectangle;
			// Vertical sliders map Y to the fraction and horizontal sliders map X. The Y mapping
			// is reversed unless the scale runs anticlockwise, because screen Y grows downwards.
			// Example: height 200 and YPos 50 give 0.75 for a normal scale.
			if ( orientation == ScaleOrientations.AntiClockwise )
			{
				if ( !scale.AntiClockwise )
				{
					fraction = 1.0 - ( YPos / (double) drawRect.Height );
				}
				else
				{
					fraction = ( YPos / (double) drawRect.Height );
				}
			}
			else // Clockwise
			{
				if ( scale.AntiClockwise )
				{
					fraction = 1.0 - ( XPos / (double) drawRect.Width );
				}
				else
				{
					fraction = ( XPos / (double) drawRect.Width );
				}
			}

			// Truncate value so it's in range
			if ( fraction > 1.0f - offset )
			{
				fraction = 1.0f - offset;
			}
			else if ( fraction < offset )
			{
				fraction = offset;
			}

			// Adjust values so they are scale range related
			fraction = ( fraction - offset ) / ( 1.0f - 2.0f * offset);

			return fraction;
		}


		/// <summary>
		/// Sets up control's parameter from channel
		/// </summary>
		/// <param name="Needle">The Needle to base the parameters on</param>
		protected void SetFormat( SliderNeedle Needle )
		{
			// With source format off, the tooltip and range set by the user are kept as they are.
			if ( useSourceFormat )
			{
				IInfoChannel		info;

				info = Needle.SourceChannel as IInfoChannel;

				if ( info != null )
				{

					// A null tooltip becomes an empty string so the control always gets a string.
					ToolTipText = ( info.ToolTip != null ) ? info.ToolTip : "";
					INumericChannel num = info as INumericChannel;

					// Only numeric channels carry a range. Other info channels set just the
					// tooltip.
					if ( num != null )
					{
						scale.Minimum   = num.Minimum;
						scale.Maximum   = num.Maximum;
					}
				}
			}
		}

		/// <summary>
		/// Hooks up control
		/// </summary>
		public override void Connect()
		{
			if ( scale != null )
			{
				scale.Connect( );
			}
		}

		/// <summary>
		/// Unhooks control
		/// </summary>
		public override void Disconnect()
		{
			if ( scale != null )
			{
				scale.Disconnect( );
			}
		}

	}
}
