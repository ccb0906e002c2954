/*
 * Keeps a list of needles and relays each needle's PropertyChanged and ObjectSearch events through
 * the collection's own events, so one subscription covers every needle. Handlers are attached when
 * an item is inserted or set, and detached when it is removed, replaced or cleared. Insertions,
 * removals, replacements and clears raise PropertyChanged named "Items" with the collection as
 * sender, while relayed events keep the needle as sender.
 */
using System;
using System.Collections;
using System.ComponentModel;

namespace CyveDex
{
	/// <summary>
	/// A collection of needles that passes on their PropertyChanged and ObjectSearch events
	/// </summary>
	public class SubObjectCollection : CollectionBase
	{
		public event PropertyChangedEventHandler PropertyChanged;
		public event ObjectSearchEventHandler ObjectSearch;

		/// <summary>
		/// Returns true while the collection is as a new one: at most one item, in its default
		/// state
		/// </summary>
		public bool IsDefaultState( )
		{
			foreach ( Needle item in InnerList )
			{
				if ( item != null && !item.IsDefaultState( ) )
				{
					return false;
				}
			}
			// Reached only when no item differs from its defaults: an empty collection counts as
			// default, but two default needles do not.
			return Count <= 1;
		}

		/// <summary>
		/// Binds every item to its source
		/// </summary>
		public void Connect( )
		{
			foreach ( Needle item in InnerList )
			{
				if ( item != null )
				{
					item.Connect( );
				}
			}
		}

		/// <summary>
		/// Unbinds every item
		/// </summary>
		public void Disconnect( )
		{
			foreach ( Needle item in InnerList )
			{
				if ( item != null )
				{
					item.Disconnect( );
				}
			}
		}

		protected override void OnInsertComplete( int index, object value )
		{
			Hook( value as Needle );
			OnPropertyChanged( "Items" );
		}

		protected override void OnRemoveComplete( int index, object value )
		{
			Unhook( value as Needle );
			OnPropertyChanged( "Items" );
		}

		protected override void OnSetComplete( int index, object oldValue, object newValue )
		{
			Unhook( oldValue as Needle );
			Hook( newValue as Needle );
			OnPropertyChanged( "Items" );
		}

		protected override void OnClear( )
		{
			// OnClear runs before the list is emptied, so the items are still there to be
			// unhooked. OnClearComplete then reports the change once.
			foreach ( Needle item in InnerList )
			{
				Unhook( item );
			}
		}

		protected override void OnClearComplete( )
		{
			OnPropertyChanged( "Items" );
		}

		private void Hook( Needle item )
		{
			if ( item != null )
			{
				item.PropertyChanged += new PropertyChangedEventHandler( OnItemPropertyChanged );
				item.ObjectSearch += new EventHandler( OnItemObjectSearch );
			}
		}

		private void Unhook( Needle item )
		{
			if ( item != null )
			{
				// A new delegate on the same method and instance compares equal, so this removes
				// the handler that Hook added.
				item.PropertyChanged -= new PropertyChangedEventHandler( OnItemPropertyChanged );
				item.ObjectSearch -= new EventHandler( OnItemObjectSearch );
			}
		}

		private void OnItemPropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			if ( PropertyChanged != null )
			{
				// The needle stays the sender, so listeners see which item changed, unlike the
				// "Items" events below.
				PropertyChanged( sender, e );
			}
		}

		private void OnItemObjectSearch( object sender, EventArgs e )
		{
			if ( ObjectSearch != null )
			{
				ObjectSearch( sender, e );
			}
		}

		private void OnPropertyChanged( string PropertyName )
		{
			if ( PropertyChanged != null )
			{
				PropertyChanged( this, new PropertyChangedEventArgs( PropertyName ) );
			}
		}
	}
}
