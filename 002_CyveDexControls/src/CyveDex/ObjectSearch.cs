using System;

namespace CyveDex
{
	/// <summary>
	/// Handles a search for an object by name. The arguments are ObjectSearchEventArgs; the
	/// handler is declared on EventArgs so that it also fits where an EventHandler is asked for.
	/// </summary>
	public delegate void ObjectSearchEventHandler( object sender, EventArgs e );

	/// <summary>
	/// Arguments of an object search: the name looked for and the object the host found for it
	/// </summary>
	public class ObjectSearchEventArgs : EventArgs
	{
		private string name;
		private object result;

		public ObjectSearchEventArgs( string Name )
		{
			name = Name;
		}

		/// <summary>
		/// The name searched for
		/// </summary>
		public string Name
		{
			get { return name; }
		}

		/// <summary>
		/// The object found, null while none is
		/// </summary>
		public object Result
		{
			get { return result; }
			set { result = value; }
		}
	}
}
