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

        // The names the kiosk shell uses: collapsed or hidden to the search button, or opened as the search box.
        Collapsed = Button,
        Hidden = Button,
        QuickFind = Minimal,
    }
}
