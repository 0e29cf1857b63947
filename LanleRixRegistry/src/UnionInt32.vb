' Overlays signed and unsigned 32-bit integers on the same four bytes. For example, IntValue -1
' reads back as UIntValue 4294967295.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Explicit)> _
Public Structure UnionInt32
	<FieldOffset(0)> Public IntValue As Integer
	<FieldOffset(0)> Public UIntValue As UInteger
End Structure
