using System.Runtime.CompilerServices;

// The setup program's helper is internal; the tests drive it directly.
[assembly: InternalsVisibleTo("ThinKiosk.Tests")]
