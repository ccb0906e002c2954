using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;


namespace CyveDex.Controls
{
	/// <summary>
	/// A slider that shows a collection of needles. The scale and the fills are cached in a
	/// background bitmap, and the needles are drawn on a copy of it each repaint.
	/// </summary>
	[ToolboxBitmap(typeof(SliderMultiNeedle))]
	[DefaultProperty("Needles")]
	public class SliderMultiNeedle : SliderBase
	{
		/// <summary>
		/// Index of the needle being dragged, or -1 when no drag is in progress.
		/// </summary>
		private int captureIndex;
		private SliderNeedleCollection needles;

		private System.ComponentModel.Container components = null;

		public SliderMultiNeedle()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			captureIndex = -1;

			needles = new SliderNeedleCollection();
			needles.PropertyChanged += propertyHdlr;
			needles.ObjectSearch += searchHdlr;
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			// 
			// SliderMultiNeedle
			// 
			this.Name = "SliderMultiNeedle";
			this.Size = new System.Drawing.Size(96, 200);

		}
		#endregion

		public override void Repaint( bool FullRedraw, Graphics g )
		{
			CalculateDisplayRectangle();

			Rectangle DrawRect = DisplayRectangle;

			// NOTE: Never change the order of calling the arguments
			// in the statement below. It wil cause the Slider to 
			// behave unpredictably.
			// NOTE 2: The check for FullRedraw is deliberately moved to
			// here, to avoid calculating the relative positions in the 
			// Needle collection
			bool needsRedraw;
			if (needles.CalculatePosition(DrawRect, scale, orientation, out needsRedraw)
				|| FullRedraw
				|| resized)
			{
				Graphics scaleGraphics;
				// The background is rebuilt only when it is stale. Otherwise only the needles are
				// drawn again over the cached bitmap.
				if (FullRedraw || resized || needsRedraw)
				{
					// Temporarily rebuild the background here, to eliminate problems
					if (resized)
					{
						if (bmpBackground != null) bmpBackground.Dispose();
						bmpBackground = new Bitmap(
							ClientRectangle.Width, 
							ClientRectangle.Height);
						// After a resize the background bitmap is made again at the new client
						// size before it is drawn into.
						resized = false;
					}

					scaleGraphics = Graphics.FromImage(bmpBackground);
					base.Repaint (true, scaleGraphics);

					SetDisplayRegion(scaleGraphics);
	
					offset = GetOffsetRatio(scaleGraphics);

					// Fills go on before the scale so the ticks and labels stay on top of them.
					needles.DrawFill(scaleGraphics, DrawRect, scale, orientation, offset);

					scale.Draw(scaleGraphics, DrawRect, orientation, Font, offset);
					scaleGraphics.Dispose();
				}

				// The needles are drawn on a copy, so the cached background stays free of needles.
				Bitmap bmpDisplay = (Bitmap) bmpBackground.Clone();

				Graphics needleGraphics = Graphics.FromImage (bmpDisplay);
				
				SetDisplayRegion(needleGraphics);

				needles.Draw(needleGraphics, DrawRect, scale, orientation, offset);
				needleGraphics.Dispose();

				g.DrawImage (bmpDisplay, 0, 0);

				bmpDisplay.Dispose();
			}
		}	

		#region Public Properties
		/// <description>
		/// Gets or sets the Collection of Needle objects
		/// </description>
		[Description("Gets or sets the Collection of Needle objects")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Category("Slider")]

		public SliderNeedleCollection Needles
		{
			get { return needles; }
			set
			{
				if (needles != null)
				{
					// The handlers kept in the base are detached from the outgoing collection.
					needles.PropertyChanged -= propertyHdlr;
					needles.ObjectSearch -= searchHdlr;
				}
				needles = value;
				if (needles != null)
				{
					needles.PropertyChanged += propertyHdlr;
					needles.ObjectSearch += searchHdlr;
				}
				OnPropertyChanged("Needles");
			}
		}

		private bool ShouldSerializeNeedles ()
		{
			return (!needles.IsDefaultState ());
		}

		public void ResetNeedles ()
		{
			Needles = new SliderNeedleCollection();
		}

		/// <description>
		/// If true, the Slider gets its ToolTip, Minimum and Maximum from the Source of the first Needle in the collection
		/// </description>
		[Description("If true, the Slider gets its ToolTip, Minimum and Maximum from the Source of the first Needle in the collection")]
		[DefaultValue(true)]
		[Category("Slider")]
		public override bool UseSourceFormat
		{
			set
			{
				if (useSourceFormat != value)
				{
					useSourceFormat = value;
					if (useSourceFormat && needles.Count > 0)
					{
						SetFormat (needles [0]);
					}
					AddToQueue(false);
					OnPropertyChanged("UseSourceFormat");
				}
			}
		}

		#endregion

		protected override void OnMouseDown(MouseEventArgs e)
		{
			// The mouse is captured so drag moves keep coming after the pointer leaves the needle.
			// captureIndex is set by CheckForCapture.
			if (Enabled && e.Button == MouseButtons.Left && needles.CheckForCapture(e.X, e.Y, orientation, out captureIndex) )
			{
				double fraction = PositionToFraction(e.X, e.Y);
				Capture = true;
				needles [captureIndex].SetValueFromInput(fraction, false, scale);
			}
			base.OnMouseDown (e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			if (Enabled && Capture && captureIndex >= 0)
			{
				needles [captureIndex].SetValueFromInput(PositionToFraction(e.X, e.Y), false, scale);
			}
			
			base.OnMouseMove (e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			if (Enabled && Capture && captureIndex >= 0)
			{
				// First, if the Needle is set to UpdateOnDrag = false, then do so
				if (!needles [captureIndex].UpdateOnDrag )
				{
					// A needle that does not update during a drag takes its final value only here,
					// on release.
					needles [captureIndex].SetValueFromInput(PositionToFraction(e.X, e.Y), true, scale);
				}

				// And then, if we are doing AutoReturn, do that
				if (needles [captureIndex].AutoReturn )
				{
					// AutoReturn runs after the commit, so the needle snaps back to its default
					// after the drag.
					needles [captureIndex].Value = needles [captureIndex].DefaultValue;
				}
			}
			if (Capture)
				Capture = false;
			// Cleared on every release, even with no drag, so a later move cannot drive an old
			// needle.
			captureIndex = -1;
			base.OnMouseUp (e);
		}

		protected override void OnDragOver(DragEventArgs e)
		{
			Point pt = this.PointToClient(new Point(e.X, e.Y));
			int index;
			// Drops are accepted only as text landing on a needle, using the same hit test as
			// dragging.
			if (this.AllowDrop && e.Data.GetDataPresent(DataFormats.Text) && needles.CheckForCapture(pt.X, pt.Y, orientation, out index) )
			{
				e.Effect = DragDropEffects.Copy;
			}
			else
			{
				e.Effect = DragDropEffects.None;
			}
			base.OnDragOver (e);
		}

		protected override void OnDragDrop(DragEventArgs e)
		{
			Point pt = this.PointToClient(new Point(e.X, e.Y));
			int index;
			if (this.AllowDrop && e.Data.GetDataPresent(DataFormats.Text) && needles.CheckForCapture(pt.X, pt.Y, orientation, out index) )
			{
				needles [index].Source = e.Data.GetData(DataFormats.Text).ToString();
			}
			base.OnDragDrop (e);
		}

		protected override void OnChildPropertyChanged(
			object sender,
			PropertyChangedEventArgs e)
		{
			// The first needle's source sets the slider's format, so it is read again when that
			// source changes.
			if (e.PropertyName == "SourceChannel" && needles.Count > 0 )
			{
				SetFormat(needles [0]);
			}

			base.OnChildPropertyChanged (sender, e);
		}

		public override void Connect()
		{
			if (needles != null)
			{
				needles.Connect();
			}
			base.Connect ();
		}

		public override void Disconnect()
		{
			if (needles != null)
			{
				needles.Disconnect();
			}
			base.Disconnect ();
		}

	
	}
}
