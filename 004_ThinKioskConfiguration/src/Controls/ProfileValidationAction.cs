/*
 * Settable record for one validation entry, holding a group, a type, display text and three
 * delegates over a TKProfile or a bool, which stay null until assigned and are never invoked here.
 */
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.Controls
{
    sealed class ProfileValidationAction
    {
        public ValidationActionGroup Group { get; set; }

        public ValidationActionType Type { get; set; }

        public string Text { get; set; } = string.Empty;

        public System.Func<TKProfile, bool> Validator { get; set; }

        public System.Action<bool> Style { get; set; }

        public System.Action<TKProfile> Action { get; set; }
    }
}
