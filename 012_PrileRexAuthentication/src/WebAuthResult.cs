namespace PrileRex.Authentication
{
    public enum WebAuthResult
    {
        None,
        Cancel,
        Close,
        Navigate
    }
}
