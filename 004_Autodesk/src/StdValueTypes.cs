/*
 * Declares nine internal value types that managed code can treat only as fixed-size blocks of
 * bytes. Each type has one private long field and a StructLayout Size larger than that field. The
 * runtime reserves the stated number of bytes, and the rest cannot be named from C#. The
 * Microsoft.VisualC attributes tag each type as a native C++ class.
 */
using System.Runtime.InteropServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.CompilerServices;
using System.Security;
using System.Security.Permissions;
using Microsoft.VisualC;


/// <summary>
/// Size makes the whole struct that many bytes, not just the eight the long needs. Copying a value
/// copies all of them.
/// </summary>
[NativeCppClass]
[StructLayout(LayoutKind.Sequential, Size = 117)]
[UnsafeValueType]
[MiscellaneousBits(65)]
[DebugInfoInPDB]
internal struct NativeBlockAlpha
{
	/// <summary>
	/// This is the only named member. It is private, and nothing here reads or writes it.
	/// </summary>
	private long data;
}
[StructLayout(LayoutKind.Sequential, Size = 119)]
[MiscellaneousBits(65)]
[UnsafeValueType]
[NativeCppClass]
[DebugInfoInPDB]
internal struct NativeBlockBeta
{
	private long data;
}
[StructLayout(LayoutKind.Sequential, Size = 121)]
[UnsafeValueType]
[DebugInfoInPDB]
[MiscellaneousBits(65)]
[NativeCppClass]
internal struct NativeBlockGamma
{
	private long data;
}
[StructLayout(LayoutKind.Sequential, Size = 123)]
[NativeCppClass]
[MiscellaneousBits(65)]
[DebugInfoInPDB]
[UnsafeValueType]
internal struct NativeBlockDelta
{
	private long data;
}
[NativeCppClass]
[StructLayout(LayoutKind.Sequential, Size = 124)]
[DebugInfoInPDB]
[MiscellaneousBits(65)]
[UnsafeValueType]
internal struct NativeBlockEpsilon
{
	private long data;
}
[MiscellaneousBits(65)]
[StructLayout(LayoutKind.Sequential, Size = 130)]
[UnsafeValueType]
[DebugInfoInPDB]
[NativeCppClass]
internal struct NativeBlockZeta
{
	private long data;
}
[NativeCppClass]
[DebugInfoInPDB]
[UnsafeValueType]
[MiscellaneousBits(65)]
[StructLayout(LayoutKind.Sequential, Size = 135)]
internal struct NativeBlockEta
{
	private long data;
}
[NativeCppClass]
[UnsafeValueType]
[DebugInfoInPDB]
[StructLayout(LayoutKind.Sequential, Size = 136)]
[MiscellaneousBits(65)]
internal struct NativeBlockTheta
{
	private long data;
}
[NativeCppClass]
[UnsafeValueType]
[StructLayout(LayoutKind.Sequential, Size = 144)]
[DebugInfoInPDB]
[MiscellaneousBits(65)]
internal struct NativeBlockIota
{
	private long data;
}
