namespace PrileRex.Authentication
{
    public enum WebAuthResult
    {
        None,
        Cancel,
        Close,
        Navigate,
        // The Azure flow's names for Close (code received) and Cancel (no code).
        Succeeded = Close,
        Failed = Cancel
    }
}
