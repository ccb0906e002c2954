/*
 * Draws one slider needle over a scale as a handle, arrow or line, with an optional fill bar, and
 * tests whether a point hits it. CalculatePosition turns the needle's value into a scale fraction
 * held in currentValue, parks off-scale values just outside 0..1, and reports whether the needle
 * has moved far enough to need repainting. The drawing routines place the shape from currentValue
 * and record its centre coordinate in currentPixel, and Draw then copies currentValue into
 * lastValue for the next comparison. CheckForCapture tests mouse points against the last recorded
 * currentPixel, and DrawFill paints from currentValue, so CalculatePosition is expected to run
 * before either drawing method.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms ;

namespace CyveDex.Controls
{
	public class SliderNeedle : Needle
	{
		/// <summary>
		/// Scale fraction of the value: 0..1 on scale, 1.03 or -0.03 when past either end, -1.0
		/// when the value is not a Double.
		/// </summary>
		private double currentValue;
		/// <summary>
		/// Fraction at the last Draw; starting at -1.0 makes the first CalculatePosition report a
		/// change, because any value below 0 forces a redraw.
		/// </summary>
		private double lastValue;
		/// <summary>
		/// Pixel coordinate of the needle's centre across its travel, written by each drawing
		/// routine and read by CheckForCapture.
		/// </summary>
		private int currentPixel;
		private bool centred;
		private double centrePoint;

		private SliderNeedleStyles style;
		private int width;
		/// <summary>
		/// Start and Finish are fractions of the control's width along the needle's own length;
		/// they may be given in either order.
		/// </summary>
		private double start;
		private double finish;

		/// <summary>
		/// These defaults match the DefaultValue attributes on the matching properties.
		/// </summary>
		public SliderNeedle ()
		{
			centred = true;
			centrePoint = 0.0;
			start = 0.25;
			finish = 0.75;
			width = 12;
			style = SliderNeedleStyles.Handle;

			currentValue = 0.0;
			lastValue = -1.0;
			currentPixel = 0;
		}

		#region Public Properites
		/// <description>
		/// Gets or sets the style of the Needle
		/// </description>
		[Description("Gets or sets the style of the Needle")]
		[DefaultValue(typeof(SliderNeedleStyles), "Handle")]
		[Category("Needle")]
		public SliderNeedleStyles Style
		{
			get { return style; }
			set
			{
				// Setting the same value raises no PropertyChanged, so listeners only hear of real
				// changes.
				if (style != value)
				{
					style = value;
					OnPropertyChanged("Style");
				}
			}
		}

		/// <description>
		/// Gets or sets the width of the Needle in pixels
		/// </description>
		[Description("Gets or sets the width of the Needle in pixels")]
		[Category("Needle")]
		[DefaultValue(12)]
		public int Width
		{
			get { return width; }
			set
			{
				if (width != value)
				{
					width = value;
					OnPropertyChanged("Width");
				}
			}
		}

		/// <description>
		/// Gets or sets the Start point of the Needle, as a proportion of the
		/// width of the parent control (0..1)
		/// </description>
		[Category("Needle")]
		[Description("Gets or sets the Start point of the Needle, as a proportion of the width of the parent control (0..1)")]
		[DefaultValue(0.25)]
		public double Start
		{
			get { return start; }
			set
			{
				// No range check is made; values outside 0..1 are passed to ScaleX and ScaleY as
				// they are.
				if (start != value)
				{
					start = value;
					OnPropertyChanged("Start");
				}
			}
		}

		/// <description>
		/// Gets or sets the Finish point of the Needle, as a proportion of the
		/// width of the parent control (0..1)
		/// </description>
		[Category("Needle")]
		[DefaultValue(0.75)]
		[Description("Gets or sets the Finish point of the Needle, as a proportion of the width of the parent control (0..1)")]

		public double Finish
		{
			get { return finish; }
			set
			{
				if (finish != value)
				{
					finish = value;
					OnPropertyChanged("Finish");
				}
			}
		}

		/// <description>
		/// Gets or sets whether Fill starts from the minimum value, or the CentrePoint value
		/// </description>
		[Category("Needle")]
		[Description("Gets or sets whether Fill starts from the minimum value, or the CentrePoint value")]
		[DefaultValue(true)]
		public bool Centred
		{
			get { return centred; }
			set
			{
				if (centred != value)
				{
					centred = value;
					OnPropertyChanged("Centred");
				}
			}
		}

		/// <description>
		/// Gets or sets the Value around which Centred Fill is drawn
		/// </description>
		[DefaultValue(0.0)]
		[Description("Gets or sets the Value around which Centred Fill is drawn")]
		[Category("Needle")]
		public double CentrePoint
		{
			get { return centrePoint; }
			set
			{
				if (centrePoint != value)
				{
					centrePoint = value;
					OnPropertyChanged("CentrePoint");
				}
			}
		}
		#endregion

		/// <summary>
		/// Hits when the point is within a tolerance band around currentPixel across the travel
		/// axis and between Start and Finish along the needle. Needles whose value is not a Double
		/// never hit, and disabled needles never hit.
		/// </summary>
		public bool CheckForCapture(
			int XPos,
			int YPos,
			ScaleOrientations Orientation)
		{
			if (!enabled) return false;	// Disabled needles cannot be cpatured
			
			// With useTempValue set, any point counts as a hit, whatever its position.
			if (!useTempValue)
			{
				if (krtValue is CyveDex.Values.Double )
				{
					// The band is at least 8 pixels wide: width 12 gives currentPixel ±6, while
					// width 4 still gives ±4.
					int tolerance = (width > 8) ? width : 8;

					int min = currentPixel - tolerance/2;
					int max = currentPixel + tolerance/2;

					if (Orientation == ScaleOrientations.Horizontal)
					{
						if (YPos >= min && YPos <= max)
						{
							// Start and Finish are ordered first so a reversed needle still gives
							// xmin <= xmax.
							double orderedStart = start, orderedFinish = finish;
							if (start > finish)
							{
								orderedStart = finish;
								orderedFinish = start;
							}

							int xmin = ScaleX(orderedStart);
							int xmax = ScaleX(orderedFinish);

							if (XPos >= xmin && XPos <= xmax)
							{
								return true;
							}
						}
					}
					else
					{
						if (XPos >= min && XPos <= max)
						{
							double orderedStart = start, orderedFinish = finish;
							if (start > finish)
							{
								orderedStart = finish;
								orderedFinish = start;
							}

							int ymin = ScaleY(orderedStart);
							int ymax = ScaleY(orderedFinish);

							if (YPos >= ymin && YPos <= ymax)
							{
								return true;
							}
						}
					}
				}
				return false;
			}
			else
			{
				return (true);
			}
		}

		/// <summary>
		/// Returns true when a repaint is needed. A value that is not a Double sets currentValue to
		/// -1.0 and always asks for a repaint.
		/// </summary>
		public bool CalculatePosition(
			Rectangle DrawRect,
			Scale objScale,
			ScaleOrientations Orientation)
		{
			double val;
			bool result = false;

			if (useTempValue)
			{
				val = tempValue;
			}
			else
			{
				if (krtValue is CyveDex.Values.Double )
				{
					val = krtValue.ToDouble();
				}
				else
				{
					currentValue = -1.0;
					return true;
				}
			}

			// Values past the scale ends are parked at 1.03 or -0.03, which the drawing routines
			// treat as off-scale and draw 8 pixels beyond the ends.
			double curVal = ValueToFraction(val, objScale);
			if (curVal > 1.0)
			{
				currentValue = 1.03;
			}
			else
			{
				if (curVal < 0.0)
				{
					currentValue = -0.03;
				}
				else
				{
					currentValue = curVal;
				}
			}

			// NaN never equals itself, so a NaN on either side always enters here and then takes
			// the IsNaN branch. A value that stays parked at 1.03 compares equal and asks for no
			// repaint.
			if (lastValue != currentValue)
			{
				// A previous value outside 0..1 (off-scale, the initial -1.0, or NaN) cannot be
				// turned into a pixel distance, so any change from it forces a repaint.
				if (lastValue > 1.0 ||
					lastValue < 0.0 ||
					double.IsNaN(lastValue) ||
					double.IsNaN(currentValue))
				{
					result = true;
				}
				else
				{
					double curPixel, lastPixel;
					// The needle travels along Y in horizontal orientation, hence Height there and
					// Width here.
					if (Orientation == ScaleOrientations.Vertical )
					{
						curPixel = DrawRect.Width * currentValue;
						lastPixel = DrawRect.Width * lastValue;
					}
					else
					{
						curPixel = DrawRect.Height * currentValue;
						lastPixel = DrawRect.Height * lastValue;
					}
					// Movements of one pixel or less are ignored: with Height 200, going from 0.5
					// to 0.503 moves 0.6 px (no repaint), to 0.51 moves 2 px (repaint).
					if (Math.Abs(curPixel - lastPixel) > 1.0)
					{
						result = true;
					}
				}
			}
			return result;
		}

		public void Draw(
			Graphics g,
			Rectangle DrawRect,
			Scale objScale,
			ScaleOrientations Orientation,
			double Offset )
		{
			// Scaling is set up before the visibility check, so it is done on every call,
			// including for hidden needles.
			SetUpScaling( DrawRect );

			if (!visible) return;
				
			double orderedStart = start, orderedFinish = finish;
			if (start > finish)
			{
				orderedStart = finish;
				orderedFinish = start;
			}

			if (krtValue is CyveDex.Values.Double )
			{
				switch (style)
				{
					case SliderNeedleStyles.Handle:
						DrawNeedleHandle(g, orderedStart, orderedFinish, objScale, Orientation, Offset);
						break;
					case SliderNeedleStyles.Arrow:
					case SliderNeedleStyles.ReverseArrow:
						DrawNeedleArrow(g, orderedStart, orderedFinish, objScale, Orientation, Offset);
						break;
					case SliderNeedleStyles.Line:
						DrawNeedleLine(g, orderedStart, orderedFinish, objScale, Orientation, Offset);
						break;
				}
			}

			// Updated even when nothing was drawn, so the next CalculatePosition compares against
			// the value seen at this call.
			lastValue = currentValue;
		}

		/// <summary>
		/// The handle is a filled, raised rectangle spanning Start..Finish with a thickness of
		/// Width, centred on the value. Fractions map to Offset + (1 - 2*Offset) * value, keeping
		/// the scale ends Offset in from the edges: with Offset 0.1, value 0 maps to 0.1 and value
		/// 0.5 to 0.5.
		/// </summary>
		private void DrawNeedleHandle(
			Graphics g,
			double start,
			double finish,
			Scale objScale,
			ScaleOrientations Orientation,
			double Offset )
		{
			Rectangle Handle = new Rectangle();
			SolidBrush brHandle = new SolidBrush( color );
			
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;	

			if (Orientation == ScaleOrientations.Horizontal)
			{
				Handle.X = ScaleX(start);
				Handle.Width = (int)(xScale * (finish - start));
				Handle.Height = width;

				// The two scale directions mirror the mapping; off-scale values are placed 8
				// pixels past the matching end.
				if (objScale.AntiClockwise)
				{
					if (currentValue < 0.0)
					{
						Handle.Y = ScaleY(Offset) - 8 - width / 2;
					}
					else
					{
						if (currentValue > 1.0)
						{
							Handle.Y = ScaleY(1.0 - Offset) + 8 - width / 2;
						}
						else
						{
							Handle.Y = ScaleY(Offset + (1.0 - 2.0 * Offset) * currentValue) - width/2;
						}
					}
				}
				else
				{
					if (currentValue < 0.0)
					{
						Handle.Y = ScaleY(1.0 - Offset) + 8 - width / 2;
					}
					else
					{
						if (currentValue > 1.0)
						{
							Handle.Y = ScaleY(Offset) - 8 - width / 2;
						}
						else
						{
							Handle.Y = ScaleY(1.0 - Offset - (1.0 - 2.0 * Offset) * currentValue) - width / 2;
						}
					}
				}
				// The handle's centre line is stored here for hit-testing.
				currentPixel = Handle.Y + width / 2;
			}
			else
			{
				Handle.Y = ScaleY(start);
				Handle.Height = (int)(yScale * (finish - start));
				Handle.Width = width;
				
				if (objScale.AntiClockwise)
				{
					Handle.X = ScaleX(1.0 - Offset - (1.0 - 2.0 * Offset) * currentValue) - width/2;
				}
				else
				{
					Handle.X = ScaleX(Offset + (1.0 - 2.0 * Offset) * currentValue) - width/2;
				}
				currentPixel = Handle.X + width / 2;
			}

			g.FillRectangle(brHandle, Handle);
			Control.DrawSquareBorder(g, Handle, BorderType.Raised, color, 2);

			// Two 2-pixel strips meet on the centre line, the darker one before it and the lighter
			// one after. With width 12 and Handle.Y 94, they cover 98..100 and 100..102.
			Rectangle topHighlight = Handle;
			Rectangle bottomHighlight = Handle;

			if (Orientation == ScaleOrientations.Horizontal)
			{
				bottomHighlight.Height = topHighlight.Height = 2;

				topHighlight.Y = Handle.Y - 2 + width / 2;
				bottomHighlight.Y = topHighlight.Y + 2;
			}
			else
			{
				bottomHighlight.Width = topHighlight.Width = 2;

				topHighlight.X = Handle.X - 2 + width / 2;
				bottomHighlight.X = topHighlight.X + 2;
			}

			brHandle.Color = ControlPaint.Light(color);
			g.FillRectangle(brHandle, bottomHighlight);
			brHandle.Color = ControlPaint.Dark(color);
			g.FillRectangle(brHandle, topHighlight);

			brHandle.Dispose();

			// Smoothing is switched off afterwards rather than restored to its previous setting.
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None;
		}

		/// <summary>
		/// Draws a seven-point arrow. Points 0 and 6 form the tail, points 1, 2, 4 and 5 the
		/// shoulders 0.06 short of the tip, and point 3 the tip. ReverseArrow puts the tip at Start
		/// instead of Finish.
		/// </summary>
		private void DrawNeedleArrow(
			Graphics g,
			double start,
			double finish,
			Scale objScale,
			ScaleOrientations Orientation,
			double Offset )
		{
			// A NaN position cannot be converted to pixels, so nothing is drawn and currentPixel
			// keeps its last value.
			if (double.IsNaN(currentValue)) return;

			Point[] points = new Point[7];

			Brush brArrow = new SolidBrush(color);

			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;	

			if (Orientation == ScaleOrientations.Horizontal)
			{
				if (this.style == SliderNeedleStyles.Arrow)
				{
					points[0].X = points[6].X = ScaleX(start);
					points[1].X = points[2].X = points[4].X = points[5].X = ScaleX(finish - 0.06);
					points[3].X = ScaleX(finish);
				}
				else
				{
					points[0].X = points[6].X = ScaleX(finish);
					points[1].X = points[2].X = points[4].X = points[5].X = ScaleX(start + 0.06);
					points[3].X = ScaleX(start);
				}

				if (!objScale.AntiClockwise)
				{
					if (currentValue < 0.0)
					{
						points[3].Y = ScaleY(1.0 - Offset) + 8;
					}
					else
					{
						if (currentValue > 1.0)
						{
							points[3].Y = ScaleY(Offset) - 8;
						}
						else
						{
							points[3].Y = ScaleY(1.0 - Offset - (1.0 - 2.0 * Offset) * currentValue);
						}
					}
				}
				else
				{
					if (currentValue < 0.0)
					{
						points[3].Y = ScaleY(Offset) - 8;
					}
					else
					{
						if (currentValue > 1.0)
						{
							points[3].Y = ScaleY(1.0 - Offset) + 8;
						}
						else
						{
							points[3].Y = ScaleY(Offset + (1.0 - 2.0 * Offset) * currentValue);
						}
					}
				}
				// The shaft is width/2 thick and the barbs are width wide: width 12 puts the shaft
				// at ±3 and the barbs at ±6 around the tip line.
				points[0].Y = points[1].Y = points[3].Y - width / 4;
				points[5].Y = points[6].Y = points[3].Y + width / 4;
				points[2].Y = points[3].Y - width / 2;
				points[4].Y = points[3].Y + width / 2;
				currentPixel = points[3].Y;
			}
			else
			{
				if (this.style == SliderNeedleStyles.Arrow)
				{
					points[0].Y = points[6].Y = ScaleY(start);
					points[1].Y = points[2].Y = points[4].Y = points[5].Y = ScaleY(finish - 0.06);
					points[3].Y = ScaleY(finish);
				}
				else
				{
					points[0].Y = points[6].Y = ScaleY(finish);
					points[1].Y = points[2].Y = points[4].Y = points[5].Y = ScaleY(start + 0.06);
					points[3].Y = ScaleY(start);
				}

				if (objScale.AntiClockwise)
				{
					points[3].X = ScaleX(1.0 - Offset - (1.0 - 2.0 * Offset) * currentValue);
				}
				else
				{
					points[3].X = ScaleX(Offset + (1.0 - 2.0 * Offset) * currentValue);
				}
				points[0].X = points[1].X = points[3].X - width / 4;
				points[5].X = points[6].X = points[3].X + width / 4;
				points[2].X = points[3].X - width / 2;
				points[4].X = points[3].X + width / 2;
				currentPixel = points[3].X;
			}

			g.FillPolygon(brArrow, points);
			brArrow.Dispose();

			Pen penOutline = new Pen(this.color);
			g.DrawPolygon(penOutline, points);
			penOutline.Dispose();

			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None;
		}

		/// <summary>
		/// Draws a straight line from Start to Finish at the needle position, using a pen as thick
		/// as Width.
		/// </summary>
		private void DrawNeedleLine(
			Graphics g,
			double start,
			double finish,
			Scale objScale,
			ScaleOrientations Orientation,
			double Offset )
		{
			if (double.IsNaN(currentValue)) return;

			Point startPoint = new Point();
			Point finishPoint = new Point();

			if (Orientation == ScaleOrientations.Horizontal)
			{
				startPoint.X = ScaleX(start);
				finishPoint.X = ScaleX(finish);

				if (objScale.AntiClockwise)
				{
					if (currentValue < 0.0)
					{
						startPoint.Y = ScaleY(Offset) - 8;
					}
					else
					{
						if (currentValue > 1.0)
						{
							startPoint.Y = ScaleY(1.0 - Offset) + 8;
						}
						else
						{
							startPoint.Y = ScaleY(Offset + (1.0 - 2.0 * Offset) * currentValue);
						}
					}
				}
				else
				{
					if (currentValue < 0.0)
					{
						startPoint.Y = ScaleY(1.0 - Offset) + 8;
					}
					else
					{
						if (currentValue > 1.0)
						{
							startPoint.Y = ScaleY(Offset) - 8;
						}
						else
						{
							startPoint.Y = ScaleY(1.0 - Offset - (1.0 - 2.0 * Offset) * currentValue);
						}
					}
				}
				finishPoint.Y = startPoint.Y;
				currentPixel = finishPoint.Y;
			}
			else
			{
				startPoint.Y = ScaleY(start);
				// In this orientation the line ends one pixel past Finish.
				finishPoint.Y = ScaleY(finish) + 1;

				if (objScale.AntiClockwise)
				{
					startPoint.X = ScaleX(1.0 - Offset - (1.0 - 2.0 * Offset) * currentValue);
				}
				else
				{
					startPoint.X = ScaleX(Offset + (1.0 - 2.0 * Offset) * currentValue);
				}
				finishPoint.X = startPoint.X;
				currentPixel = finishPoint.X;
			}

			Pen penNeedle = new Pen (color, width);
			g.DrawLine(penNeedle, startPoint, finishPoint);

			penNeedle.Dispose();
		}

		/// <summary>
		/// Fills part of the track between Start and Finish. Hard fills from the origin to the
		/// value, recolouring at each threshold crossed. Banded paints the whole scale in threshold
		/// bands, ignoring the value. Any other style draws a single bar from the origin to the
		/// value.
		/// </summary>
		public void DrawFill(
			Graphics g,
			Rectangle drawRect,
			Scale objScale,
			ScaleOrientations orientation,
			float offset )
		{
			// No fill when filling is off, when the value is not a Double, or when the position is
			// NaN.
			if (!fillEnabled ) return;

			if (!(krtValue is CyveDex.Values.Double )) return;

			if (double.IsNaN(currentValue)) return;

			SetUpScaling( drawRect );

			SolidBrush brFill = new SolidBrush (this.fillColor);

			if (this.fillStyle == FillStyles.Hard)
			{
				ThresholdCollection thresholds = objScale.Thresholds;
				int thresholdCount = thresholds.Count;

				// If there are no thresholds, do nothing
				if (thresholdCount == 0)
				{
					// This early exit skips the Dispose at the end, so the brush is released here.
					brFill.Dispose();
					return;
				}

				float start = (float) this.fillStart;
				float finish = (float) this.fillFinish;
				if (this.fillStart > this.fillFinish)
				{
					start = (float) this.fillFinish;
					finish = (float) this.fillStart;
				}

				Rectangle barRect = new Rectangle();

				float lastThresholdVal;
				float fillEndVal;

				bool antiClockwise = objScale.AntiClockwise;
				float maxMinRange = 1.0f - 2.0f * offset;
				float maxOffset = 1.0f - offset;

				if (orientation == ScaleOrientations.Horizontal)
				{
					barRect.X = ScaleX(start);
					// Across the needle, the bar covers the same Start..Finish span as the needle
					// itself.
					barRect.Width = (int) (drawRect.Width * (finish - start));
				}
				else
				{
					barRect.Y = ScaleY(start);
					barRect.Height = (int) (drawRect.Height * (finish - start));
				}

				// Non centred sliders fill from the minimum; CentrePoint itself is kept.
				double fillOrigin = centrePoint;
				if (!centred)
					fillOrigin = this.minimum;

				// The fraction from which the fill starts
				lastThresholdVal = objScale.ValueToFraction((float)fillOrigin);

				// If this is not a central Needle, then the fill always starts from the
				// scale minimum
				if (currentValue >= lastThresholdVal)
				{
					// Finds the first enabled threshold above the origin. If there is none, 1.03
					// lies past any value, so the single segment ends at the value. Example:
					// origin 0, thresholds A at 0.5 and B at 0.8, value 0.9. This paints 0..0.5 in
					// the fill colour, 0.5..0.8 in A's MarkColor and 0.8..0.9 in B's. With value
					// 0.6 it stops after 0.5..0.6 in A's colour.
					int j;
					float nextVal = lastThresholdVal;
					fillEndVal = (float) currentValue;
					for (j = 0; j < thresholdCount; j++)
					{
						if (thresholds[j].Enabled )
						{
							nextVal = objScale.ValueToFraction((float)thresholds[j].Value);
							if (nextVal > lastThresholdVal)
							{
								break;
							}
						}
					}

					// If j == thresholdCount, then we have run off the end of the threshold
					// list without hitting a higher setting, so make it one step off the end
					// of the current position, which will ensure it is right
					if (j >= thresholdCount)
					{
						nextVal = 1.03f;
					}
					do
					{
						// Each segment ends at the next threshold or at the value, whichever comes
						// first.
						float curVal = (nextVal >= fillEndVal) ? fillEndVal : nextVal;

						if (orientation == ScaleOrientations.Horizontal)
						{
							if (antiClockwise)
							{
								barRect.Y = ScaleY(offset + maxMinRange * lastThresholdVal);
							}
							else
							{
								barRect.Y = ScaleY(maxOffset - maxMinRange * curVal);
							}
							// Adding 1 to the truncated height makes adjacent segments touch
							// despite the int cast.
							barRect.Height = (int) (drawRect.Height * maxMinRange * (curVal - lastThresholdVal)) + 1;
						}
						else
						{
							if (antiClockwise)
							{
								barRect.X = ScaleX(maxOffset - maxMinRange * curVal);
							}
							else
							{
								barRect.X = ScaleX(offset + maxMinRange * lastThresholdVal);
							}
							barRect.Width = (int) (drawRect.Width * maxMinRange * (curVal - lastThresholdVal)) + 1;
						}

						g.FillRectangle (brFill, barRect);

						if (nextVal >= fillEndVal || j >= thresholdCount)
						{
							break;
						}
						// The colour changes only after a segment is painted, so the stretch past
						// a threshold takes that threshold's MarkColor.
						brFill.Color = thresholds[j].MarkColor;
						lastThresholdVal = nextVal;
						j++;
						while (j < thresholdCount && !thresholds[j].Enabled )
							j++;
						nextVal = (j == thresholdCount) ?
							fillEndVal :
							objScale.ValueToFraction((float)thresholds[j].Value);

					} while (true);

				}
				else
				{
					// This is the mirror case for values below the origin, scanning thresholds
					// downward and skipping disabled ones.
					int j;
					// Below the origin the scan runs from the last threshold down, looking for the
					// first enabled threshold whose fraction is below the origin. Here -0.03 plays
					// the role that 1.03 plays above.
					float nextVal = lastThresholdVal;
					fillEndVal = (float) currentValue;
					for (j = thresholdCount - 1; j >= 0; j--)
					{
						nextVal = objScale.ValueToFraction((float)thresholds[j].Value);
						if (thresholds[j].Enabled && nextVal < lastThresholdVal)
						{
							break;
						}
					}

					// If j < 0, then we have run off the start of the threshold
					// list without hitting a lower setting, so make it one step off the start
					// of the current position, which will ensure it is right
					if (j < 0)
					{
						nextVal = -0.03f;
					}
					do
					{
						// Mirrors the upward loop: segments run from lastThresholdVal down to the
						// next threshold or to the value, whichever is higher.
						float curVal = (nextVal <= fillEndVal) ? fillEndVal : nextVal;

						if (orientation == ScaleOrientations.Horizontal)
						{
							if (antiClockwise)
							{
								barRect.Y = ScaleY(offset + maxMinRange * curVal);
							}
							else
							{
								barRect.Y = ScaleY(maxOffset - maxMinRange * lastThresholdVal);
							}
							barRect.Height = (int) (drawRect.Height * maxMinRange * (lastThresholdVal - curVal)) + 1;
						}
						else
						{
							if (antiClockwise)
							{
								barRect.X = ScaleX(maxOffset - maxMinRange * lastThresholdVal);
							}
							else
							{
								barRect.X = ScaleX(offset + maxMinRange * curVal);
							}
							barRect.Width = (int) (drawRect.Width * maxMinRange * (lastThresholdVal - curVal)) + 1;
						}

						g.FillRectangle (brFill, barRect);

						if (nextVal <= fillEndVal || j < 0)
						{
							break;
						}
						brFill.Color = thresholds[j].MarkColor;
						lastThresholdVal = nextVal;
						j--;
						while (j >= 0 && !thresholds[j].Enabled )
							j--;
						nextVal = (j < 0) ?
							fillEndVal :
							objScale.ValueToFraction((float)thresholds[j].Value);

					} while (true);
				}
			}
			else if (this.fillStyle == FillStyles.Banded)
			{
				// An empty threshold list leaves nothing to draw in banded style.
				ThresholdCollection thresholds = objScale.Thresholds;
				int thresholdCount = thresholds.Count;

				// If there are no thresholds, do nothing
				if (thresholdCount == 0)
				{
					brFill.Dispose();
					return;
				}

				float start = (float) this.fillStart;
				float finish = (float) this.fillFinish;
				if (this.fillStart > this.fillFinish)
				{
					start = (float) this.fillFinish;
					finish = (float) this.fillStart;
				}

				Rectangle barRect = new Rectangle();

				bool antiClockwise = objScale.AntiClockwise;
				float maxMinRange = 1.0f - 2.0f * offset;
				float maxOffset = 1.0f - offset;

				if (orientation == ScaleOrientations.Horizontal)
				{
					barRect.X = ScaleX(start);
					barRect.Width = (int) (drawRect.Width * (finish - start));
				}
				else
				{
					barRect.Y = ScaleY(start);
					barRect.Height = (int) (drawRect.Height * (finish - start));
				}

				// Non centred sliders fill from the minimum; CentrePoint itself is kept.
				double fillOrigin = centrePoint;
				if (!centred)
					fillOrigin = this.minimum;

				// The fraction from which the fill starts
				float centreVal = objScale.ValueToFraction((float)fillOrigin);

				// And the first Threshold that has influence on this Gauge
				float thresholdVal = objScale.ValueToFraction((float)thresholds[0].Value);
				brFill.Color = thresholds[0].MarkColor;

				// The first band runs from 0 to threshold 0 in threshold 0's colour. Example:
				// thresholds A at 0.2, B at 0.5 and C at 0.8, origin at 0.4. This paints 0..0.2 in
				// A's colour, 0.2..0.5 in the fill colour, 0.5..0.8 in B's colour and 0.8..1.0 in
				// C's colour.
				float lastVal = 0.0f;
				float curVal = thresholdVal;
				bool pieceFilled = false;

				int j = 0;

				do
				{
					if (orientation == ScaleOrientations.Horizontal)
					{
						if (antiClockwise)
						{
							barRect.Y = ScaleY(offset + maxMinRange * lastVal);
						}
						else
						{
							barRect.Y = ScaleY(maxOffset - maxMinRange * curVal);
						}
						barRect.Height = (int) (drawRect.Height * maxMinRange * (curVal - lastVal)) + 1;
					}
					else
					{
						if (antiClockwise)
						{
							barRect.X = ScaleX(maxOffset - maxMinRange * curVal);
						}
						else
						{
							barRect.X = ScaleX(offset + maxMinRange * lastVal);
						}
						barRect.Width = (int) (drawRect.Width * maxMinRange * (curVal - lastVal)) + 1;
					}

					g.FillRectangle (brFill, barRect);

					j++;

					// Stops once every threshold has been used, or once a band has started at or
					// past the scale end.
					if (lastVal >= 1.0 || j >= thresholdCount)
					{	// Finished all Thresholds, or accounted for all scale values
						break;
					}

					thresholdVal = objScale.ValueToFraction((float)thresholds[j].Value);

					// Below the origin, the band up to threshold j takes threshold j's colour.
					if (thresholdVal < centreVal)
					{
						lastVal = curVal;
						curVal = thresholdVal;
						brFill.Color = thresholds[j].MarkColor;
					}
					else
					{
						// The first threshold at or above the origin gets the single fill-colour
						// band, painted from the previous band's end up to it. pieceFilled makes
						// sure this band is drawn only once.
						if (!pieceFilled)
						{
							brFill.Color = fillColor;
							lastVal = curVal;
							curVal = thresholdVal;

							if (orientation == ScaleOrientations.Horizontal)
							{
								if (antiClockwise)
								{
									barRect.Y = ScaleY(offset + maxMinRange * lastVal);
								}
								else
								{
									barRect.Y = ScaleY(maxOffset - maxMinRange * curVal);
								}
								barRect.Height = (int) (drawRect.Height * maxMinRange * (curVal - lastVal)) + 1;
							}
							else
							{
								if (antiClockwise)
								{
									barRect.X = ScaleX(maxOffset - maxMinRange * curVal);
								}
								else
								{
									barRect.X = ScaleX(offset + maxMinRange * lastVal);
								}
								barRect.Width = (int) (drawRect.Width * maxMinRange * (curVal - lastVal)) + 1;
							}

							g.FillRectangle (brFill, barRect);

							pieceFilled = true;
						}
						// At or above the origin, each band runs from threshold j to the next
						// threshold, or to 1.0 after the last one, in threshold j's colour.
						lastVal = thresholdVal;
						if (j < thresholdCount - 1)
							curVal = objScale.ValueToFraction((float)thresholds[j + 1].Value);
						else
							curVal = 1.0f;
						brFill.Color = thresholds[j].MarkColor;
					}

				} while (true);

			}
			else
			{
				float start = (float) this.fillStart;
				float finish = (float) this.fillFinish;
				if (this.fillStart > this.fillFinish)
				{
					start = (float) this.fillFinish;
					finish = (float) this.fillStart;
				}

				double centreVal;
				double fillVal;
				Rectangle barRect = new Rectangle();

				// The bar runs between the centre fraction and the value, swapped so that
				// centreVal <= fillVal. Without Centred it starts at fraction 0. Example: a centre
				// at 0.5 and a value of 0.3 give a bar from 0.3 to 0.5.
				if (centred)
				{
					centreVal = objScale.ValueToFraction(this.centrePoint);
					if (this.currentValue >= centreVal)
					{
						fillVal = this.currentValue;
					}
					else
					{
						fillVal = centreVal;
						centreVal = this.currentValue;
					}
				}
				else
				{
					centreVal = 0;
					fillVal = this.currentValue;
				}

				if (orientation == ScaleOrientations.Horizontal)
				{
					barRect.X = ScaleX(start);
					barRect.Width = (int) (drawRect.Width * (finish - start));

					if (!objScale.AntiClockwise)
					{
						barRect.Y = ScaleY(1.0f - offset - (1.0f - 2.0f * offset) * fillVal);
					}
					else
					{
						barRect.Y = ScaleY(offset + (1.0f - 2.0f * offset) * centreVal);
					}
					// The bar length is the fraction span scaled by the usable height (1 -
					// 2*offset), plus 1 to make up for the truncation.
					barRect.Height = (int) (drawRect.Height * (1.0f - 2.0f * offset) * (fillVal - centreVal)) + 1;
				}
				else
				{
					barRect.Y = ScaleY(start);
					barRect.Height = (int) (drawRect.Height * (finish - start));

					if (objScale.AntiClockwise)
					{
						barRect.X = ScaleX(1.0f - offset - (1.0f - 2.0f * offset) * fillVal);
					}
					else
					{
						barRect.X = ScaleX(offset + (1.0f - 2.0f * offset) * centreVal);
					}

					barRect.Width = (int) (drawRect.Width * (1.0f - 2.0f * offset) * (fillVal - centreVal)) + 1;
				}

				g.FillRectangle(brFill, barRect);
			}

			brFill.Dispose();
		}
	}
}
