/*
 * Provides named, observable values. The non-generic base gives each instance an Id, a name, a
 * PropertyChanged event and default and serialization hooks. ObservableProperty<T> holds the typed
 * value and raises the event when Set changes it. The static AttachEvents overloads wrap simple
 * callbacks and subscribe them to every observable property in an object's non-public fields,
 * skipping fields marked AutoAttachEvents(false). The event args carry the property and the value
 * it held before the change.
 */
using System;
using System.Linq;
using System.Reflection;
using System.Collections.Generic;
using PrileRex.Core.ComponentModel;

namespace PrileRex.Core.DataModel
{
    public abstract class ObservableProperty
    {
        /// <summary>
        /// Each instance's Id initializer increments this counter, so the first property created
        /// gets Id 1 and the next gets 2.
        /// </summary>
        private static int GlobalPropertyId = 0;
        
        // CONSTRUCTORS
        protected ObservableProperty(string name)
        {
            Name = name;
        }

        // EVENTS
        public event EventHandler<ObservablePropertyEventArgs> PropertyChanged;

        // PROPERTIES
        public int Id { get; } = ++GlobalPropertyId;
        public string Name { get; } = string.Empty;

        // METHODS
        public virtual bool IsDefault => true;
        public virtual Type PropertyType
        {
            get { return typeof(object); }
        }

        /// <summary>
        /// Serialization is requested only when the value differs from its default; the base
        /// IsDefault is always true, so a bare base instance never asks to be serialized.
        /// </summary>
        public virtual bool ShouldSerialize()
        {
            return !IsDefault;
        }

        public virtual void Reset() { }

        public static void AttachEvents(object source, Action handler)
        {
            AttachEvents(source, (sender, e) => { handler?.Invoke(); });
        }

        public static void AttachEvents(object source, Action<ObservableProperty> handler)
        {
            // The callback receives the property that changed, not its new value; read the value
            // through the property.
            AttachEvents(source, (sender, e) => { handler?.Invoke(e.Item); });
        }

        public static void AttachEvents(object source, EventHandler<ObservablePropertyEventArgs> handler)
        {
            // Same field walk as ObservableCollection.AttachEvents: non-public instance fields
            // whose type strictly derives from ObservableProperty.
            foreach (var field in source.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic).Where(
                item => item.FieldType.IsSubclassOf(typeof(ObservableProperty))))
            {
                var attribute = field.GetCustomAttribute<AutoAttachEventsAttribute>();
                if (attribute == null || attribute.AutoAttachEvents)
                {
                    ObservableProperty property = (ObservableProperty)field.GetValue(source);
                    // A field still null when this runs is skipped and gets no handler.
                    if (property != null)
                    {
                        property.PropertyChanged += handler;
                    }
                }
            }
        }

        protected void RaisePropertyChanged(object previousValue)
        {
            PropertyChanged?.Invoke(this, new ObservablePropertyEventArgs(this, previousValue));
        }

        protected EventHandler<ObservablePropertyEventArgs>[] GetPropertyChangedHandlers()
        {
            var callbacklist = new List<EventHandler<ObservablePropertyEventArgs>>();
            var handlers = PropertyChanged?.GetInvocationList();
            if (handlers != null)
            {
                foreach (var callback in handlers)
                {
                    callbacklist.Add((EventHandler<ObservablePropertyEventArgs>)callback);
                }
            }
            return callbacklist.ToArray();
        }
    }

    /// <summary>
    /// Holds one typed value. The value given to the constructor also becomes DefaultValue, which
    /// IsDefault compares against and Reset restores.
    /// </summary>
    public sealed class ObservableProperty<TUnknownType> : ObservableProperty
    {
        // CONSTRUCTORS
        public ObservableProperty(string name) : this(name, default(TUnknownType))
        {
        }

        public ObservableProperty(string name, TUnknownType value) : base(name)
        {
            DefaultValue = value;
            propertyValue = value;
        }

        //PROPERTIES
        private TUnknownType propertyValue;

        // METHODS
        public override bool IsDefault => Equals(propertyValue, DefaultValue);
        public override Type PropertyType
        {
            // Reports the runtime type of the current value. For example, an
            // ObservableProperty<object> holding a string reports string. With a null value it
            // falls back to T.
            get { return propertyValue?.GetType() ?? typeof(TUnknownType); }
        }

        /// <summary>
        /// Settable, so changing it later changes what IsDefault compares against and what Reset
        /// restores, without raising PropertyChanged.
        /// </summary>
        public TUnknownType DefaultValue { get; set; }

        // GETTERS AND SETTERS
        public TUnknownType Get()
        {
            return propertyValue;
        }

        public void Set(TUnknownType value)
        {
            // While the current value is null, every Set raises PropertyChanged, including
            // Set(null). Otherwise a value equal by the current value's Equals is ignored.
            if (propertyValue == null || !propertyValue.Equals(value))
            {
                TUnknownType previousValue = propertyValue;
                propertyValue = value;
                // Raised after the new value is stored, so handlers see Get() return the new value
                // and e.PreviousValue the old one.
                RaisePropertyChanged(previousValue);
            }
        }

        public override void Reset()
        {
            // Goes through Set, so resetting a changed value raises PropertyChanged, and resetting
            // an unchanged non-null value does not.
            Set(DefaultValue);
        }
    }

    public sealed class ObservablePropertyEventArgs : EventArgs
    {
        public ObservablePropertyEventArgs(ObservableProperty item, object previousValue)
        {
            Item = item;
            PreviousValue = previousValue;
        }

        public ObservableProperty Item { get; }
        public object PreviousValue { get; }
    }
}
