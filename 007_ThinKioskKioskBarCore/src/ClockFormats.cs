namespace ThinKiosk.KioskBar.Core
{
    /// <summary>How the bar's clock shows the time.</summary>
    public enum ClockTimeFormat { None, Show12, Show24 }

    /// <summary>How the bar's clock shows the date.</summary>
    public enum ClockDateFormat { None, ShortDate, LongDate }
}
