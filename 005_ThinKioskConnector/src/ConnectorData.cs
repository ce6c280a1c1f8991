using System;
using PrileRex.Connector2;

namespace ThinKiosk.Connector
{
	/// <summary>
	/// The profile connector behind an IConnector (its UserData), and whether its secondary settings are in use.
	/// </summary>
	public class ConnectorData
	{
		public Configuration.Profile.Connector Connector { get; set; }

		public bool UseSecondary { get; set; }
	}

	/// <summary>
	/// An exception one connector raised while listing resources.
	/// </summary>
	public class ConnectorException
	{
		public ConnectorException(IConnector connector, Exception exception)
		{
			Connector = connector;
			Exception = exception;
		}

		public IConnector Connector { get; }

		public Exception Exception { get; }
	}
}
