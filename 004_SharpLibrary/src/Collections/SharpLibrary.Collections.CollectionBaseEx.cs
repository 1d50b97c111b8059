/*
 * Extends CollectionBase so that each change hook raises a matching public event and then the
 * general CollectionChanged event. CollectionBase calls these overrides in a fixed order around
 * each operation done through List. So one Add raises Validate, InsertStart and InsertComplete,
 * and CollectionChanged three times. A Clear raises ClearStart and ClearComplete, and
 * CollectionChanged twice. Remove and set follow the same pattern as Add.
 */
using System;
using System.Collections;

namespace SharpLibrary.Collections
{
	public delegate void CollectionBaseExChangedEventHandler(int index, object value);
	public delegate void CollectionBaseExClearEventHandler();
	public delegate void CollectionBaseExSetEventHandler(int index, object oldValue, object newValue);
	public delegate void CollectionBaseExValidateEventHandler(object value);
	public class CollectionBaseEx : CollectionBase
	{
		public event CollectionBaseExClearEventHandler ClearStart;
		public event CollectionBaseExClearEventHandler ClearComplete;
		public event CollectionBaseExChangedEventHandler InsertStart;
		public event CollectionBaseExChangedEventHandler InsertComplete;
		public event CollectionBaseExChangedEventHandler RemoveStart;
		public event CollectionBaseExChangedEventHandler RemoveComplete;
		public event CollectionBaseExSetEventHandler SetStart;
		public event CollectionBaseExSetEventHandler SetComplete;
		public event CollectionBaseExValidateEventHandler Validate;
		public event EventHandler CollectionChanged;
		protected override void OnClear()
		{
			if (ClearStart != null)
			{
				ClearStart();
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		protected override void OnClearComplete()
		{
			if (ClearComplete != null)
			{
				ClearComplete();
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		/// <summary>
		/// Runs before the item is stored, so an exception from an InsertStart handler aborts the
		/// add and leaves the list unchanged.
		/// </summary>
		protected override void OnInsert(int index, object value)
		{
			if (InsertStart != null)
			{
				InsertStart(index, value);
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		/// <summary>
		/// If an InsertComplete handler throws, CollectionBase removes the just-added item again
		/// before the exception propagates.
		/// </summary>
		protected override void OnInsertComplete(int index, object value)
		{
			if (InsertComplete != null)
			{
				InsertComplete(index, value);
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		protected override void OnRemove(int index, object value)
		{
			if (RemoveStart != null)
			{
				RemoveStart(index, value);
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		protected override void OnRemoveComplete(int index, object value)
		{
			if (RemoveComplete != null)
			{
				RemoveComplete(index, value);
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		protected override void OnSet(int index, object oldValue, object newValue)
		{
			if (SetStart != null)
			{
				SetStart(index, oldValue, newValue);
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		protected override void OnSetComplete(int index, object oldValue, object newValue)
		{
			if (SetComplete != null)
			{
				SetComplete(index, oldValue, newValue);
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		/// <summary>
		/// CollectionBase calls this before insert, remove and set, but not before clear. A handler
		/// can reject a value by throwing; otherwise null is accepted.
		/// </summary>
		protected override void OnValidate(object value)
		{
			if (Validate != null)
			{
				Validate(value);
			}
			OnCollectionChanged(this, EventArgs.Empty);
		}
		/// <summary>
		/// Forwards the given sender but always passes EventArgs.Empty. It is virtual so a subclass
		/// can intercept every change notification in one place.
		/// </summary>
		protected virtual void OnCollectionChanged(object sender, EventArgs e)
		{
			if (CollectionChanged != null)
			{
				CollectionChanged(sender, EventArgs.Empty);
			}
		}
	}
}
