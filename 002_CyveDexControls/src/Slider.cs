namespace CyveDex.Controls
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.ComponentModel;
	using System.Windows.Forms;

	public enum SliderNeedleStyles
	{
		Handle = 0,
		Arrow = 1,
		ReverseArrow = 2,
		Line = 3
	}

	/// <summary>
	/// Slider is a standard configurable slider control that supports modifying its value from the user.
	/// </summary>
	[System.Drawing.ToolboxBitmap(typeof(Slider)), 
	System.ComponentModel.DefaultProperty("Needle")]
	public class Slider : SliderBase
	{
		private SliderNeedle needle;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public Slider()
		{
			// This call is required by the Windows.Forms Form Designer.
			InitializeComponent();
			needle = new SliderNeedle();
			needle.PropertyChanged += propertyHdlr;
			needle.ObjectSearch += new EventHandler(searchHdlr);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() 
		{
			this.Name = "Slider";
			this.Size = new System.Drawing.Size(96, 200);
		}
		#endregion

		public override void Repaint(bool FullRedraw, Graphics g)
		{
			CalculateDisplayRectangle();
			Rectangle drawRect = this.DisplayRectangle;

			// Nothing is drawn unless the needle position changed, a full redraw was forced, or
			// the control was resized.
			if(needle.CalculatePosition(drawRect, scale, orientation) || FullRedraw || resized)
			{
				/*
				 * Need to redraw static items if we are forced, if we resized, or if our fill style
				 * relates to a changing value (like Bar or Zoom with a changing range)
				 */
				if(FullRedraw || resized || (needle.FillEnabled && (needle.FillStyle != FillStyles.Simple))) 
				{
					if(resized) 
					{
						if(bmpBackground != null) 
						{
							bmpBackground.Dispose();
						}
						// The background cache is recreated only after a resize, so its size
						// always matches the client area it is drawn into.
						bmpBackground = new Bitmap(this.ClientRectangle.Width, this.ClientRectangle.Height);
						resized = false;
					}

					Graphics scaleGraphics = Graphics.FromImage(bmpBackground);
					base.Repaint(true, scaleGraphics);
					base.SetDisplayRegion(scaleGraphics);
					// The offset is computed on the background pass and kept in a field;
					// needle-only repaints reuse the last value.
					offset = GetOffsetRatio(scaleGraphics);
					needle.DrawFill(scaleGraphics, drawRect, scale, orientation, offset);
					scale.Draw(scaleGraphics, drawRect, orientation, Font, offset);
					scaleGraphics.Dispose();
				}

				// Each repaint draws the needle on a copy of the cached background, so the next
				// frame starts from the static picture without the old needle.
				Bitmap bmp = (Bitmap)bmpBackground.Clone();
				Graphics needleGraphics = Graphics.FromImage(bmp);
				base.SetDisplayRegion(needleGraphics);
				needle.Draw(needleGraphics, drawRect, scale, orientation, offset);
				needleGraphics.Dispose();
				g.DrawImage(bmp, 0, 0);
				bmp.Dispose();
			}
		}

		[Category("Slider"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), 
		Description("Gets or sets the control's Needle object")]
		public virtual SliderNeedle Needle
		{
			get
			{
				return needle;
			}
			set
			{
				// The handlers are detached from the outgoing needle so it no longer raises
				// property changes or searches into this control.
				if(needle != null)
				{
					needle.PropertyChanged -= propertyHdlr;
					needle.ObjectSearch -= new EventHandler(searchHdlr);
				}
				needle = value;
				// A null needle is accepted here; the rest of the class dereferences the needle
				// without a null check.
				if(needle != null)
				{
					needle.PropertyChanged += propertyHdlr;
					needle.ObjectSearch += new EventHandler(searchHdlr);
				}
				OnPropertyChanged("Needle");
			}
		}
		private bool ShouldSerializeNeedle()
		{
			return !needle.IsDefaultState();
		}
		public void ResetNeedle()
		{
			// Set through the Needle property, so the handlers move from the old needle to the new.
			Needle = new SliderNeedle();
		}

		[Description("Gets or sets whether the Slider gets its ToolTip, Minimum and Maximum from the Source of its Needle"), 
		Category("Slider"), DefaultValue(true)]
		public override bool UseSourceFormat
		{
			get
			{
				return useSourceFormat;
			}
			set
			{
				if(useSourceFormat != value)
				{
					useSourceFormat = value;
					// Turning source formatting off keeps the format already applied; only turning
					// it on re-reads it from the needle.
					if(useSourceFormat)
					{
						SetFormat(needle);
					}
					AddToQueue(false);
					OnPropertyChanged("UseSourceFormat");
				}
			}
		}

		#region Mouse Handling
		/// <summary>
		/// Given the (x,y)-position derived from a mouse event, this method moves the slider needle and 
		/// sets its value accordingly.
		/// </summary>
		/// <param name="XPos">The x-position derived from a mouse event</param>
		/// <param name="YPos">The y-position derived from a mouse event</param>
		/// <param name="drag_release">If set to true, the drag_release setting for the slider
		/// dynamic property will determine whether there is a write to the source.  
		/// If false, the drag_release setting will not be used.</param>
		private void SetValueFromInput(int XPos, int YPos, bool drag_release)
		{
			needle.SetValueFromInput(PositionToFraction(XPos, YPos), drag_release, scale);
		}
		#endregion

		#region Events
		protected override void OnMouseDown(MouseEventArgs e)
		{
			if(this.Enabled && needle.Enabled)
			{
				// Capturing the mouse makes the following moves and the release arrive here even
				// outside the control, which drives dragging.
				this.Capture = true;
				SetValueFromInput(e.X, e.Y, false);
			}
			base.OnMouseDown(e);
		}


		protected override void OnMouseMove(MouseEventArgs e)
		{
			if(this.Enabled && this.Capture && needle.Enabled)
			{
				SetValueFromInput(e.X, e.Y, false);
			}
			base.OnMouseMove (e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			if(this.Enabled && (this.Capture) && needle.Enabled)
			{
				// Moves during a drag pass false, so a needle without UpdateOnDrag only previews
				// them; it takes its final value here, on release.
				if(!needle.UpdateOnDrag)
				{
					SetValueFromInput(e.X, e.Y, true);
				}
				// AutoReturn runs after the final input value, so the needle ends at its default
				// whatever the drag left.
				if(needle.AutoReturn)
				{
					needle.Value = needle.DefaultValue;
				}
			}
			// Capture is released even when the control or needle was disabled mid-drag.
			if(this.Capture)
			{
				this.Capture = false;
			}
			base.OnMouseUp(e);
		}

		/// <summary>
		/// Fires when this control is the target of a drag and drop and the mouse cursor enters its client area.
		/// </summary>
		/// <param name="e">a DragEventArgs</param>
		protected override void OnDragEnter(DragEventArgs e)
		{
			if((this.AllowDrop) && (e.Data.GetDataPresent(DataFormats.Text)))
			{
				e.Effect = DragDropEffects.Copy;
			}
			else
			{
				e.Effect = DragDropEffects.None;
			}
			base.OnDragEnter(e);
		}

		/// <summary>
		/// Fires when the user releases the mouse cursor over this control and its AllowDrop property is set to true.
		/// </summary>
		/// <param name="e">a DragEventArgs</param>
		protected override void OnDragDrop(DragEventArgs e)
		{
			if(e == null) 
			{
				throw new ArgumentNullException("e");
			}
			if((this.AllowDrop) && (e.Data.GetDataPresent(DataFormats.Text)))
			{
				// Dropped text becomes the needle's source name as given.
				needle.Source = e.Data.GetData(DataFormats.Text).ToString();
			}
			base.OnDragDrop(e);
		}
		#endregion

		protected override void OnChildPropertyChanged(object sender, PropertyChangedEventArgs e)
		{
			// A new source channel can bring a different tooltip, minimum and maximum, so the
			// format is re-read.
			if(e.PropertyName == "SourceChannel")
			{
				SetFormat(needle);
			}
			base.OnChildPropertyChanged(sender, e);
		}
		#region Connection Methods
		public override void Connect()
		{
			// The needle connects first, and disconnects first, before the base control.
			if(needle != null)
			{
				needle.Connect();
			}
			base.Connect();
		}
		public override void Disconnect()
		{
			if(needle != null)
			{
				needle.Disconnect();
			}
			base.Disconnect();
		}
		#endregion
	}
}
