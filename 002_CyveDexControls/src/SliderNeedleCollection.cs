using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Reflection;

using CyveDex;

namespace CyveDex.Controls
{
	/// <summary>
	/// A collection of SliderNeedles
	/// </summary>
	[TypeConverterAttribute(typeof(SliderNeedleCollection.NeedleCollConverter))]
	public class SliderNeedleCollection: SubObjectCollection
	{
		/// <summary>
		/// Constructor
		/// </summary>
        public SliderNeedleCollection() : base()
		{
            // The default constructor always starts with one needle, so the slider always has a
            // primary needle to drive.
            AddNeedle( ); // Make sure there's at least one needle
		}


		/// <summary>
		/// Constructor that takes an array of SliderNeedles
		/// </summary>
		/// <param name="needles">The array of needles to add</param>
		public SliderNeedleCollection(SliderNeedle[] needles)
		{
			// The designer recreates the collection through this constructor. It does not add the
			// default needle, so the list holds exactly the serialised needles. A null array
			// throws in AddRange.
			this.AddRange(needles);
		}

		// Override for custom serialization
		internal class NeedleCollConverter : ObjectTypeConverter
		{
			public override object ConvertTo( ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
			{
				// The designer needs an InstanceDescriptor to write code that rebuilds the
				// collection. The lookup must match the SliderNeedle[] constructor exactly, or
				// constructorInfo is null.
				if ( destinationType == typeof( InstanceDescriptor ) )
				{
					SliderNeedleCollection		serCollection;
					SliderNeedle[]				needles;
					ConstructorInfo				constructorInfo;
					int							iNeedle;


					serCollection = (SliderNeedleCollection) value;

					// Put variables into form for constructor
					needles = new SliderNeedle[ serCollection.Count ];
					constructorInfo = typeof(SliderNeedleCollection).GetConstructor( new Type[] { typeof(SliderNeedle[]) } );

					for ( iNeedle = 0; iNeedle < serCollection.Count; iNeedle++ )
					{
						needles[iNeedle]		= serCollection[iNeedle];
					}

					return( new InstanceDescriptor( constructorInfo, new object[] { needles } ) );
				}

				return base.ConvertTo(context, culture, value, destinationType);
			}
		}

		/// <summary>
		/// Gets the SliderNeedle referenced by the index
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public SliderNeedle this[int Index] 
		{
			get 
			{
				return (SliderNeedle)List[Index] ;
			}
			set
			{
				// Assigning the same instance is skipped, so the list gets no change notification
				// for it.
				if ( value != List[Index] )
				{
					List[Index] = value;
				}

			}
		}
				 
	
		/// <summary> 
		/// Adds a new needle to the collection.
		/// </summary>
		public void AddNeedle( )
		{
			List.Add( new SliderNeedle() );
		}
		

		/// <summary>
		/// Adds a range of needles to the collection.
		/// </summary>
		public void AddRange(SliderNeedle[] newNeedles)
		{
			for ( int i = 0; i < newNeedles.Length; i++)
			{
				List.Add(newNeedles[i]);
			}
		}

		/// <summary>
		/// Draws the needles on the scale
		/// </summary>
		/// <param name="g">The graphic object to draw to</param>
		/// <param name="DrawRect">The area to draw in</param>
		/// <param name="Scale">The scale to draw to</param>
		/// <param name="Orientation">Direction the scale is drawn in</param>
		/// <param name="Offset">Offset from the control's border as a fraction of the control's dimension</param>
		public void Draw(System.Drawing.Graphics g, Rectangle DrawRect, Scale Scale, ScaleOrientations Orientation, double Offset)
		{
			foreach ( SliderNeedle needle in this )
			{
				needle.Draw( g, DrawRect, Scale, Orientation, Offset );
			}
		}

		/// <summary>
		/// Draws the needles' fill on the scale
		/// </summary>
		/// <param name="g">The graphic object to draw to</param>
		/// <param name="DrawRect">The area to draw in</param>
		/// <param name="Scale">The scale to draw to</param>
		/// <param name="Orientation">Direction the scale is drawn in</param>
		/// <param name="Offset">Offset from the control's border as a fraction of the control's dimension</param>
		public void DrawFill(System.Drawing.Graphics g, Rectangle DrawRect, Scale Scale, ScaleOrientations Orientation, float Offset)
		{
			foreach ( SliderNeedle needle in this )
			{
				needle.DrawFill( g, DrawRect, Scale, Orientation, Offset);
			}
		}

		/// <summary>
		/// Checks whether the mouse is over the slider
		/// </summary>
		/// <param name="XPos">Mouse X Position</param>
		/// <param name="YPos">Mouse Y Position</param>
		/// <param name="Orientation">Scale orientation</param>
		/// <param name="CaptureIndex">The Needle captured, -1 if none</param>
		/// <returns>True if mouse is in the capture range of a Needle, false otherwise</returns>
		public bool CheckForCapture(int XPos, int YPos, ScaleOrientations Orientation, out int CaptureIndex)
		{
			int			iNeedle;

			CaptureIndex = -1;
			iNeedle      = 0;

			// Every needle is tested and the last hit wins, so where needles overlap the later one
			// in the list is captured. That is the one drawn last, on top.
			foreach ( SliderNeedle needle in this )
			{
				if ( needle.CheckForCapture( XPos, YPos, Orientation ) )
				{
					CaptureIndex = iNeedle;
				}
				iNeedle++;
			}
			return ( CaptureIndex != -1 ) ;
		}


		/// <summary>
		/// Calculates a Needle's indicator position and value
		/// </summary>
		/// <param name="DrawRect">The Needle's draw area</param>
		/// <param name="Scale">The scale it's drawn at along</param>
		/// <param name="Orientation">The scale's orientation</param>
		/// <param name="DrawAll">Set to true of the complete scale must be redrawn</param>
		/// <returns>True if indicator has moved, false otherwise</returns>
		public bool CalculatePosition(Rectangle DrawRect, Scale Scale, ScaleOrientations Orientation, out bool DrawAll)
		{
			bool		bMoved;


			bMoved  = false;
			DrawAll = false;

			foreach ( SliderNeedle needle in this )
			{
				// Every needle is positioned, so the loop does not stop at the first one that
				// moved.
				if ( needle.CalculatePosition( DrawRect, Scale, Orientation) )
				{
					bMoved = true;
				}

				// Any enabled fill that is not a gradient makes the whole scale redraw. This is
				// set even when no needle moved.
				if ( needle.FillEnabled && needle.FillStyle != FillStyles.Gradient)
				{
					DrawAll = true;
				}
			}

			return bMoved;
		}
	}
}
