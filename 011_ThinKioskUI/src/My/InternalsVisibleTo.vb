' The shell's tests drive its Friend forms and modules.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ThinKiosk.VB.Tests")>
