/*
 * Event data pairing a name with an arbitrary value, both set once in the constructor and
 * read-only afterwards.
 */
namespace ThinKiosk.Configuration.Controls
{
    sealed class ProfileTabUpdateEventArgs : System.EventArgs
    {
        public string Name { get; } = string.Empty;

        public ProfileTabUpdateEventArgs(string name, object value)
        {
            Name = name;
            Value = value;
        }

        public object Value { get; }
    }
}
