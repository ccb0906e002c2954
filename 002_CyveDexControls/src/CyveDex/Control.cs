using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CyveDex
{
	/// <summary>
	/// Base of the library's controls. A change asks for a repaint through AddToQueue; the paint
	/// then calls Repaint, which the controls override to draw themselves.
	/// </summary>
	public class Control : System.Windows.Forms.Control
	{
		/// <summary>
		/// True at construction and after each resize, until a derived control has rebuilt its
		/// cached pictures
		/// </summary>
		protected bool resized;

		private bool queued;
		private bool fullRedraw;
		private Rectangle displayRectangle;
		private ToolTip toolTip;
		private string toolTipText;

		public event PropertyChangedEventHandler PropertyChanged;
		public event ObjectSearchEventHandler ObjectSearch;

		public Control( ) : base( )
		{
			// The control paints its whole area itself, background included.
			SetStyle( ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.Opaque, true );
			resized = true;
			toolTipText = "";
			CalculateDisplayRectangle( );
		}

		protected override void Dispose( bool disposing )
		{
			if ( disposing && toolTip != null )
			{
				toolTip.Dispose( );
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Gets or sets the text of the control's tooltip
		/// </summary>
		[Category("Appearance"), DefaultValue(""),
		Description("Gets or sets the text of the control's tooltip")]
		public string ToolTipText
		{
			get
			{
				return toolTipText;
			}
			set
			{
				if ( toolTipText != value )
				{
					toolTipText = value;
					if ( toolTip == null )
					{
						toolTip = new ToolTip( );
					}
					toolTip.SetToolTip( this, value );
					OnPropertyChanged( "ToolTipText" );
				}
			}
		}

		/// <summary>
		/// The area the control draws in. It starts at (0,0).
		/// </summary>
		public override Rectangle DisplayRectangle
		{
			get
			{
				return displayRectangle;
			}
		}

		/// <summary>
		/// Works out the DisplayRectangle from the client area
		/// </summary>
		protected void CalculateDisplayRectangle( )
		{
			displayRectangle = new Rectangle( 0, 0, ClientSize.Width, ClientSize.Height );
		}

		/// <summary>
		/// Clips the drawing to the DisplayRectangle
		/// </summary>
		protected void SetDisplayRegion( Graphics g )
		{
			g.SetClip( displayRectangle );
		}

		/// <summary>
		/// Asks for a repaint
		/// </summary>
		/// <param name="FullRedraw">True if the static parts must be drawn again too</param>
		protected void AddToQueue( bool FullRedraw )
		{
			queued = true;
			fullRedraw = fullRedraw || FullRedraw;
			Invalidate( );
		}

		/// <summary>
		/// Draws the control. The base paints the background.
		/// </summary>
		/// <param name="FullRedraw">True if the static parts must be drawn again</param>
		/// <param name="g">The graphics to draw to</param>
		public virtual void Repaint( bool FullRedraw, Graphics g )
		{
			g.Clear( BackColor );
		}

		protected override void OnPaint( PaintEventArgs e )
		{
			if ( ClientSize.Width > 0 && ClientSize.Height > 0 )
			{
				// A paint that was not asked for through AddToQueue (the window was uncovered)
				// draws everything.
				Repaint( fullRedraw || !queued, e.Graphics );
			}
			queued = false;
			fullRedraw = false;
			base.OnPaint( e );
		}

		protected override void OnResize( EventArgs e )
		{
			resized = true;
			CalculateDisplayRectangle( );
			AddToQueue( true );
			base.OnResize( e );
		}

		/// <summary>
		/// Raises PropertyChanged
		/// </summary>
		protected void OnPropertyChanged( string PropertyName )
		{
			if ( PropertyChanged != null )
			{
				PropertyChanged( this, new PropertyChangedEventArgs( PropertyName ) );
			}
		}

		/// <summary>
		/// Called when a part of the control (scale, needle) changed
		/// </summary>
		protected virtual void OnChildPropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			AddToQueue( true );
		}

		/// <summary>
		/// Called when a part of the control searches for an object by name; passes the search on
		/// to the host through ObjectSearch
		/// </summary>
		protected virtual void OnObjectSearch( object sender, EventArgs e )
		{
			if ( ObjectSearch != null )
			{
				ObjectSearch( this, e );
			}
		}

		/// <summary>
		/// Hooks the control up to its sources
		/// </summary>
		public virtual void Connect( )
		{
		}

		/// <summary>
		/// Unhooks the control from its sources
		/// </summary>
		public virtual void Disconnect( )
		{
		}

		/// <summary>
		/// Draws a 3-D border inside a rectangle. Raised is lighter at the top and left and darker
		/// at the bottom and right, Sunken the other way round, Flat plain.
		/// </summary>
		public static void DrawSquareBorder( Graphics g, Rectangle rect, BorderType type, Color color, int width )
		{
			Color topLeft = color;
			Color bottomRight = color;
			if ( type == BorderType.Raised )
			{
				topLeft = ControlPaint.Light( color );
				bottomRight = ControlPaint.Dark( color );
			}
			else if ( type == BorderType.Sunken )
			{
				topLeft = ControlPaint.Dark( color );
				bottomRight = ControlPaint.Light( color );
			}

			Pen penTopLeft = new Pen( topLeft );
			Pen penBottomRight = new Pen( bottomRight );
			for ( int i = 0; i < width; i++ )
			{
				int left = rect.Left + i;
				int top = rect.Top + i;
				int right = rect.Right - 1 - i;
				int bottom = rect.Bottom - 1 - i;
				g.DrawLine( penTopLeft, left, top, right, top );
				g.DrawLine( penTopLeft, left, top, left, bottom );
				g.DrawLine( penBottomRight, left, bottom, right, bottom );
				g.DrawLine( penBottomRight, right, top, right, bottom );
			}
			penTopLeft.Dispose( );
			penBottomRight.Dispose( );
		}
	}
}
