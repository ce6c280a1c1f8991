/*
 * Event data that pairs a notification, held by the base class, with the sequence of
 * ObservableProperty items given to the constructor, exposed through the read-only Properties.
 */
namespace ThinKiosk.KioskBar.Core.Shell.SystemTray
{
    using System.Collections.Generic;
    using PrileRex.Core.DataModel;
    using ThinKiosk.KioskBar.Core.Shell.SystemTray;

    internal sealed class NotificationInformationModifyEventArgs : NotificationInformationEventArgs
    {
        public NotificationInformationModifyEventArgs(NotificationInformation notification, IEnumerable< ObservableProperty> properties)
            : base(notification)
        {
            Properties = properties;
        }

        public IEnumerable<ObservableProperty> Properties
        {
            get;
        }
    }
}
