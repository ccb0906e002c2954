namespace CyveDex.Values
{
	/// <summary>
	/// A value held by a needle
	/// </summary>
	public abstract class Value
	{
		public abstract double ToDouble( );
	}

	/// <summary>
	/// A floating point value
	/// </summary>
	public class Double : Value
	{
		private double val;

		public Double( double Val )
		{
			val = Val;
		}

		public override double ToDouble( )
		{
			return val;
		}
	}
}
