namespace ThinKiosk.Init
{
    /// <summary>Which interface the session starts (sent with TKInitPersonalityStartingUI).</summary>
    internal enum PersonalityStartingUI
    {
        kiosk,
        explorer
    }
}
