namespace CyveDex.Channels
{
	/// <summary>
	/// A channel that describes itself to the controls bound to it
	/// </summary>
	public interface IInfoChannel
	{
		/// <summary>
		/// Text shown as the tooltip of a control bound to the channel
		/// </summary>
		string ToolTip { get; }
	}

	/// <summary>
	/// A channel carrying a number within a range
	/// </summary>
	public interface INumericChannel : IInfoChannel
	{
		double Minimum { get; }
		double Maximum { get; }
	}
}
