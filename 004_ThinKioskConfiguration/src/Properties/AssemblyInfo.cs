// The editor's tests drive its internal pages and dialogs.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ThinKiosk.Tests")]
