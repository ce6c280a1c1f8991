namespace PrileRex.VDA.Horizon
{
    /// <summary>Callback to handle virtual channel reads.</summary>
    /// <param name="data">The bytes read from the channel.</param>
    /// <returns>Response data (can be null if no response needed)</returns>
    internal delegate byte[] HorizonVirtualChannelCallback(byte[] data);
}
