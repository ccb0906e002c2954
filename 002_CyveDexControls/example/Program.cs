using System;
using System.Drawing;
using System.Windows.Forms;

using CyveDex;
using CyveDex.Channels;
using CyveDex.Controls;

namespace CyveDexExample
{
	/// <summary>
	/// A channel of the host program: the range and tooltip of the value it carries
	/// </summary>
	class OffsetChannel : INumericChannel
	{
		public string ToolTip { get { return "Frequency offset (MHz)"; } }
		public double Minimum { get { return -20.0; } }
		public double Maximum { get { return 20.0; } }
	}

	static class Program
	{
		[STAThread]
		static void Main( )
		{
			Form form = new Form( );
			form.Text = "CyveDex sliders";
			form.ClientSize = new Size( 430, 260 );

			// Vertical slider on the default 0..100 scale, filled in the colours of its thresholds
			Slider level = new Slider( );
			level.SetBounds( 10, 10, 110, 240 );
			level.Scale.Thresholds.Add( new Threshold { Value = 60, MarkColor = Color.Orange } );
			level.Scale.Thresholds.Add( new Threshold { Value = 85, MarkColor = Color.Red } );
			level.Needle.FillEnabled = true;
			level.Needle.FillStyle = FillStyles.Hard;
			level.Needle.Value = 70;

			// Horizontal slider with two needles; its first needle takes range and tooltip from
			// the channel it names, the second springs back to its default when let go
			OffsetChannel channel = new OffsetChannel( );
			SliderMultiNeedle offsets = new SliderMultiNeedle( );
			offsets.Orientation = Orientation.Horizontal;
			offsets.SetBounds( 140, 90, 280, 90 );
			offsets.ObjectSearch += ( sender, e ) =>
			{
				ObjectSearchEventArgs search = (ObjectSearchEventArgs) e;
				if ( search.Name == "offset" )
				{
					search.Result = channel;
				}
			};
			offsets.Needles[0].Source = "offset";
			offsets.Needles[0].Value = -10;
			offsets.Needles[0].FillEnabled = true;
			offsets.Needles.AddNeedle( );
			offsets.Needles[1].Style = SliderNeedleStyles.Arrow;
			offsets.Needles[1].Color = Color.IndianRed;
			offsets.Needles[1].AutoReturn = true;
			offsets.Needles[1].Value = 5;

			Label label = new Label( );
			label.SetBounds( 140, 20, 280, 40 );
			label.Font = new Font( FontFamily.GenericSansSerif, 12 );
			EventHandler show = ( sender, e ) => label.Text = string.Format( "Level {0:F1}   Offsets {1:F1} / {2:F1}",
				level.Needle.Value, offsets.Needles[0].Value, offsets.Needles[1].Value );
			level.Needle.PropertyChanged += ( sender, e ) => show( sender, e );
			offsets.Needles.PropertyChanged += ( sender, e ) => show( sender, e );
			show( null, EventArgs.Empty );

			form.Controls.Add( level );
			form.Controls.Add( offsets );
			form.Controls.Add( label );
			Application.Run( form );
		}
	}
}
