/*
 * Tests for the Slider and SliderMultiNeedle controls that run without showing a form. Each test
 * builds its own control with Make, paints it into bitmaps and checks pixel colours with Has.
 * Mouse and drop input reaches the control's protected handlers through reflection. Needle sources
 * are resolved by stub channels that Bind hands back through ObjectSearch, so no state is shared
 * between tests.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using CyveDex;
using CyveDex.Channels;
using CyveDex.Controls;
using Xunit;

namespace CyveDexControls.Tests
{
	public class SliderTests
	{
		/// <summary>
		/// Numeric channel stub whose Minimum and Maximum the tests expect to be copied onto the
		/// scale when a needle's Source names it.
		/// </summary>
		class Channel : INumericChannel
		{
			public string ToolTip { get; set; }
			public double Minimum { get; set; }
			public double Maximum { get; set; }
		}

		/// <summary>
		/// Channel with only a tooltip, used to check that the scale range is left as it was.
		/// </summary>
		class InfoChannel : IInfoChannel
		{
			public string ToolTip { get; set; }
		}

		// A horizontal slider of 200 x 100 keeps a 5 % margin at each end: value v lies at
		// x = 10 + 1.8 v on the 0..100 scale, the needles and fills across the middle.
		static T Make<T>( Orientation orientation ) where T : SliderBase, new( )
		{
			T s = new T( );
			// The vertical shape is 100 x 200, so both orientations share a 200-pixel length and
			// (100, 100) is the centre of either; the press-and-drag test relies on this to expect
			// 50.
			s.Orientation = orientation;
			s.Size = orientation == Orientation.Horizontal ? new Size( 200, 100 ) : new Size( 100, 200 );
			// Painted once so the control has drawn itself at this size before any mouse event;
			// the image is thrown away.
			Paint( s ).Dispose( );
			return s;
		}

		static Bitmap Paint( SliderBase s )
		{
			Bitmap bmp = new Bitmap( s.Width, s.Height );
			using ( Graphics g = Graphics.FromImage( bmp ) )
			{
				// Draws into the bitmap's Graphics, so no window handle or visible form is needed.
				s.Repaint( true, g );
			}
			// The caller owns the bitmap and disposes it.
			return bmp;
		}

		static void Mouse( System.Windows.Forms.Control c, string handler, int x, int y )
		{
			// OnMouseDown, OnMouseMove and OnMouseUp are protected, hence NonPublic | Instance;
			// the method is looked up on Control, but Invoke dispatches virtually, so the slider's
			// override runs. The event is a single left click with no wheel delta.
			typeof( System.Windows.Forms.Control ).GetMethod( handler, BindingFlags.NonPublic | BindingFlags.Instance )
				.Invoke( c, new object[] { new MouseEventArgs( MouseButtons.Left, 1, x, y, 0 ) } );
		}

		static void Drag( System.Windows.Forms.Control c, int x0, int y0, int x1, int y1 )
		{
			// A single move, so the drag jumps straight from the first point to the second.
			Mouse( c, "OnMouseDown", x0, y0 );
			Mouse( c, "OnMouseMove", x1, y1 );
			Mouse( c, "OnMouseUp", x1, y1 );
		}

		/// <summary>
		/// Scans an inclusive rectangle, by default rows 45..55 across the middle where needles and
		/// fills lie. Colours are compared by ToArgb because Color equality also compares names,
		/// and a pixel read back never equals a named colour such as Color.Red.
		/// </summary>
		static bool Has( Bitmap bmp, Color color, int x0, int x1, int y0 = 45, int y1 = 55 )
		{
			for ( int x = Math.Max( x0, 0 ); x <= x1 && x < bmp.Width; x++ )
				for ( int y = y0; y <= y1; y++ )
					if ( bmp.GetPixel( x, y ).ToArgb( ) == color.ToArgb( ) )
						return true;
			return false;
		}

		static int X( double v )
		{
			// For example X(0) = 10, X(35) = 73, X(50) = 100, X(65) = 127 and X(100) = 190.
			return (int) Math.Round( 10 + 1.8 * v );
		}

		static Channel Bind( SliderBase s, string name, double min, double max )
		{
			// Returns the channel so a test can check by identity that it was the one resolved.
			Channel channel = new Channel { ToolTip = name + " tip", Minimum = min, Maximum = max };
			s.ObjectSearch += ( sender, e ) =>
			{
				ObjectSearchEventArgs search = (ObjectSearchEventArgs) e;
				// Answers only its own name and leaves Result alone otherwise, so several Binds on
				// one control can coexist, as with "power" and "gain".
				if ( search.Name == name ) search.Result = channel;
			};
			return channel;
		}

		/// <summary>
		/// A press at the far end sets Maximum, 100, unless AntiClockwise reverses the scale, which
		/// gives 0. The top edge is the far end of a vertical slider and x = 199 of a horizontal
		/// one. A move to the centre gives 50 either way; release keeps the value and gives up
		/// mouse capture.
		/// </summary>
		[Theory]
		[InlineData( Orientation.Vertical, false, 50, 0, 100.0 )]
		[InlineData( Orientation.Vertical, true, 50, 0, 0.0 )]
		[InlineData( Orientation.Horizontal, false, 199, 50, 100.0 )]
		[InlineData( Orientation.Horizontal, true, 199, 50, 0.0 )]
		public void PressAndDragSetTheValueInBothOrientationsAndDirections( Orientation o, bool anti, int x, int y, double atEnd )
		{
			Slider s = Make<Slider>( o );
			s.Scale.AntiClockwise = anti;

			Mouse( s, "OnMouseDown", x, y );
			Assert.Equal( atEnd, s.Needle.Value, 3 );
			Mouse( s, "OnMouseMove", 100, 100 );
			Assert.Equal( 50.0, s.Needle.Value, 3 );
			Mouse( s, "OnMouseUp", 100, 100 );
			Assert.Equal( 50.0, s.Needle.Value, 3 );
			Assert.False( s.Capture );
		}

		[Theory]
		[InlineData( false )]
		[InlineData( true )]
		public void ScaleDrawsTicksAndLabelsAlongItsDirection( bool anti )
		{
			Slider s = Make<Slider>( Orientation.Horizontal );
			// A range of 0..1000 makes the end label "1000" wider than "0", so the label count
			// below can tell the two ends apart.
			s.Scale.Maximum = 1000;
			s.Scale.AntiClockwise = anti;
			Bitmap bmp = Paint( s );

			// A major tick above the upper axis at each end, none between the ticks
			Assert.True( Has( bmp, SystemColors.ControlText, 10, 10, 20, 24 ) );
			Assert.True( Has( bmp, SystemColors.ControlText, 190, 190, 20, 24 ) );
			Assert.False( Has( bmp, SystemColors.ControlText, 15, 15, 20, 24 ) );
			// The wide label "1000" stands at the Maximum's end, "0" at the other
			int left = 0, right = 0;
			// Counts the columns within 24 pixels of each edge that hold label text in rows
			// 83..99; the wider "1000" marks more columns at its end.
			for ( int x = 0; x < 24; x++ )
			{
				if ( Has( bmp, SystemColors.ControlText, x, x, 83, 99 ) ) left++;
				if ( Has( bmp, SystemColors.ControlText, 199 - x, 199 - x, 83, 99 ) ) right++;
			}
			Assert.True( anti ? left > right : right > left );

			Mouse( s, "OnMouseDown", 100, 50 );
			// The centre, x = 100, is half of 0..1000.
			Assert.Equal( 500.0, s.Needle.Value, 3 );
		}

		[Theory]
		[InlineData( SliderNeedleStyles.Handle )]
		[InlineData( SliderNeedleStyles.Arrow )]
		[InlineData( SliderNeedleStyles.ReverseArrow )]
		[InlineData( SliderNeedleStyles.Line )]
		public void NeedleDrawsInItsColourAtItsValueAndPinsPastTheEnds( SliderNeedleStyles style )
		{
			Slider s = Make<Slider>( Orientation.Horizontal );
			s.Needle.Style = style;
			s.Needle.Color = Color.Red;
			s.Needle.Value = 50;

			Bitmap bmp = Paint( s );
			// The needle at 50 sits at x = 100, so it is looked for within 6 pixels of it.
			Assert.True( Has( bmp, Color.Red, 94, 106 ) );
			Assert.False( Has( bmp, Color.Red, 0, 199, 0, 20 ) );   // outside Start..Finish

			s.Needle.Value = 150;
			bmp = Paint( s );
			// Value 150 is past Maximum 100; the needle is found only beyond the scale end rather
			// than anywhere up to x = 180.
			Assert.False( Has( bmp, Color.Red, 0, 180 ) );
			Assert.True( Has( bmp, Color.Red, 191, 199 ) );   // the scale ends at 190

			s.Needle.Value = -50;
			bmp = Paint( s );
			// Value -50 pins the needle into the left margin, x 0..9.
			Assert.True( Has( bmp, Color.Red, 0, 9 ) );
			Assert.False( Has( bmp, Color.Red, 20, 199 ) );
		}

		[Fact]
		public void SimpleFillRunsFromTheCentrePointOrTheMinimumToTheValue( )
		{
			Slider s = Make<Slider>( Orientation.Horizontal );
			s.Needle.FillEnabled = true;
			s.Needle.FillColor = Color.Lime;
			s.Needle.CentrePoint = 50;
			s.Needle.Value = 80;

			Bitmap bmp = Paint( s );
			// With CentrePoint 50 and value 80, the fill spans 50..80: X(65) = 127 lies inside,
			// X(35) = 73 and X(90) = 172 lie outside.
			Assert.True( Has( bmp, Color.Lime, X( 65 ), X( 65 ) ) );
			Assert.False( Has( bmp, Color.Lime, X( 35 ), X( 35 ) ) );
			Assert.False( Has( bmp, Color.Lime, X( 90 ), X( 90 ) ) );

			s.Needle.Centred = false;
			// With Centred off the fill runs from the scale minimum, so 35 is now covered.
			Assert.True( Has( Paint( s ), Color.Lime, X( 35 ), X( 35 ) ) );
		}

		[Fact]
		public void HardAndBandedFillsFollowTheThresholds( )
		{
			SliderMultiNeedle s = Make<SliderMultiNeedle>( Orientation.Horizontal );
			s.Scale.Thresholds.Add( new Threshold { Value = 70, MarkColor = Color.Red } );
			// The thresholds are added out of value order: 70 first, then 30.
			s.Scale.Thresholds.Add( new Threshold { Value = 30, MarkColor = Color.Yellow } );
			SliderNeedle n = s.Needles[0];
			n.FillEnabled = true;
			n.FillColor = Color.Lime;
			n.FillStyle = FillStyles.Hard;
			n.Value = 90;

			// Hard: the fill colour up to the first threshold, then the colour of each threshold
			// passed, up to the value
			Bitmap bmp = Paint( s );
			Assert.True( Has( bmp, Color.Lime, X( 15 ), X( 15 ) ) );
			Assert.True( Has( bmp, Color.Yellow, X( 50 ), X( 50 ) ) );
			Assert.True( Has( bmp, Color.Red, X( 80 ), X( 80 ) ) );
			// X(95) = 181 lies past the value of 90, so the fill stops before it.
			Assert.False( Has( bmp, Color.Red, X( 95 ), X( 95 ) ) );

			n.Value = 20;
			bmp = Paint( s );
			Assert.True( Has( bmp, Color.Lime, X( 10 ), X( 10 ) ) );
			// At value 20 no threshold is passed, so only the fill colour is drawn and 50 stays
			// empty.
			Assert.False( Has( bmp, Color.Yellow, X( 50 ), X( 50 ) ) );

			// Banded: every band is drawn, whatever the value
			n.FillStyle = FillStyles.Banded;
			bmp = Paint( s );
			// The value is still 20, yet the colours at 10, 50 and 95 are Yellow, Lime and Red.
			Assert.True( Has( bmp, Color.Yellow, X( 10 ), X( 10 ) ) );
			Assert.True( Has( bmp, Color.Lime, X( 50 ), X( 50 ) ) );
			Assert.True( Has( bmp, Color.Red, X( 95 ), X( 95 ) ) );

			// A disabled threshold is passed over by the Hard fill
			s.Scale.Thresholds[0].Enabled = false;
			n.FillStyle = FillStyles.Hard;
			n.Value = 60;
			// For 50 to show Lime at value 60, the disabled threshold must be the Yellow one at
			// 30, although it was added second.
			Assert.True( Has( Paint( s ), Color.Lime, X( 50 ), X( 50 ) ) );
		}

		[Theory]
		[InlineData( FillStyles.Hard )]
		[InlineData( FillStyles.Banded )]
		public void FillFromTheMinimumKeepsTheCentrePoint( FillStyles style )
		{
			Slider s = Make<Slider>( Orientation.Horizontal );
			s.Scale.Thresholds.Add( new Threshold { Value = 70, MarkColor = Color.Red } );
			s.Needle.FillEnabled = true;
			s.Needle.FillStyle = style;
			s.Needle.CentrePoint = 50;
			// Painting with Centred off and a threshold in place must not overwrite CentrePoint,
			// which is checked once Centred is back on.
			s.Needle.Centred = false;
			Paint( s ).Dispose( );
			s.Needle.Centred = true;
			Assert.Equal( 50.0, s.Needle.CentrePoint );
		}

		[Fact]
		public void ResetPartsStayHookedToTheControl( )
		{
			Slider s = Make<Slider>( Orientation.Vertical );
			Bind( s, "power", -30, 20 );
			SliderNeedle old = s.Needle;
			s.ResetNeedle( );
			old.Source = "power";
			// After ResetNeedle the old needle no longer asks the control's ObjectSearch, so its
			// Source stays unresolved.
			Assert.Null( old.SourceChannel );   // the old needle is let go
			s.Needle.Source = "power";
			// The new needle is hooked up: resolving "power" copies its range, -30..20, onto the
			// scale.
			Assert.Equal( -30.0, s.Scale.Minimum );

			SliderMultiNeedle m = Make<SliderMultiNeedle>( Orientation.Horizontal );
			Bind( m, "power", -30, 20 );
			m.ResetNeedles( );
			m.Needles[0].Source = "power";
			Assert.Equal( 20.0, m.Scale.Maximum );

			// A change to the new scale asks for a repaint
			int invalidated = 0;
			// Invalidate does nothing until the control has a handle, so one is created before the
			// counter is attached.
			s.CreateControl( );
			s.Invalidated += ( sender, e ) => invalidated++;
			s.ResetScale( );
			s.Scale.Maximum = 50;
			Assert.True( invalidated > 0 );
		}

		[Fact]
		public void UpdateOnDragAndAutoReturn( )
		{
			Slider s = Make<Slider>( Orientation.Horizontal );
			s.Needle.UpdateOnDrag = false;
			Mouse( s, "OnMouseDown", X( 40 ), 50 );
			Mouse( s, "OnMouseMove", X( 60 ), 50 );
			// With UpdateOnDrag off the drag only previews: the value stays 0 while a SteelBlue
			// mark is drawn within 4 pixels of X(60) = 118.
			Assert.Equal( 0.0, s.Needle.Value );   // only previewed
			Assert.True( Has( Paint( s ), Color.SteelBlue, X( 60 ) - 4, X( 60 ) + 4 ) );
			Mouse( s, "OnMouseUp", X( 60 ), 50 );
			// Precision 0 allows for the pixel-to-value rounding; 118 maps back to 60.
			Assert.Equal( 60.0, s.Needle.Value, 0 );   // taken on release

			s.Needle.UpdateOnDrag = true;
			s.Needle.AutoReturn = true;
			s.Needle.DefaultValue = 10;
			Mouse( s, "OnMouseDown", X( 40 ), 50 );
			Mouse( s, "OnMouseMove", X( 60 ), 50 );
			Assert.Equal( 60.0, s.Needle.Value, 0 );
			Mouse( s, "OnMouseUp", X( 60 ), 50 );
			// AutoReturn lets the value follow the drag, then sets it back to DefaultValue on
			// release.
			Assert.Equal( 10.0, s.Needle.Value );

			// The multi-needle slider commits a previewed value on release
			SliderMultiNeedle m = Make<SliderMultiNeedle>( Orientation.Horizontal );
			m.Needles[0].UpdateOnDrag = false;
			Mouse( m, "OnMouseDown", X( 0 ), 50 );
			Mouse( m, "OnMouseMove", X( 30 ), 50 );
			Assert.Equal( 0.0, m.Needles[0].Value );
			Mouse( m, "OnMouseUp", X( 30 ), 50 );
			Assert.Equal( 30.0, m.Needles[0].Value, 0 );
		}

		[Fact]
		public void MultiNeedleSliderDragsTheNeedleUnderTheMouse( )
		{
			SliderMultiNeedle s = Make<SliderMultiNeedle>( Orientation.Horizontal );
			s.Needles.AddNeedle( );
			s.Needles[0].Value = 20;
			s.Needles[1].Value = 80;
			// Repainted after the values are set, so the mouse press below is matched against the
			// needles' current places.
			Paint( s ).Dispose( );

			// The press at X(80) = 154 grabs the second needle; the release at x = 100 gives 50,
			// and the first needle stays put.
			Drag( s, X( 80 ), 50, 100, 50 );
			Assert.Equal( 20.0, s.Needles[0].Value );
			Assert.Equal( 50.0, s.Needles[1].Value, 3 );

			Paint( s ).Dispose( );
			// X(35) = 73 lies between the needles at 20 and 80.
			Drag( s, X( 35 ), 50, X( 70 ), 50 );   // between the needles: nothing moves
			// Row 10 is above the band where the needles are drawn.
			Drag( s, X( 20 ), 10, X( 70 ), 10 );   // beside the needle's Start..Finish
			Assert.Equal( 20.0, s.Needles[0].Value );
			Assert.Equal( 50.0, s.Needles[1].Value, 3 );
		}

		[Fact]
		public void SourceIsResolvedThroughObjectSearchForRangeAndToolTip( )
		{
			Slider s = Make<Slider>( Orientation.Vertical );
			s.Needle.Source = "power";            // no host to ask yet
			// No ObjectSearch handler exists yet, so the name cannot be resolved.
			Assert.Null( s.Needle.SourceChannel );
			Channel power = Bind( s, "power", -30, 20 );
			// Connect resolves the already set Source again, now that Bind has added a handler.
			s.Connect( );
			Assert.Same( power, s.Needle.SourceChannel );
			Assert.Equal( -30.0, s.Scale.Minimum );
			Assert.Equal( 20.0, s.Scale.Maximum );
			Assert.Equal( "power tip", s.ToolTipText );
			s.Disconnect( );
			Assert.Null( s.Needle.SourceChannel );

			// An info channel gives the tooltip alone; with UseSourceFormat off nothing is taken
			InfoChannel info = new InfoChannel { ToolTip = "info" };
			s.ObjectSearch += ( sender, e ) => { if ( ( (ObjectSearchEventArgs) e ).Name == "info" ) ( (ObjectSearchEventArgs) e ).Result = info; };
			s.Needle.Source = "info";
			Assert.Equal( "info", s.ToolTipText );
			// The info channel has no range, so the scale keeps Maximum 20 from "power".
			Assert.Equal( 20.0, s.Scale.Maximum );
			s.UseSourceFormat = false;
			s.Needle.Source = "power";
			// With UseSourceFormat off, the new source changes neither the tooltip nor,
			// presumably, the range.
			Assert.Equal( "info", s.ToolTipText );

			// On a multi-needle slider the first needle's source sets the format
			SliderMultiNeedle m = Make<SliderMultiNeedle>( Orientation.Horizontal );
			Bind( m, "power", -30, 20 );
			Bind( m, "gain", 0, 60 );
			m.Needles.AddNeedle( );
			m.Needles[1].Source = "gain";
			// The second needle's source leaves the scale at its default Maximum of 100.
			Assert.Equal( 100.0, m.Scale.Maximum );
			m.Needles[0].Source = "power";
			Assert.Equal( 20.0, m.Scale.Maximum );
			Assert.Equal( "power tip", m.ToolTipText );
		}

		[Fact]
		public void DroppedTextBecomesTheSource( )
		{
			Slider s = Make<Slider>( Orientation.Vertical );
			Bind( s, "power", -30, 20 );
			DragEventArgs drop = new DragEventArgs( new DataObject( DataFormats.Text, "power" ), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy );
			// OnDragDrop is protected, so reflection is needed to call it; it is inherited from
			// Control and still found on Slider.
			typeof( Slider ).GetMethod( "OnDragDrop", BindingFlags.NonPublic | BindingFlags.Instance ).Invoke( s, new object[] { drop } );
			Assert.Equal( "", s.Needle.Source );   // AllowDrop is off
			s.AllowDrop = true;
			typeof( Slider ).GetMethod( "OnDragDrop", BindingFlags.NonPublic | BindingFlags.Instance ).Invoke( s, new object[] { drop } );
			Assert.Equal( "power", s.Needle.Source );
			Assert.Equal( -30.0, s.Scale.Minimum );

			SliderMultiNeedle m = Make<SliderMultiNeedle>( Orientation.Horizontal );
			m.AllowDrop = true;
			m.Needles.AddNeedle( );
			m.Needles[1].Value = 80;
			Paint( m ).Dispose( );
			// DragEventArgs carries screen coordinates, so the point over the second needle,
			// X(80), is converted from client coordinates.
			Point screen = m.PointToScreen( new Point( X( 80 ), 50 ) );
			drop = new DragEventArgs( new DataObject( DataFormats.Text, "gain" ), 0, screen.X, screen.Y, DragDropEffects.Copy, DragDropEffects.Copy );
			typeof( SliderMultiNeedle ).GetMethod( "OnDragDrop", BindingFlags.NonPublic | BindingFlags.Instance ).Invoke( m, new object[] { drop } );
			Assert.Equal( "", m.Needles[0].Source );
			// The drop lands on the needle under the point, not on the first one.
			Assert.Equal( "gain", m.Needles[1].Source );
		}

		[Fact]
		public void DisabledControlOrNeedleIgnoresTheMouse( )
		{
			Slider s = Make<Slider>( Orientation.Horizontal );
			s.Enabled = false;
			Drag( s, X( 50 ), 50, X( 60 ), 50 );
			s.Enabled = true;
			s.Needle.Enabled = false;
			Drag( s, X( 50 ), 50, X( 60 ), 50 );
			// A disabled control and a disabled needle each ignore the drag, so the value stays 0.
			Assert.Equal( 0.0, s.Needle.Value );

			SliderMultiNeedle m = Make<SliderMultiNeedle>( Orientation.Horizontal );
			m.Needles[0].Enabled = false;
			Drag( m, X( 0 ), 50, X( 60 ), 50 );
			m.Needles[0].Enabled = true;
			m.Enabled = false;
			Drag( m, X( 0 ), 50, X( 60 ), 50 );
			// The multi-needle slider does the same for a disabled needle and a disabled control.
			Assert.Equal( 0.0, m.Needles[0].Value );
		}
	}
}
