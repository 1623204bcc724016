/*
 * Declares twenty internal structs without fields, each tagged as a native C++ type. Each struct
 * has a static CopyFrom that takes a target pointer and a source pointer of its own type. Every
 * CopyFrom body is empty, so in managed code a call reads and writes nothing through either
 * pointer.
 */
namespace std
{
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Security;
using System.Security.Permissions;
using Microsoft.VisualC;


/// <summary>
/// The struct has no fields, so managed code sees no members. Its contents can be reached only
/// through pointers such as those CopyFrom takes.
/// </summary>
[MiscellaneousBits(64)]
[DebugInfoInPDB]
[NativeCppClass]
internal struct NativeRecordAlpha
{
	/// <summary>
	/// SpecialName marks this method name as special to tools and compilers. Both parameters are
	/// raw pointers, so callers need an unsafe context. Passing null for either does not fail,
	/// because the body never dereferences them.
	/// </summary>
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordAlpha* target, NativeRecordAlpha* source)
	{
	}
}
[MiscellaneousBits(64)]
[DebugInfoInPDB]
[NativeCppClass]
internal struct NativeRecordBeta
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordBeta* target, NativeRecordBeta* source)
	{
	}
}
[DebugInfoInPDB]
[NativeCppClass]
[MiscellaneousBits(64)]
internal struct NativeRecordGamma
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordGamma* target, NativeRecordGamma* source)
	{
	}
}
[DebugInfoInPDB]
[NativeCppClass]
[MiscellaneousBits(64)]
internal struct NativeRecordDelta
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordDelta* target, NativeRecordDelta* source)
	{
	}
}
[DebugInfoInPDB]
[NativeCppClass]
[MiscellaneousBits(64)]
internal struct NativeRecordEpsilon
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordEpsilon* target, NativeRecordEpsilon* source)
	{
	}
}
[MiscellaneousBits(64)]
[NativeCppClass]
[DebugInfoInPDB]
internal struct NativeRecordZeta
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordZeta* target, NativeRecordZeta* source)
	{
	}
}
[MiscellaneousBits(64)]
[NativeCppClass]
[DebugInfoInPDB]
internal struct NativeRecordEta
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordEta* target, NativeRecordEta* source)
	{
	}
}
[MiscellaneousBits(64)]
[NativeCppClass]
[DebugInfoInPDB]
internal struct NativeRecordTheta
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordTheta* target, NativeRecordTheta* source)
	{
	}
}
[MiscellaneousBits(64)]
[DebugInfoInPDB]
[NativeCppClass]
internal struct NativeRecordIota
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordIota* target, NativeRecordIota* source)
	{
	}
}
/// <summary>
/// The structs from here on repeat the same shape. Only the order of their attributes differs, and
/// that order has no effect on the type.
/// </summary>
[DebugInfoInPDB]
[NativeCppClass]
[MiscellaneousBits(64)]
internal struct NativeRecordKappa
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordKappa* target, NativeRecordKappa* source)
	{
	}
}
[DebugInfoInPDB]
[NativeCppClass]
[MiscellaneousBits(64)]
internal struct NativeRecordLambda
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordLambda* target, NativeRecordLambda* source)
	{
	}
}
[MiscellaneousBits(64)]
[NativeCppClass]
[DebugInfoInPDB]
internal struct NativeRecordMu
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordMu* target, NativeRecordMu* source)
	{
	}
}
[NativeCppClass]
[DebugInfoInPDB]
[MiscellaneousBits(64)]
internal struct NativeRecordNu
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordNu* target, NativeRecordNu* source)
	{
	}
}
[NativeCppClass]
[MiscellaneousBits(64)]
[DebugInfoInPDB]
internal struct NativeRecordXi
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordXi* target, NativeRecordXi* source)
	{
	}
}
/// <summary>
/// Each CopyFrom accepts only pointers to its own struct, so a pointer of another type from this
/// set needs an explicit cast first.
/// </summary>
[DebugInfoInPDB]
[NativeCppClass]
[MiscellaneousBits(64)]
internal struct NativeRecordOmicron
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordOmicron* target, NativeRecordOmicron* source)
	{
	}
}
[NativeCppClass]
[MiscellaneousBits(64)]
[DebugInfoInPDB]
internal struct NativeRecordPi
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordPi* target, NativeRecordPi* source)
	{
	}
}
[MiscellaneousBits(64)]
[NativeCppClass]
[DebugInfoInPDB]
internal struct NativeRecordRho
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordRho* target, NativeRecordRho* source)
	{
	}
}
[NativeCppClass]
[MiscellaneousBits(64)]
[DebugInfoInPDB]
internal struct NativeRecordSigma
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordSigma* target, NativeRecordSigma* source)
	{
	}
}
[NativeCppClass]
[DebugInfoInPDB]
[MiscellaneousBits(64)]
internal struct NativeRecordTau
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordTau* target, NativeRecordTau* source)
	{
	}
}
/// <summary>
/// This is the last struct in the set, with the same attributes and the same CopyFrom signature as
/// the rest.
/// </summary>
[DebugInfoInPDB]
[NativeCppClass]
[MiscellaneousBits(64)]
internal struct NativeRecordUpsilon
{
	[SpecialName]
	public unsafe static void CopyFrom(NativeRecordUpsilon* target, NativeRecordUpsilon* source)
	{
	}
}

}
