namespace ThinKiosk.Common.QuickFind
{
    /// <summary>
    /// How much of the quick-find view is shown, from a bare button up to the full view.
    /// </summary>
    public enum QuickFindViewStates
    {
        Button,
        Minimal,
        Expanded,
    }
}
