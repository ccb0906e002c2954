namespace CyveDex
{
	/// <summary>
	/// Direction a scale is laid out in. A vertical slider runs AntiClockwise and a horizontal one
	/// Clockwise; a needle names the same values by the way it lies across the scale, so a
	/// Horizontal needle sits on a vertical slider.
	/// </summary>
	public enum ScaleOrientations
	{
		Clockwise = 0,
		AntiClockwise = 1,
		Horizontal = AntiClockwise,
		Vertical = Clockwise
	}

	/// <summary>
	/// How a needle's fill is coloured. Simple and Gradient use the fill colour alone; Hard and
	/// Banded take the colours of the scale's thresholds.
	/// </summary>
	public enum FillStyles
	{
		Simple = 0,
		Gradient = 1,
		Hard = 2,
		Banded = 3
	}

	/// <summary>
	/// Look of a 3-D border
	/// </summary>
	public enum BorderType
	{
		Raised = 0,
		Sunken = 1,
		Flat = 2
	}
}
