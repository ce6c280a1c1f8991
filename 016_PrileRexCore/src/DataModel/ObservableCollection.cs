/*
 * Base for collections that announce added and removed items, with static helpers that subscribe
 * handlers to every such collection held in an object's fields. Derived classes call
 * RaiseItemAdded and RaiseItemRemoved. The AttachEvents overloads wrap Action or Action<object>
 * callbacks into event handlers and all end in one overload that walks fields by reflection. The
 * Get...Handlers methods let a subclass read the current subscribers as an array.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Collections.Generic;
using PrileRex.Core.ComponentModel;

namespace PrileRex.Core.DataModel
{
	public abstract class ObservableCollection
	{
		public event EventHandler<ObservableCollectionEventArgs> ItemAdded;
		public event EventHandler<ObservableCollectionEventArgs> ItemRemoved;

		protected ObservableCollection() { }

		public static void AttachEvents(object source, Action handler)
		{
			AttachEvents(source, handler, handler);
		}

		public static void AttachEvents(object source, Action addHandler, Action removeHandler)
		{
			var fhandler = new EventHandler<ObservableCollectionEventArgs>((sender, e) =>
			{
				addHandler?.Invoke();
			});
			var ghandler = fhandler;
			// When both callbacks are equal delegates, one wrapper serves both events, so the same
			// handler object is subscribed to ItemAdded and ItemRemoved.
			if (addHandler != removeHandler) ghandler = new EventHandler<ObservableCollectionEventArgs>((sender, e) =>
			{
				removeHandler?.Invoke();
			});
			AttachEvents(source, fhandler, ghandler);
		}

		public static void AttachEvents(object source, Action<object> handler)
		{
			AttachEvents(source, handler, handler);
		}

		public static void AttachEvents(object source, Action<object> addHandler, Action<object> removeHandler)
		{
			var fhandler = new EventHandler<ObservableCollectionEventArgs>((sender, e) =>
			{
				// e.Item is the object that was passed to RaiseItemAdded or RaiseItemRemoved.
				addHandler?.Invoke(e.Item);
			});
			var ghandler = fhandler;
			if (addHandler != removeHandler) ghandler = new EventHandler<ObservableCollectionEventArgs>((sender, e) =>
			 {
				 removeHandler?.Invoke(e.Item);
			 });
			AttachEvents(source, fhandler, ghandler);
		}

		public static void AttachEvents(object source, EventHandler<ObservableCollectionEventArgs> handler)
		{
			AttachEvents(source, handler, handler);
		}

		public static void AttachEvents(object source, EventHandler<ObservableCollectionEventArgs> addHandler, EventHandler<ObservableCollectionEventArgs> removeHandler)
		{
			// Only non-public instance fields reported for the object's runtime type are scanned,
			// and only those whose declared field type strictly derives from ObservableCollection.
			foreach (var field in source.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic).Where(item => item.FieldType.IsSubclassOf(typeof(ObservableCollection))))
			{
				var attribute = field.GetCustomAttribute<AutoAttachEventsAttribute>();
				// A field without AutoAttachEventsAttribute is attached by default; only
				// AutoAttachEvents(false) opts it out.
				if (attribute == null || attribute.AutoAttachEvents)
				{
					var obinstance = (ObservableCollection)field.GetValue(source);
					// A field that is still null at call time is skipped, so a collection assigned
					// later gets no handlers from this call.
					if (obinstance != null)
					{
						obinstance.ItemAdded += addHandler;
						obinstance.ItemRemoved += removeHandler;
					}
				}
			}
		}

		/// <summary>
		/// Handlers run synchronously on the calling thread, in subscription order.
		/// </summary>
		protected void RaiseItemAdded(object item)
		{
			ItemAdded?.Invoke(this, new ObservableCollectionEventArgs(item));
		}

		protected EventHandler<ObservableCollectionEventArgs>[] GetItemAddedHandlers()
		{
			return GetEventHandlers(ItemAdded);
		}

		protected void RaiseItemRemoved(object item)
		{
			ItemRemoved?.Invoke(this, new ObservableCollectionEventArgs(item));
		}

		protected EventHandler<ObservableCollectionEventArgs>[] GetItemRemovedHandlers()
		{
			return GetEventHandlers(ItemRemoved);
		}

		private EventHandler<ObservableCollectionEventArgs>[] GetEventHandlers(EventHandler<ObservableCollectionEventArgs> eventHandler)
		{
			var callbacklist = new List<EventHandler<ObservableCollectionEventArgs>>();
			// GetInvocationList yields each subscriber separately. With no subscribers the event
			// is null, and the result is an empty array rather than null.
			var handlers = eventHandler?.GetInvocationList();
			if (handlers != null)
			{
				foreach (var callback in handlers)
				{
					callbacklist.Add((EventHandler<ObservableCollectionEventArgs>)callback);
				}
			}
			return callbacklist.ToArray();
		}
	}

	public sealed class ObservableCollectionEventArgs : EventArgs
	{
		public ObservableCollectionEventArgs(object item)
		{
			Item = item;
		}

		public object Item { get; }
	}
}
