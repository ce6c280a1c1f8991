/*
 * Owns the one ProcessComms pipe client the secure desktop uses to talk to its server process.
 * Initialise opens the pipe named by CommandLineHelper.Id and requests the profile, provider and
 * user details in a single round trip. SendCommandWithResult carries later requests, and messages
 * pushed by the server go through PipeCallback to MessageCallback. ServerClosed and Dispose both
 * clear Comms, after which SendCommandWithResult has no client to send with.
 */
using System;

using Newtonsoft.Json;

using ThinKiosk.SecureDesktop.Internal;

using PrileRex.Core.Logging;
using PrileRex.Core.Products;

using Shared.Comms;

namespace ThinKiosk.SecureDesktop.AppFrame;

internal static class CommsHelper
{
    public static bool IsAvailable { get; private set; } = false;

    public static ProcessComms Comms { get; private set; } = null;



    /// <summary>
    /// Handler for messages pushed by the server: it receives the request and the prepared reply,
    /// fills in the reply, and returns false when the command is not supported.
    /// </summary>
    public static Func<IPCData, IPCData, bool> MessageCallback { get; set; } = null;

    /// <summary>
    /// CommandLineHelper.Validate must run first; otherwise Id is empty and this returns false.
    /// data always comes back as five strings, all empty if the request fails, and product stays
    /// Unknown unless a reply arrives.
    /// </summary>
    public static bool Initialise(out string[] data, out ProductType product)
    {
        data = new string[5] { string.Empty, string.Empty, string.Empty, string.Empty, string.Empty };
        product = ProductType.Unknown;

        if (CommandLineHelper.IsKnownValue(CommandLineHelper.Id))
        {
            Comms = new ProcessComms(CommandLineHelper.Id, ServerClosed, PipeCallback);
            IsAvailable = Comms != null;

            if (IsAvailable)
            {
                var command = new IPCData() { Command = IPCCommand.ProfileRequest };
                if (Comms.ClientSend2WithResult(ref command, 0))
                {
                    data[0] = command.s1; // profile
                    data[1] = command.s2; // provider
                    data[2] = command.s3; // display
                    data[3] = command.s4; // username
                    data[4] = command.s5; // cookie
                    product = (ProductType)command.i1;
                    return true;
                }
            }
        }

        return false;
    }

    /// <summary>
    /// Requires Comms to have been set by Initialise and not since cleared by ServerClosed or
    /// Dispose.
    /// </summary>
    public static bool SendCommandWithResult(ref IPCData command)
    {
        if (Comms.ClientSend2WithResult(ref command, 0))
        {
            return true;
        }
        return false;
    }

    public static void Dispose()
    {
        // Errors while closing are swallowed. Nothing happens if the pipe was never opened or the
        // server already closed it.
        try
        {
            if (IsAvailable)
            {
                Comms.Close();
                IsAvailable = false;
                Comms = null;
            }
        }
        catch { }
    }

    private static void ServerClosed()
    {
        IsAvailable = false;
        Comms = null;
    }

    /// <summary>
    /// Every incoming message gets a JSON reply that echoes its command. Success is cleared when no
    /// MessageCallback is set, when the callback returns false, or when handling throws; for
    /// example, a null deserialization result throws on reading Command and lands in the catch.
    /// </summary>
    private static string PipeCallback(string incoming)
    {
        var responseData = new IPCData() { Command = IPCCommand.None, Success = true };
        try
        {
            var commandData = JsonConvert.DeserializeObject<IPCData>(incoming);
            responseData.Command = commandData.Command;
            Logger.CLogger.Log($"SVC Pipe Message {responseData.Command}");

            var supported = MessageCallback?.Invoke(commandData, responseData) ?? false;
            if (!supported)
            {
                Logger.CLogger.Log($"SVC Pipe Message NOT supported {responseData.Command}", LoggingSeverity.Warning);
                responseData.Success = false;
            }
        }
        catch (Exception ex)
        {
            Logger.CLogger.LogException("Exception in Service Pipe Callback", ex, LoggingSeverity.Warning);
            responseData.Success = false;
        }
        return JsonConvert.SerializeObject(responseData);
    }
}
