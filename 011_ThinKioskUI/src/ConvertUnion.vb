' Overlays a signed and an unsigned 32-bit integer to reinterpret bits.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Explicit)>
Friend Structure ConvertUnion
    <FieldOffset(0)>
    Public Int32 As Integer
    <FieldOffset(0)>
    Public UInt32 As UInteger
End Structure
