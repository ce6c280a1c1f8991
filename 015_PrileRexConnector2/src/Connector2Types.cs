using System;
using System.Collections.Generic;
using System.Linq;

namespace PrileRex.Connector2
{
    public enum ResourceType { Application, Desktop, Disk, Content }

    public enum ResourceIconType { Application, Desktop }

    public enum PowerControlStates { Unknown, On, Off, Failed }

    public enum LaunchResult { Success, Retry, Failed }

    /// <summary>What a power-off request gave: success, or the broker's reason.</summary>
    public class ResourceRebootResult
    {
        public bool Success { get; set; }
        public string ResultReason { get; set; }
    }

    /// <summary>One icon of a resource, as the broker sends it.</summary>
    public class ResourceIcon
    {
        public ResourceIcon(ResourceIconType type, byte[] imageData, int width, int height)
        {
            Type = type;
            ImageData = imageData;
            Width = width;
            Height = height;
        }

        public ResourceIconType Type { get; }
        public byte[] ImageData { get; }
        public int Width { get; }
        public int Height { get; }
    }

    public class ResourceIconCollection : List<ResourceIcon>
    {
        /// <summary>The icon whose width is nearest to size (the larger one on a tie); null when there is none.</summary>
        public ResourceIcon FindBestIconMatch(int size) =>
            this.OrderBy(i => Math.Abs(i.Width - size)).ThenByDescending(i => i.Width).FirstOrDefault();
    }

    /// <summary>An application, desktop or other item that a broker offers the signed-in user.</summary>
    public interface IResource
    {
        IConnector Connector { get; }
        string ResourceId { get; }
        string Name { get; }
        ResourceType ResourceType { get; }
        ResourceIconCollection Icons { get; }
        bool PowerOffAvailable { get; }

        /// <summary>The user has a session on it that can be reconnected.</summary>
        bool ReconnectAvailable { get; }
        PowerControlStates PowerControlStates { get; }
    }

    /// <summary>What a broker returns to start a resource: a connection file for one of the clients.</summary>
    public class LaunchData
    {
        public IConnector Connector { get; set; }
        public LaunchResult Result { get; set; }
        public string ResultReason { get; set; }
        public int RetryWaitHint { get; set; }
        public string IcaData { get; set; }
        public List<string> RDPData { get; set; } = new List<string>();
        public List<string> HorizonData { get; set; } = new List<string>();
    }

    /// <summary>What a broker asks of its host during sign-in.</summary>
    public class CallbackData
    {
        public CallbackRequestType RequestType { get; set; }
        public CallbackLoginRequest LoginRequest { get; set; }
        public CallbackLoginResponse LoginResponse { get; set; }
        public RDmiPublisher RDmiPublisher { get; set; }
    }

    /// <summary>The sign-in types a broker offers.</summary>
    public class CallbackLoginRequest
    {
        public CallbackDataLoginTypes AvailableLoginTypes { get; set; }
    }

    /// <summary>The host's answer to a sign-in request.</summary>
    public class CallbackLoginResponse
    {
        public CallbackDataLoginTypes SelectedLoginType { get; set; }
        public string Domain { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public string Token { get; set; }
    }

    /// <summary>An RDmi feed the host stores on connect and removes on disconnect.</summary>
    public class RDmiPublisher
    {
        public string Uri { get; set; }
        public string Id { get; set; }
        public string Name { get; set; }
    }

    /// <summary>A broker refused the sign-in; Reason says why.</summary>
    public class AuthenticationException : Exception
    {
        public AuthenticationException(AuthFailedReason reason, string message) : base(message) { Reason = reason; }

        public AuthFailedReason Reason { get; }
    }
}
