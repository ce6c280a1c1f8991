using System;

namespace PrileRex.Core.ComponentModel
{
	/// <summary>
	/// Determines if the class associated with this attribute will be observed.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
	public sealed class AutoAttachEventsAttribute : Attribute
    {
        /// <summary>
        /// AutoAttachEvents(false) on a field keeps the AttachEvents helpers from hooking it.
        /// </summary>
        public AutoAttachEventsAttribute(bool autoAttachEvents)
		{
			AutoAttachEvents = autoAttachEvents;
		}

		/// <summary>
		/// The initializer is always overwritten by the constructor argument.
		/// </summary>
		public bool AutoAttachEvents { get; } = true;
	}
}
