// The command of the machine service's pipe messages that UserNotificationService sends through
// DeviceAnalyticsService.MsgCallback. Only the member 019 uses; the full enum comes with the
// machine-service classes (issue 11).
namespace Shared.Comms
{
    public enum IPCCommand
    {
        GenericMessage
    }
}
