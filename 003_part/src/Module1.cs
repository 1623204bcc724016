/*
 * Connects managed code to native runtime routines and to a native resource-management layer, and
 * works almost entirely through raw pointers. Many helpers treat the first eight bytes of the
 * object they receive as the one pointer it wraps: iterators hold a node or element address,
 * owning pointers and handles hold the owned address, and the ResourceManager facade holds the
 * address of its implementation object, which each facade call forwards to. Tree iterators reach
 * their stored value 24 bytes past the node address, and vector iterators move 8 bytes per
 * element. GCHandle-backed slots must be initialized before they are set or read, and freed last;
 * the static lock reference count must be raised before the exit lists are allocated. Module load
 * and unload share the counter dbh and the flags initializedFlag and uninitializeCalled, so unload
 * work runs once and fqa runs only when the count drops to zero.
 */
#pragma warning disable 0626

using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Security;
using System.Threading;
using Rdf = Autodesk.Gis.Map.Internal.ResourceManager;

internal partial class Module1
{
	/// <summary>
	/// Progress state that ResetInitialProgressState returns to FileNotProcessed.
	/// FixedAddressValueType gives the static field one fixed address for its lifetime, so native
	/// code can keep a pointer to it.
	/// </summary>
	[FixedAddressValueType]
	internal static b.Progress.State initialProgressState;

	/// <summary>
	/// Flag cleared by ResetProgressFlag; no other method here sets it.
	/// </summary>
	[FixedAddressValueType]
	internal static bool progressFlag;

	/// <summary>
	/// Current progress state; ResetCurrentProgressState puts it back to FileNotProcessed.
	/// </summary>
	[FixedAddressValueType]
	internal static b.Progress.State currentProgressState;

	/// <summary>
	/// Last progress state; ResetLastProgressState puts it back to FileNotProcessed.
	/// </summary>
	[FixedAddressValueType]
	internal static b.Progress.State lastProgressState;

	/// <summary>
	/// Stays 0 until DomainUnload swaps in 1 with Interlocked.Exchange, so only the first unload
	/// event runs the teardown, even when two threads race. ResetUninitializeCalled sets it back to
	/// 0.
	/// </summary>
	[FixedAddressValueType]
	internal static int uninitializeCalled;

	/// <summary>
	/// While this is 0, DomainUnload does nothing at all. ResetInitializedFlag clears it.
	/// </summary>
	[FixedAddressValueType]
	internal static int initializedFlag;

	/// <summary>
	/// Final progress state; ResetFinalProgressState puts it back to FileNotProcessed.
	/// </summary>
	[FixedAddressValueType]
	internal static b.Progress.State finalProgressState;

	/// <summary>
	/// Capacity of the appdomain exit list, counted in entries. _initatexit_app_domain sets it to
	/// 32, which fits its 256-byte block at 8 bytes per function pointer.
	/// </summary>
	[FixedAddressValueType]
	internal static ulong __exit_list_size_app_domain;

	/// <summary>
	/// Start of the appdomain exit list. It is stored only in the form EncodePointer returns, so it
	/// has to go through DecodePointer before anyone dereferences it.
	/// </summary>
	[FixedAddressValueType]
	internal static unsafe delegate*<void>* __onexitbegin_app_domain;

	/// <summary>
	/// End of the filled part of the exit list. Right after allocation it equals the begin pointer,
	/// which marks the list as empty.
	/// </summary>
	[FixedAddressValueType]
	internal static unsafe delegate*<void>* __onexitend_app_domain;

	/// <summary>
	/// Counts InitializeLock calls not yet matched by ReleaseLock. AddLockRef resets it to 0 when
	/// it creates a new lock object, and RemoveLockRef calls fqp once it falls back to 0.
	/// </summary>
	[FixedAddressValueType]
	internal static int lockCount;

	/// <summary>
	/// Raw GCHandle value. GetLockHandle turns a non-null value back into a GCHandle, and
	/// SetLockObject clears it before handing the new object to fqn.
	/// </summary>
	[FixedAddressValueType]
	internal static unsafe void* lockHandle;

	/// <summary>
	/// Reverses EncodePointer, so the exit-list pointers stored in encoded form can be used again.
	/// </summary>
	[DllImport("KERNEL32.dll", ExactSpelling=true, CallingConvention=CallingConvention.Winapi, EntryPoint="DecodePointer")]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	[SuppressUnmanagedCodeSecurity]
	[SecurityCritical]
	public static extern unsafe void* DecodePointer(void* Ptr);

	/// <summary>
	/// Returns the encoded form of null. An encoded slot can be compared with it without being
	/// decoded first.
	/// </summary>
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, EntryPoint="_encoded_null")]
	[SuppressUnmanagedCodeSecurity]
	[SecurityCritical]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	public static extern unsafe void* _encoded_null();

	/// <summary>
	/// Encodes a pointer with a value private to the process. The result is meaningful only after
	/// DecodePointer.
	/// </summary>
	[DllImport("KERNEL32.dll", ExactSpelling=true, CallingConvention=CallingConvention.Winapi, EntryPoint="EncodePointer")]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	[SuppressUnmanagedCodeSecurity]
	[SecurityCritical]
	public static extern unsafe void* EncodePointer(void* Ptr);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void frb(std.locale.facet* p0);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void frc(sbyte* p0);

	/// <summary>
	/// Copies p2 bytes from p1 to p0 and handles overlapping ranges. wmemmove, MoveWChars and
	/// MoveChars build on it and differ only in how they turn a count into bytes.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* memmove(void* p0, void* p1, ulong p2);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void frd(std._Container_base0* p0);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void fre(sbyte* p0);

	/// <summary>
	/// C++ exception-handling entry points of the C runtime, imported with the cdecl convention the
	/// runtime uses. They take pointers to native exception records and frames.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void __CxxUnregisterExceptionObject(void* p0, int p1);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern int __CxxQueryExceptionSize();

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int __CxxDetectRethrow(void* p0);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int __CxxRegisterExceptionObject(void* p0, void* p1);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int __CxxExceptionFilter(void* p0, void* p1, int p2, void* p3);

	/// <summary>
	/// Native operator new. It returns p0 bytes of native heap, and ResourceManagerConstruct uses
	/// it for its 336-byte implementation block.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* @new(ulong p0);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.exception* frf(std.exception* p0, std.exception* p1);

	/// <summary>
	/// Raises a native C++ exception described by the throw-info record p1.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void _CxxThrowException(void* p0, _s__ThrowInfo* p1);

	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void frg(void* p0);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void delete(void* p0);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void frh(std.exception* p0);

	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std.exception* frf(std.exception* p0, sbyte** p1);

	/// <summary>
	/// Copies an exception pointer into the slot p0. AssignExceptionPtr is built on it.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void __ExceptionPtrCopy(void* p0, void* p1);

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe std._Lockit* fri(std._Lockit* p0, int p1);

	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void frj(std._Lockit* p0);

	/// <summary>
	/// Allocates p0 elements of p1 bytes each and zero-fills them.
	/// </summary>
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* calloc(ulong p0, ulong p1);

	/// <summary>
	/// Resizes a calloc block to p1 elements of p2 bytes and zero-fills any part that grows.
	/// </summary>
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* _recalloc(void* p0, ulong p1, ulong p2);

	/// <summary>
	/// Compares two wide strings without regard to case. The result is negative, zero or positive,
	/// like a three-way comparison.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int _wcsicmp(char* p0, char* p1);

	/// <summary>
	/// Deep-copies a VARIANT into p0. CopyVariant passes a CComVariant pointer cast to tagVARIANT,
	/// so the CComVariant must begin with the VARIANT layout.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("OleAut32.dll", CallingConvention=CallingConvention.Cdecl)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe int VariantCopy(tagVARIANT* p0, tagVARIANT* p1);

	/// <summary>
	/// Allocates a BSTR of exactly p1 bytes and copies those bytes from p0. Because the length is
	/// given in bytes, odd lengths and embedded zero characters survive.
	/// </summary>
	[DllImport("OleAut32.dll", CallingConvention=CallingConvention.Cdecl)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe char* SysAllocStringByteLen(sbyte* p0, uint p1);

	/// <summary>
	/// Returns a BSTR's length in bytes, without its terminator. CopyBstr feeds this straight into
	/// SysAllocStringByteLen.
	/// </summary>
	[DllImport("OleAut32.dll", CallingConvention=CallingConvention.Cdecl)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe uint SysStringByteLen(char* p0);

	/// <summary>
	/// Last Win32 error code of the calling thread. ThrowLastWin32Error maps it to an HRESULT.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("KERNEL32.dll", CallingConvention=CallingConvention.StdCall)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern uint GetLastError();

	/// <summary>
	/// Length of a zero-terminated wide string, counted in characters.
	/// </summary>
	[SuppressUnmanagedCodeSecurity]
	[DllImport("KERNEL32.dll", ExactSpelling=true, CallingConvention=CallingConvention.Winapi)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	internal static extern unsafe int lstrlenW(char* p0);

	/// <summary>
	/// Converts UTF-16 text to a multibyte code page. When the output size p5 is 0, it returns the
	/// buffer size needed instead of writing.
	/// </summary>
	[DllImport("KERNEL32.dll", ExactSpelling=true, CallingConvention=CallingConvention.Winapi)]
	[SuppressUnmanagedCodeSecurity]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	internal static extern unsafe int WideCharToMultiByte(uint p0, uint p1, char* p2, int p3, sbyte* p4, int p5, sbyte* p6, int* p7);

	/// <summary>
	/// Maps a character code to upper case. CharLessIgnoreCase uses it on both characters.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern int toupper(int p0);

	/// <summary>
	/// C runtime free. FreeConversionBuffer calls it only for heap buffers.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void free(void* p0);

	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* frk(ulong p0);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern unsafe void* _getFiberPtrId();

	/// <summary>
	/// Ends the process with a runtime error message selected by p0.
	/// </summary>
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	internal static extern void _amsg_exit(int p0);

	[SuppressUnmanagedCodeSecurity]
	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	internal static extern void __security_init_cookie();

	[SuppressUnmanagedCodeSecurity]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	internal static extern void Sleep(uint p0);

	/// <summary>
	/// Runs the C runtime's exit processing without ending the process. UninitializeDefaultDomain
	/// calls it only while dbp is set.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern void _cexit();

	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	internal static extern unsafe int __FrameUnwindFilter(_EXCEPTION_POINTERS* p0);

	/// <summary>
	/// Ends the process at once.
	/// </summary>
	[DllImport("MSVCR100.dll", CallingConvention=CallingConvention.Cdecl, CharSet=CharSet.Auto, SetLastError=true, ExactSpelling=false)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	internal static extern void terminate();

	/// <summary>
	/// Hands the object to frh through its exception view. The cast adds no offset, so the
	/// exception part is assumed to sit at address 0 of the runtime_error.
	/// </summary>
	internal static unsafe void DestroyRuntimeError(std.runtime_error* _This)
	{
		frh((std.exception*)_This);
	}

	/// <summary>
	/// Copies the facet pointer held in _Right's first 8 bytes into _This, then passes that facet
	/// to frb, so both locales now refer to the same facet.
	/// </summary>
	[SpecialName]
	internal static unsafe std.locale* AssignLocale(std.locale* _This, std.locale* _Right)
	{
		long facet = *(long*)_Right;
		*(long*)_This = facet;
		frb((std.locale.facet*)facet);
		return _This;
	}

	/// <summary>
	/// Same teardown as DestroyRuntimeError, applied to a system_error.
	/// </summary>
	internal static unsafe void DestroySystemError(std.system_error* _This)
	{
		frh((std.exception*)_This);
	}

	/// <summary>
	/// Same teardown as DestroyRuntimeError, applied to an ios_base failure.
	/// </summary>
	internal static unsafe void DestroyIosFailure(std.ios_base.failure* _This)
	{
		frh((std.exception*)_This);
	}

	/// <summary>
	/// Returns self without reading other, so assigning one of these interface objects copies
	/// nothing. The next five Assign methods behave the same way for their own types.
	/// </summary>
	internal static unsafe ResourceManagement.IMapResource* AssignMapResource(ResourceManagement.IMapResource* self, ResourceManagement.IMapResource* other)
	{
		return self;
	}

	internal static unsafe ResourceManagement.IRMEventListener* AssignEventListener(ResourceManagement.IRMEventListener* self, ResourceManagement.IRMEventListener* other)
	{
		return self;
	}

	internal static unsafe ResourceManagement.IMapResourceService* AssignResourceService(ResourceManagement.IMapResourceService* self, ResourceManagement.IMapResourceService* other)
	{
		return self;
	}

	internal static unsafe ResourceManagement.IUriSchemeHandler* AssignSchemeHandler(ResourceManagement.IUriSchemeHandler* self, ResourceManagement.IUriSchemeHandler* other)
	{
		return self;
	}

	internal static unsafe ResourceManagement.bb* AssignResourceBase(ResourceManagement.bb* self, ResourceManagement.bb* other)
	{
		return self;
	}

	internal static unsafe ResourceManagement.IRMFactory* AssignFactory(ResourceManagement.IRMFactory* self, ResourceManagement.IRMFactory* other)
	{
		return self;
	}

	/// <summary>
	/// Destroys the object through dgp, then frees its memory only when bit 0 of __flags is set.
	/// With flags 1 the object is destroyed and freed; with flags 0 it is destroyed and the memory
	/// stays with whoever owns it. It returns self in both cases, and after a free that pointer
	/// must not be dereferenced.
	/// </summary>
	internal static unsafe void* DeleteGenericResourceService(ResourceManagement.GenericResourceService* self, uint __flags)
	{
		dgp(self);
		if ((__flags & 1u) != 0u)
		{
			delete((void*)self);
		}
		return (void*)self;
	}

	/// <summary>
	/// Same destroy-then-maybe-free scheme as DeleteGenericResourceService, with dhd doing the
	/// destruction.
	/// </summary>
	internal static unsafe void* DeleteMapResource(ResourceManagement.MapResource* self, uint __flags)
	{
		dhd(self);
		if ((__flags & 1u) != 0u)
		{
			delete((void*)self);
		}
		return (void*)self;
	}

	/// <summary>
	/// Destroys the map by passing its tree view (std.cc) of the same address to div.
	/// </summary>
	internal static unsafe void DestroyDataTypeMap(std.bd* self)
	{
		div((std.cc*)self);
	}

	/// <summary>
	/// Drops strXml; the resource keeps no state from it.
	/// </summary>
	internal static unsafe void MapResourceSetXml(ResourceManagement.MapResource* self, std.ba* strXml)
	{
	}

	/// <summary>
	/// Returns Different for every comparison without reading either resource. Callers therefore
	/// never see two MapResource objects as equal through this method.
	/// </summary>
	internal static unsafe ResourceManagement.CompareResult MapResourceCompare(ResourceManagement.MapResource* self, ResourceManagement.IMapResource* pOtherResource)
	{
		return ResourceManagement.CompareResult.Different;
	}

	/// <summary>
	/// Returns RMStatusOk without reading or changing any relation. A caller sees success even
	/// though no URI is rewritten.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus MapResourceUpdateRelation(ResourceManagement.MapResource* self, std.ba* relationType, std.ba* strOldUri, std.ba* strNewUri)
	{
		return ResourceManagement.RMStatus.RMStatusOk;
	}

	/// <summary>
	/// Empty body. MapResourceNoOpSecond below is empty as well.
	/// </summary>
	internal static unsafe void MapResourceNoOpFirst(ResourceManagement.MapResource* self)
	{
	}

	internal static unsafe void MapResourceNoOpSecond(ResourceManagement.MapResource* self)
	{
	}

	/// <summary>
	/// Delegates to djk with the arguments 0 and ulong.MaxValue. CopyWString and
	/// FileSchemeHandlerResolve pass the same pair.
	/// </summary>
	internal static unsafe std.ba* AssignWString(std.ba* self, std.ba* _Right)
	{
		return djk(self, _Right, 0uL, ulong.MaxValue);
	}

	/// <summary>
	/// Passes both maps' tree views to dkc and returns _This so that assignments can be chained.
	/// </summary>
	[SpecialName]
	internal static unsafe std.bd* AssignDataTypeMap(std.bd* _This, std.bd* _Right)
	{
		dkc((std.cc*)_This, (std.cc*)_Right);
		return _This;
	}

	/// <summary>
	/// Passes both maps' tree views to dkd and returns self. The state _Right is left in is decided
	/// by dkd.
	/// </summary>
	internal static unsafe std.bd* MoveDataTypeMap(std.bd* self, std.bd* _Right)
	{
		dkd((std.cc*)self, (std.cc*)_Right);
		return self;
	}

	/// <summary>
	/// The iterator's first 8 bytes hold a tree-node address, and the stored key/value pair begins
	/// 24 bytes after it. A node at 0x1000 yields a value at 0x1018.
	/// </summary>
	internal static unsafe std.ce* MapIteratorDeref(std.cd* iterator)
	{
		return (std.ce*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// Compares only the node addresses. Two iterators are equal only when they point at the very
	/// same node.
	/// </summary>
	internal static unsafe bool DataTypeMapIteratorEquals(std.ah* _Left, std.ah* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe bool DataTypeMapIteratorNotEquals(std.ah* _Left, std.ah* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// The allocator has no state, so assignment returns self and reads nothing.
	/// </summary>
	[SpecialName]
	internal static unsafe std.cf* AssignCharAllocator(std.cf* self, std.cf* _Right)
	{
		return self;
	}

	/// <summary>
	/// Same copy as AssignWString: djk with 0 and ulong.MaxValue.
	/// </summary>
	internal static unsafe std.ba* CopyWString(std.ba* self, std.ba* _Right)
	{
		return djk(self, _Right, 0uL, ulong.MaxValue);
	}

	/// <summary>
	/// Writes nothing into self and ignores the allocator. DestroyStringValue below likewise does
	/// nothing.
	/// </summary>
	internal static unsafe std.cp* InitStringValue(std.cp* self, std.ci* _Al)
	{
		return self;
	}

	internal static unsafe void DestroyStringValue(std.cp* self)
	{
	}

	/// <summary>
	/// The wide-character allocator has no fields, so both of its constructors only return self.
	/// </summary>
	internal static unsafe std.ci* InitWCharAllocator(std.ci* self)
	{
		return self;
	}

	[SpecialName]
	internal static unsafe std.ci* InitWCharAllocator(std.ci* self, std.ci* _Right)
	{
		return self;
	}

	/// <summary>
	/// A vector's first 8 bytes hold the address of its first element. That address is copied into
	/// the caller's iterator slot _Pos, which is returned.
	/// </summary>
	internal static unsafe std.ag* VectorBegin(std.cb* vector, std.ag* _Pos)
	{
		*(long*)_Pos = *(long*)vector;
		return _Pos;
	}

	/// <summary>
	/// The elements are raw pointers, so destroying a range does nothing. The strings they point to
	/// are not released here.
	/// </summary>
	internal static unsafe void VectorDestroyRange(std.cb* vector, char** _First, char** _Last)
	{
	}

	internal static unsafe void DestroyVectorValue(std.cs* value)
	{
	}

	[SpecialName]
	internal static unsafe std.ck* InitPtrAllocator(std.ck* self, std.ck* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees the whole block with native delete. The count is ignored, because delete needs only
	/// the address.
	/// </summary>
	internal static unsafe void PtrAllocatorDeallocate(std.ck* allocator, char** _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	/// <summary>
	/// Looks up _Keyval through dlm and stores the resulting node address in the caller's iterator
	/// _Pnode.
	/// </summary>
	internal static unsafe std.cd* DataTypeMapFind(std.cc* self, std.cd* _Pnode, ResourceManagement.RMDataType* _Keyval)
	{
		*(long*)_Pnode = (long)dlm(self, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.ct* InitNodeAllocator(std.ct* self)
	{
		return self;
	}

	/// <summary>
	/// Orders keys by the first int of each RMDataType, so 2 sorts before 7. The comparer object
	/// self is never read.
	/// </summary>
	internal static unsafe bool DataTypeLess(std.ak* self, ResourceManagement.RMDataType* _Left, ResourceManagement.RMDataType* _Right)
	{
		return *(int*)_Left < *(int*)_Right;
	}

	/// <summary>
	/// The iterator keeps only the node address; _Plist is ignored.
	/// </summary>
	internal static unsafe std.cd* InitMapIterator(std.cd* self, std.cw._Node* _Pnode, std.cx* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	/// <summary>
	/// Same arithmetic as MapIteratorDeref: node address plus 24.
	/// </summary>
	internal static unsafe std.ce* MapIteratorArrow(std.cd* iterator)
	{
		return (std.ce*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// Returns the node address the node iterator holds in its first 8 bytes.
	/// </summary>
	internal static unsafe std.cw._Node* MapNodeOf(std.cy* self)
	{
		return (std.cw._Node*)(*(long*)self);
	}

	/// <summary>
	/// The string's allocator has no state, so the caller's slot is returned untouched.
	/// </summary>
	internal static unsafe std.ci* WStringGetAllocator(std.ba* self, std.ci* _Pos)
	{
		return _Pos;
	}

	/// <summary>
	/// Frees the character buffer with native delete; the count is not needed.
	/// </summary>
	internal static unsafe void WCharDeallocate(std.ci* allocator, char* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	/// <summary>
	/// Same as the other VectorBegin, but fills a mutable iterator slot.
	/// </summary>
	internal static unsafe std.cz* VectorBegin(std.cb* vector, std.cz* _Parg)
	{
		*(long*)_Parg = *(long*)vector;
		return _Parg;
	}

	/// <summary>
	/// ulong.MaxValue / 8, rounded down to 2305843009213693951. That many 8-byte pointer elements
	/// is the most whose total byte size still fits in 64 bits.
	/// </summary>
	internal static unsafe ulong VectorMaxSize(std.cb* vector)
	{
		return 2305843009213693951uL;
	}

	/// <summary>
	/// The comparer has no state, so the caller's slot comes back as it was.
	/// </summary>
	internal static unsafe std.ak* MapGetComparer(std.cc* map, std.ak* _Pos)
	{
		return _Pos;
	}

	/// <summary>
	/// A node's left-child link is its first field, so the node address also serves as the address
	/// of that link.
	/// </summary>
	internal static unsafe std.cw._Node** MapNodeLeft(std.cw._Node* _Pnode)
	{
		return (std.cw._Node**)_Pnode;
	}

	[SpecialName]
	internal static unsafe std.ct* InitNodeAllocator(std.ct* self, std.ct* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees a single tree node with native delete; the count is ignored.
	/// </summary>
	internal static unsafe void MapNodeDeallocate(std.da* allocator, std.cw._Node* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	/// <summary>
	/// Const iterator over the same node layout; only the node address is kept.
	/// </summary>
	internal static unsafe std.ah* InitMapConstIterator(std.ah* self, std.cw._Node* _Pnode, std.cx* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	/// <summary>
	/// Same +24 step from the node to its stored value.
	/// </summary>
	internal static unsafe std.ce* MapConstIteratorValue(std.ah* iterator)
	{
		return (std.ce*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// A default iterator holds 0, so it equals only other default iterators.
	/// </summary>
	internal static unsafe std.cz* InitVectorIterator(std.cz* self)
	{
		*(long*)self = 0L;
		return self;
	}

	/// <summary>
	/// Stores the element address; the owning vector _Pvector is not recorded.
	/// </summary>
	internal static unsafe std.ag* InitVectorConstIterator(std.ag* self, char** _Parg, std._Container_base0* _Pvector)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	/// <summary>
	/// Equal when both iterators hold the same element address.
	/// </summary>
	internal static unsafe bool VectorIteratorEquals(std.ag* _Left, std.ag* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	/// <summary>
	/// 2^63 − 2, which is one less than WCharAllocatorMaxSize (ulong.MaxValue / 2).
	/// </summary>
	internal static unsafe ulong WStringMaxSize(std.ba* value)
	{
		return 9223372036854775806uL;
	}

	/// <summary>
	/// Same ulong.MaxValue / 8 limit as VectorMaxSize, because the elements are 8-byte pointers.
	/// </summary>
	internal static unsafe ulong PtrAllocatorMaxSize(std.ck* allocator)
	{
		return 2305843009213693951uL;
	}

	/// <summary>
	/// Builds nothing; the comparer and the allocator have no state to copy.
	/// </summary>
	internal static unsafe std.cw* InitMapTree(std.cw* self, std.ak* _Parg, std.ct* _Al)
	{
		return self;
	}

	/// <summary>
	/// Node iterator storing only the node address.
	/// </summary>
	internal static unsafe std.cy* InitMapNodeIterator(std.cy* self, std.cw._Node* _Pnode, std.cx* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	/// <summary>
	/// Mutable vector iterator holding an element address; the vector itself is not tracked.
	/// </summary>
	internal static unsafe std.cz* InitVectorIterator(std.cz* self, char** _Parg, std._Container_base0* _Pvector)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	/// <summary>
	/// Default const iterator, zeroed so that it matches only other default iterators.
	/// </summary>
	internal static unsafe std.ag* InitVectorConstIterator(std.ag* self)
	{
		*(long*)self = 0L;
		return self;
	}

	/// <summary>
	/// Returns the stored element address as-is. Nothing checks that it is not an end position.
	/// </summary>
	internal static unsafe char** VectorIteratorDeref(std.ag* self)
	{
		return (char**)(void*)(*(long*)self);
	}

	/// <summary>
	/// Moves forward one pointer-sized element: an iterator at 0x2000 moves to 0x2008.
	/// </summary>
	internal static unsafe std.ag* VectorIteratorIncrement(std.ag* self)
	{
		*(long*)self += 8L;
		return self;
	}

	/// <summary>
	/// Unequal whenever the two element addresses differ.
	/// </summary>
	internal static unsafe bool VectorIteratorNotEquals(std.ag* _Left, std.ag* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// Performs no check that the two iterators come from the same vector.
	/// </summary>
	internal static unsafe void VectorIteratorCompat(std.ag* self, std.ag* _Pos)
	{
	}

	/// <summary>
	/// ulong.MaxValue / 2 (2^63 − 1), the largest count of 2-byte characters whose size fits in 64
	/// bits.
	/// </summary>
	internal static unsafe ulong WCharAllocatorMaxSize(std.ci* allocator)
	{
		return 9223372036854775807uL;
	}

	/// <summary>
	/// The comparer carries no data, so nothing is copied from _Parg.
	/// </summary>
	internal static unsafe std.db* InitTreeComparer(std.db* self, std.ak _Parg)
	{
		return self;
	}

	/// <summary>
	/// Moves to the next node through dmx on the node-iterator view, then returns the same
	/// iterator.
	/// </summary>
	internal static unsafe std.ah* MapIteratorIncrement(std.ah* _Pnode)
	{
		dmx((std.cy*)_Pnode);
		return _Pnode;
	}

	/// <summary>
	/// Passes doj's result for _Val as the last argument to dnt, together with the hint _Where. dnt
	/// writes the resulting position into _Pnode.
	/// </summary>
	internal static unsafe std.cd* MapInsertAt(std.cc* self, std.cd* _Pnode, std.ah _Where, std.ce* _Val)
	{
		dnt(self, _Pnode, _Where, doj((std.cx*)self, _Val));
		return _Pnode;
	}

	/// <summary>
	/// Always false, which matches WCharAllocatorsEqual always returning true: any two of these
	/// allocators can release each other's memory.
	/// </summary>
	internal static unsafe bool WCharAllocatorsDiffer(std.ci* _Left, std.ci* _Right)
	{
		return false;
	}

	/// <summary>
	/// Pointer elements need no destruction, so the range is left as it is.
	/// </summary>
	internal static unsafe void DestroyPtrRange(char** _First, char** _Last, std.ck* _Al)
	{
	}

	/// <summary>
	/// Returns its argument unchanged. The Forward, Move and Pass helpers throughout this file do
	/// the same for their own types.
	/// </summary>
	internal static unsafe std.ce* ForwardMapValue(std.ce* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// The key sits at offset 0 of the key/value pair, so the pair address is also the key address.
	/// </summary>
	internal static unsafe ResourceManagement.RMDataType* MapValueKey(std.ce* _Val)
	{
		return (ResourceManagement.RMDataType*)_Val;
	}

	internal static unsafe std.ba* ForwardWString(std.ba* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ci* ForwardWCharAllocator(std.ci* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ba* MoveWString(std.ba* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Swaps two single bytes through a temporary.
	/// </summary>
	internal static unsafe void SwapChar(sbyte* _Left, sbyte* _Right)
	{
		sbyte saved = *_Left;
		*_Left = *_Right;
		*_Right = saved;
	}

	/// <summary>
	/// The node deallocator keeps nothing from the allocator, so construction is empty.
	/// </summary>
	internal static unsafe std.da* InitNodeDeallocator(std.da* self, std.ct* allocator)
	{
		return self;
	}

	/// <summary>
	/// Zeroes the iterator, which gives the default iterator state.
	/// </summary>
	internal static unsafe std.ah* InitMapConstIterator(std.ah* _Pnode)
	{
		*(long*)_Pnode = 0L;
		return _Pnode;
	}

	/// <summary>
	/// Steps back one node through doa and returns the same iterator.
	/// </summary>
	internal static unsafe std.ah* MapIteratorDecrement(std.ah* self)
	{
		doa((std.cy*)self);
		return self;
	}

	/// <summary>
	/// Fixed limit that does not depend on the map's contents.
	/// </summary>
	internal static unsafe ulong MapMaxSize(std.cc* map)
	{
		return 384307168202282325uL;
	}

	/// <summary>
	/// Same backward step through doa, here on a mutable position.
	/// </summary>
	internal static unsafe std.cd* MapPositionDecrement(std.cd* _Pnode)
	{
		doa((std.cy*)_Pnode);
		return _Pnode;
	}

	/// <summary>
	/// Default node iterator holding 0.
	/// </summary>
	internal static unsafe std.cy* InitMapNodeIterator(std.cy* self)
	{
		*(long*)self = 0L;
		return self;
	}

	/// <summary>
	/// Same fixed limit as MapMaxSize.
	/// </summary>
	internal static unsafe ulong NodeAllocatorMaxSize(std.ct* allocator)
	{
		return 384307168202282325uL;
	}

	/// <summary>
	/// Passes a default _Nonscalar_ptr_iterator_tag to dov. The tag holds no data; only its type
	/// picks which dov overload runs.
	/// </summary>
	internal static unsafe char** UninitializedCopyPtrs(std.ag _First, std.ag _Last, char** _Dest, std.ck* _Al)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return dov(_First, _Last, _Dest, _Al, category);
	}

	/// <summary>
	/// Raw pointer pairs are classed as scalar, unlike PtrIteratorCategory, which returns the
	/// nonscalar tag for vector iterators.
	/// </summary>
	internal static unsafe std._Scalar_ptr_iterator_tag PtrCategory(char** first, char** second)
	{
		std._Scalar_ptr_iterator_tag category = default(std._Scalar_ptr_iterator_tag);
		return category;
	}

	internal static unsafe std.ce* PassMapValue(std.ce* _Arg)
	{
		return _Arg;
	}

	internal static unsafe bool WCharAllocatorsEqual(std.ci* _Left, std.ci* _Right)
	{
		return true;
	}

	/// <summary>
	/// Scalar-tag overload of DestroyPtrRange; the pointer elements need no destruction.
	/// </summary>
	internal static unsafe void DestroyPtrRange(char** _First, char** _Last, std.ck* _Al, std._Scalar_ptr_iterator_tag category)
	{
	}

	internal static unsafe sbyte* ForwardChar(sbyte* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ce* MoveMapValue(std.ce* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Forwards the construction of the map entry at _Pdest from _Src to doy.
	/// </summary>
	internal static unsafe void ConstructMapValue(std.ct* _Alval, std.ce* _Pdest, std.ce* _Src)
	{
		doy(_Alval, _Pdest, _Src);
	}

	internal static unsafe std.cd* ForwardMapPosition(std.cd* _Arg)
	{
		return _Arg;
	}

	internal static unsafe bool* ForwardBool(bool* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Vector iterators get the nonscalar tag, which steers copies to element-by-element code.
	/// </summary>
	internal static unsafe std._Nonscalar_ptr_iterator_tag PtrIteratorCategory(std.ag* iterator, char*** pointer)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return category;
	}

	/// <summary>
	/// Move-construction counterpart of ConstructMapValue; it forwards to dpc.
	/// </summary>
	internal static unsafe void ConstructMapValueMoved(std.ct* _Alval, std.ce* _Pdest, std.ce* _Src)
	{
		dpc(_Alval, _Pdest, _Src);
	}

	internal static unsafe std.cd* MoveMapPosition(std.cd* _Arg)
	{
		return _Arg;
	}

	internal static unsafe bool* MoveBool(bool* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Copies the 8-byte pointer at _Src into _Pdest. A null destination returns without writing
	/// anything. The done flag marks completion, and the finally calls the two-argument delete only
	/// when the copy did not finish; that overload does nothing, so no memory is released either
	/// way. The constructors below with the same shape follow the same rules.
	/// </summary>
	internal static unsafe void ConstructPtrCopy(std.ck* _Alval, char** _Pdest, char** _Src)
	{
		void* place = (void*)_Pdest;
		char** target = _Pdest;
		bool done = false;
		try
		{
			if (_Pdest == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Pdest;
			*slot = *(long*)_Src;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	/// <summary>
	/// Destroying a pointer element does nothing.
	/// </summary>
	internal static unsafe void DestroyPtr(std.ck* _Alval, char** _Pdest)
	{
	}

	/// <summary>
	/// Same null-checked 8-byte copy as ConstructPtrCopy.
	/// </summary>
	internal static unsafe void AllocatorConstructPtr(std.ck* self, char** _Ptr, char** _Val)
	{
		void* place = (void*)_Ptr;
		char** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe void AllocatorDestroyPtr(std.ck* self, char** _Ptr)
	{
	}

	internal static unsafe char** ForwardPtr(char** _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.RMDataType* ForwardDataType(ResourceManagement.RMDataType* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Same null-checked 8-byte copy as ConstructPtrCopy, without an allocator argument.
	/// </summary>
	internal static unsafe void ConstructPtr(char** _Ptr, char** _Val)
	{
		void* place = (void*)_Ptr;
		char** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe void DestroyPtrValue(char** _Ptr)
	{
	}

	internal static unsafe ResourceManagement.RMDataType* PassDataType(ResourceManagement.RMDataType* _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.RMDataType* MoveDataType(ResourceManagement.RMDataType* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ba* PassWString(std.ba* _Arg)
	{
		return _Arg;
	}

	internal static unsafe void delete(void* pointer, void* place)
	{
	}

	/// <summary>
	/// Placement form: returns _Where unchanged, ignores size and allocates nothing.
	/// </summary>
	internal unsafe static void* @new(ulong size, void* _Where)
	{
		return _Where;
	}

	internal static unsafe void DestroyIteratorBase(std._Iterator_base0* self, void* place)
	{
	}

	/// <summary>
	/// Copies one 2-byte character.
	/// </summary>
	internal static unsafe void AssignWChar(char* _Left, char* _Right)
	{
		*(ushort*)_Left = *(ushort*)_Right;
	}

	/// <summary>
	/// _N counts wide characters, so it is doubled to get bytes: 5 characters move 10 bytes.
	/// memmove keeps overlapping ranges correct.
	/// </summary>
	internal static unsafe char* wmemmove(char* _S1, char* _S2, ulong _N)
	{
		return (char*)memmove(_S1, _S2, _N * 2);
	}

	/// <summary>
	/// Same doubling as wmemmove: 3 characters become 6 bytes.
	/// </summary>
	internal static unsafe char* MoveWChars(char* _First1, char* _First2, ulong _Count)
	{
		return (char*)memmove(_First1, _First2, _Count * 2);
	}

	/// <summary>
	/// Copies _Rhs into self through the runtime's exception-pointer copy and returns self.
	/// </summary>
	[SpecialName]
	internal static unsafe std._Exception_ptr* AssignExceptionPtr(std._Exception_ptr* self, std._Exception_ptr* _Rhs)
	{
		__ExceptionPtrCopy(self, _Rhs);
		return self;
	}

	internal static unsafe void DestroyIteratorBase12(std._Iterator_base12* self)
	{
	}

	/// <summary>
	/// String-set allocator with no state; assignment only returns self.
	/// </summary>
	[SpecialName]
	internal static unsafe std.gt* AssignStringSetAllocator(std.gt* self, std.gt* _Right)
	{
		return self;
	}

	/// <summary>
	/// Destroys the map by passing its tree view to dqo.
	/// </summary>
	internal static unsafe void DestroyStringMap(std.gu* self)
	{
		dqo((std.gv*)self);
	}

	/// <summary>
	/// Same +24 step from the node to the stored string pair.
	/// </summary>
	internal static unsafe std.gw* StringMapIteratorValue(std.gb* iterator)
	{
		return (std.gw*)(*(long*)iterator + 24L);
	}

	internal static unsafe bool StringMapIteratorNotEquals(std.ga* _Left, std.ga* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// Destroys the string pair stored in a node through dqv.
	/// </summary>
	internal static unsafe void DestroyStringPair(std.gw* _Pnode)
	{
		dqv((std.gx*)_Pnode);
	}

	/// <summary>
	/// Stores the node found by drm for _Keyval in the caller's iterator.
	/// </summary>
	internal static unsafe std.gb* StringMapFind(std.gv* self, std.gb* _Pnode, std.ba* _Keyval)
	{
		*(long*)_Pnode = (long)drm(self, _Keyval);
		return _Pnode;
	}

	/// <summary>
	/// drl writes the matching range for _Keyval straight into the caller's pair of iterators
	/// _Pnode.
	/// </summary>
	internal static unsafe std.hb* StringMapEqualRange(std.gv* self, std.hb* _Pnode, std.ba* _Keyval)
	{
		drl(self, _Pnode, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.gy* InitStringPairAllocator(std.gy* self)
	{
		return self;
	}

	/// <summary>
	/// String-map iterator holding only the node address.
	/// </summary>
	internal static unsafe std.gb* InitStringMapIterator(std.gb* self, std.hd._Node* _Pnode, std.hc* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.gw* StringMapIteratorArrow(std.gb* iterator)
	{
		return (std.gw*)(*(long*)iterator + 24L);
	}

	internal static unsafe bool StringMapIteratorEquals(std.ga* _Left, std.ga* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe std.hd._Node* StringMapNodeOf(std.he* self)
	{
		return (std.hd._Node*)(*(long*)self);
	}

	/// <summary>
	/// Builds the pair from the two strings through drt and returns self.
	/// </summary>
	internal static unsafe std.gw* InitStringPair(std.gw* self, std.ba* _Val1, std.ba* _Val2)
	{
		drt((std.gx*)self, _Val1, _Val2);
		return self;
	}

	[SpecialName]
	internal static unsafe std.gy* InitStringPairAllocator(std.gy* self, std.gy* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees one string-map node with native delete.
	/// </summary>
	internal static unsafe void StringMapNodeDeallocate(std.hf* self, std.hd._Node* _Ptr, ulong _Count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe std.ga* InitStringMapConstIterator(std.ga* self, std.hd._Node* _Pnode, std.hc* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.gw* StringMapConstIteratorArrow(std.ga* self)
	{
		return (std.gw*)(*(long*)self + 24L);
	}

	/// <summary>
	/// The left-child link is the node's first field, as in the other maps.
	/// </summary>
	internal static unsafe std.hd._Node** StringMapNodeLeft(std.hd._Node* _Pnode)
	{
		return (std.hd._Node**)_Pnode;
	}

	internal static unsafe std.hd* InitStringMapTree(std.hd* self, std.gc* _Parg, std.gy* _Al)
	{
		return self;
	}

	/// <summary>
	/// Moves forward with dsl; StringMapIteratorIncrement below uses the same routine.
	/// </summary>
	internal static unsafe std.ga* StringMapConstIteratorIncrement(std.ga* self)
	{
		dsl((std.he*)self);
		return self;
	}

	internal static unsafe std.he* InitStringMapNodeIterator(std.he* self, std.hd._Node* _Pnode, std.hc* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.hg* InitStringMapComparer(std.hg* self, std.gc _Parg)
	{
		return self;
	}

	/// <summary>
	/// Passes dth's result for _Val to dsv, together with the hint _Where. dsv writes the resulting
	/// position into _Pnode.
	/// </summary>
	internal static unsafe std.gb* StringMapInsertAt(std.gv* self, std.gb* _Pnode, std.ga _Where, std.gw* _Val)
	{
		dsv(self, _Pnode, _Where, dth((std.hc*)self, _Val));
		return _Pnode;
	}

	/// <summary>
	/// The pair's key string sits at offset 0.
	/// </summary>
	internal static unsafe std.ba* StringPairKey(std.gw* _Val)
	{
		return (std.ba*)_Val;
	}

	internal static unsafe std.gw* ForwardStringPair(std.gw* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// Allocator-level destruction of a string pair, done through dqv.
	/// </summary>
	internal static unsafe void AllocatorDestroyStringPair(std.gy* _Alval, std.gw* _Pdest)
	{
		dqv((std.gx*)_Pdest);
	}

	internal static unsafe std.hf* InitStringMapNodeDeallocator(std.hf* self, std.gy* allocator)
	{
		return self;
	}

	internal static unsafe void DestroyStringPairAt(std.gy* self, std.gw* _Ptr)
	{
		dqv((std.gx*)_Ptr);
	}

	internal static unsafe std.ga* InitStringMapConstIterator(std.ga* self)
	{
		*(long*)self = 0L;
		return self;
	}

	/// <summary>
	/// Steps back with dtc; StringMapIteratorDecrement below uses the same routine.
	/// </summary>
	internal static unsafe std.ga* StringMapConstIteratorDecrement(std.ga* self)
	{
		dtc((std.he*)self);
		return self;
	}

	/// <summary>
	/// Fixed limit for the string map; StringPairAllocatorMaxSize returns the same value.
	/// </summary>
	internal static unsafe ulong StringMapMaxSize(std.gv* map)
	{
		return 230584300921369395uL;
	}

	internal static unsafe std.gb* StringMapIteratorDecrement(std.gb* self)
	{
		dtc((std.he*)self);
		return self;
	}

	internal static unsafe std.he* InitStringMapNodeIterator(std.he* self)
	{
		*(long*)self = 0L;
		return self;
	}

	internal static unsafe ulong StringPairAllocatorMaxSize(std.gy* allocator)
	{
		return 230584300921369395uL;
	}

	internal static unsafe std.gw* PassStringPair(std.gw* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.bidirectional_iterator_tag* StringMapIteratorCategory(std.bidirectional_iterator_tag* self, std.gb* iterator)
	{
		return self;
	}

	internal static unsafe std.gb* ForwardStringMapIterator(std.gb* _Arg)
	{
		return _Arg;
	}

	internal static unsafe void DestroyStringPairValue(std.gw* _Ptr)
	{
		dqv((std.gx*)_Ptr);
	}

	internal static unsafe std.gb* MoveStringMapIterator(std.gb* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Destroys the pair through dqv, then frees the memory only when bit 0 of __flags is set, and
	/// returns self in either case.
	/// </summary>
	internal static unsafe void* DeleteStringPair(std.gw* self, uint __flags)
	{
		dqv((std.gx*)self);
		if ((__flags & 1u) != 0u)
		{
			delete((void*)self);
		}
		return (void*)self;
	}

	internal static unsafe std.gb* StringMapIteratorIncrement(std.gb* self)
	{
		dsl((std.he*)self);
		return self;
	}

	internal static unsafe std.ba* ForwardWStringRef(std.ba* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ba* MoveWStringRef(std.ba* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Destroys the resource map by passing its tree view to dwo.
	/// </summary>
	internal static unsafe void DestroyResourceMap(std.hu* self)
	{
		dwo((std.hx*)self);
	}

	/// <summary>
	/// Ignores the event arguments. This handler and the fifteen after it all have empty bodies, so
	/// a listener built on them reacts to no event.
	/// </summary>
	internal static unsafe void ListenerIgnoreEvent1(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent2(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent3(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent4(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent5(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent6(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent7(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent8(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent9(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent10(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent11(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent12(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent13(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent14(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent15(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	internal static unsafe void ListenerIgnoreEvent16(ResourceManagement.IRMEventListener* self, ResourceManagement.RMEventArgs* args)
	{
	}

	/// <summary>
	/// Allocates a 336-byte native block, constructs the implementation in it through ees, and
	/// stores the implementation pointer in self's first 8 bytes. Every ResourceManager facade
	/// method below reads that slot back.
	/// </summary>
	internal static unsafe ResourceManagement.ResourceManager* ResourceManagerConstruct(ResourceManagement.ResourceManager* self)
	{
		ResourceManagement.ResourceManagerImp* memory = (ResourceManagement.ResourceManagerImp*)@new(336uL);
		bool constructed = false;
		ResourceManagement.ResourceManagerImp* implementation;
		try
		{
			// If @new returns null, nothing is constructed and the facade stores null.
			if (memory != null)
			{
				implementation = ees(memory, self);
			}
			else
			{
				implementation = null;
			}
			// Set only after ees returns. If ees throws, the finally below sees false and releases
			// the raw block.
			constructed = true;
		}
		finally
		{
			// Releases the block only on the exception path; on success the implementation keeps
			// it.
			if (!constructed)
			{
				delete((void*)memory);
			}
		}
		*(long*)self = (long)implementation;
		return self;
	}

	/// <summary>
	/// Reads the implementation pointer from self's first 8 bytes and forwards its arguments
	/// unchanged. Each ResourceManager facade method down to ResourceManagerDump follows this
	/// shape, so a facade whose construction stored null passes null on.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerEnumerate(ResourceManagement.ResourceManager* self, ResourceManagement.jb** ppEnumerator, std.ba* rstrUri)
	{
		return eez((ResourceManagement.ResourceManagerImp*)(*(long*)self), ppEnumerator, rstrUri);
	}

	/// <summary>
	/// Forwards to efo and returns its bool unchanged.
	/// </summary>
	internal static unsafe bool ResourceManagerQueryState(ResourceManagement.ResourceManager* self)
	{
		return efo((ResourceManagement.ResourceManagerImp*)(*(long*)self));
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerEnumerateAll(ResourceManagement.ResourceManager* self, ResourceManagement.jb** ppEnum)
	{
		return efx((ResourceManagement.ResourceManagerImp*)(*(long*)self), ppEnum);
	}

	/// <summary>
	/// One of three ResourceManagerSave overloads. All of them call efy, and the argument types
	/// pick which efy overload runs: one resource, a collection, or just a URL.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerSave(ResourceManagement.ResourceManager* self, ResourceManagement.IMapResource* pResource, std.ba* rstrUrl, ResourceManagement.SaveOptions* options)
	{
		return efy((ResourceManagement.ResourceManagerImp*)(*(long*)self), pResource, rstrUrl, options);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerSave(ResourceManagement.ResourceManager* self, ResourceManagement.hv* colResources, std.ba* strUrl, ResourceManagement.SaveOptions* Options)
	{
		return efy((ResourceManagement.ResourceManagerImp*)(*(long*)self), colResources, strUrl, Options);
	}

	internal static unsafe ResourceManagement.hw* AssignResourceCollection(ResourceManagement.hw* self, ResourceManagement.hw* other)
	{
		return self;
	}

	/// <summary>
	/// URL-only save, passed to the matching efy overload.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerSave(ResourceManagement.ResourceManager* self, std.ba* rstrUrl)
	{
		return efy((ResourceManagement.ResourceManagerImp*)(*(long*)self), rstrUrl);
	}

	internal static unsafe bool ResourceManagerContains(ResourceManagement.ResourceManager* self, std.ba* rstrUriRef)
	{
		return egd((ResourceManagement.ResourceManagerImp*)(*(long*)self), rstrUriRef);
	}

	/// <summary>
	/// Count of resources as reported by ege.
	/// </summary>
	internal static unsafe uint ResourceManagerCount(ResourceManagement.ResourceManager* self)
	{
		return ege((ResourceManagement.ResourceManagerImp*)(*(long*)self));
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerClear(ResourceManagement.ResourceManager* self)
	{
		return egf((ResourceManagement.ResourceManagerImp*)(*(long*)self));
	}

	internal static unsafe bool ResourceManagerIsRegistered(ResourceManagement.ResourceManager* self, std.ba* strUri)
	{
		return egg((ResourceManagement.ResourceManagerImp*)(*(long*)self), strUri);
	}

	/// <summary>
	/// Appends false as a last argument that the facade does not expose, so callers of this method
	/// cannot set it.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerAddResource(ResourceManagement.ResourceManager* self, ResourceManagement.IMapResource* pResource, ResourceManagement.jc* colMetaData, bool bAutoDetectDependencies, char* pszAutoDetectTag)
	{
		return egi((ResourceManagement.ResourceManagerImp*)(*(long*)self), pResource, colMetaData, bAutoDetectDependencies, pszAutoDetectTag, false);
	}

	/// <summary>
	/// Also adds a fixed trailing false after bForceRemoval and bRemoveChildren.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerRemoveResource(ResourceManagement.ResourceManager* self, std.ba* strUri, bool bForceRemoval, bool bRemoveChildren)
	{
		return egq((ResourceManagement.ResourceManagerImp*)(*(long*)self), strUri, bForceRemoval, bRemoveChildren, false);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerUpdateResource(ResourceManagement.ResourceManager* self, ResourceManagement.IMapResource* pResource, ResourceManagement.jc* colMetaData, bool bAutoDetectDependencies, char* pszAutoDetectTag)
	{
		return egr((ResourceManagement.ResourceManagerImp*)(*(long*)self), pResource, colMetaData, bAutoDetectDependencies, pszAutoDetectTag);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerRenameUri(ResourceManagement.ResourceManager* self, std.ba* rstrOldUri, std.ba* rstrNewUri)
	{
		return egs((ResourceManagement.ResourceManagerImp*)(*(long*)self), rstrOldUri, rstrNewUri);
	}

	/// <summary>
	/// dataSize is passed as an int, so the data passed here is limited to int range.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerSetData(ResourceManagement.ResourceManager* self, std.ba* strUri, std.ba* strDataName, std.ba* strDataType, byte* pData, int dataSize)
	{
		return eic((ResourceManagement.ResourceManagerImp*)(*(long*)self), strUri, strDataName, strDataType, pData, dataSize);
	}

	/// <summary>
	/// The results come back through ppData and dataSize, which eid fills in.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerGetData(ResourceManagement.ResourceManager* self, byte** ppData, int* dataSize, std.ba* strDataType, std.ba* strUri, std.ba* strDataName)
	{
		return eid((ResourceManagement.ResourceManagerImp*)(*(long*)self), ppData, dataSize, strDataType, strUri, strDataName);
	}

	internal static unsafe bool ResourceManagerHasData(ResourceManagement.ResourceManager* self, std.ba* strUri, std.ba* strDataName)
	{
		return eif((ResourceManagement.ResourceManagerImp*)(*(long*)self), strUri, strDataName);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerGetDataNames(ResourceManagement.ResourceManager* self, std.ba* strUri, std.jd* resDataNames, std.jd* resDataTypes)
	{
		return eie((ResourceManagement.ResourceManagerImp*)(*(long*)self), strUri, resDataNames, resDataTypes);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerAddMetaData(ResourceManagement.ResourceManager* self, std.ba* rstrUriRef, ResourceManagement.jc* colMetaData)
	{
		return egu((ResourceManagement.ResourceManagerImp*)(*(long*)self), rstrUriRef, colMetaData);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerRemoveMetaData(ResourceManagement.ResourceManager* self, std.ba* rstrUriRef, ResourceManagement.jc* colMetaData)
	{
		return egv((ResourceManagement.ResourceManagerImp*)(*(long*)self), rstrUriRef, colMetaData);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerGetResource(ResourceManagement.ResourceManager* self, ResourceManagement.IMapResource** rpResource, std.ba* rstrUriRef)
	{
		return egw((ResourceManagement.ResourceManagerImp*)(*(long*)self), rpResource, rstrUriRef);
	}

	/// <summary>
	/// Passes null as a fourth argument to egx, which the facade leaves unset.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerGetDependents(ResourceManagement.ResourceManager* self, ResourceManagement.jb** ppEnum, std.ba* rstrUriRef)
	{
		return egx((ResourceManagement.ResourceManagerImp*)(*(long*)self), ppEnum, rstrUriRef, null);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerGetDependencies(ResourceManagement.ResourceManager* self, ResourceManagement.jb** ppEnum, std.ba* rstrUriRef)
	{
		return egy((ResourceManagement.ResourceManagerImp*)(*(long*)self), ppEnum, rstrUriRef);
	}

	/// <summary>
	/// Goes through ResourceManagerImpGetMetaData, which calls ehb with true. The Peek variant
	/// below differs only in passing false.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerGetMetaData(ResourceManagement.ResourceManager* self, ResourceManagement.je* pColMetaData, std.ba* rstrUriRef)
	{
		return ResourceManagerImpGetMetaData((ResourceManagement.ResourceManagerImp*)(*(long*)self), pColMetaData, rstrUriRef);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerPeekMetaData(ResourceManagement.ResourceManager* self, ResourceManagement.je* pColMetaData, std.ba* rstrUriRef)
	{
		return ResourceManagerImpPeekMetaData((ResourceManagement.ResourceManagerImp*)(*(long*)self), pColMetaData, rstrUriRef);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerRegisterSchemeHandler(ResourceManagement.ResourceManager* self, ResourceManagement.IUriSchemeHandler* pHandler)
	{
		return ehe((ResourceManagement.ResourceManagerImp*)(*(long*)self), pHandler);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerUnregisterSchemeHandler(ResourceManagement.ResourceManager* self, ResourceManagement.IUriSchemeHandler* pHandler)
	{
		return ehf((ResourceManagement.ResourceManagerImp*)(*(long*)self), pHandler);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerRegisterService(ResourceManagement.ResourceManager* self, ResourceManagement.IMapResourceService* pService)
	{
		return ehg((ResourceManagement.ResourceManagerImp*)(*(long*)self), pService);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerUnregisterService(ResourceManagement.ResourceManager* self, ResourceManagement.IMapResourceService* pService)
	{
		return ehj((ResourceManagement.ResourceManagerImp*)(*(long*)self), pService);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerGetService(ResourceManagement.ResourceManager* self, ResourceManagement.IMapResourceService** rpService, std.ba* resType)
	{
		return ehk((ResourceManagement.ResourceManagerImp*)(*(long*)self), rpService, resType);
	}

	/// <summary>
	/// The callback priority reaches ehl unchanged.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerAddListener(ResourceManagement.ResourceManager* self, ResourceManagement.IRMEventListener* pListener, int nPriorityDuringCallback)
	{
		return ehl((ResourceManagement.ResourceManagerImp*)(*(long*)self), pListener, nPriorityDuringCallback);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerRemoveListener(ResourceManagement.ResourceManager* self, ResourceManagement.IRMEventListener* pListener)
	{
		return ehm((ResourceManagement.ResourceManagerImp*)(*(long*)self), pListener);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerAddClone(ResourceManagement.ResourceManager* self, ResourceManagement.IMapResource* pClonedResource)
	{
		return ehn((ResourceManagement.ResourceManagerImp*)(*(long*)self), pClonedResource);
	}

	/// <summary>
	/// Writes the implementation's state to the given stream through eig.
	/// </summary>
	internal static unsafe void ResourceManagerDump(ResourceManagement.ResourceManager* self, std.bs* stream)
	{
		eig((ResourceManagement.ResourceManagerImp*)(*(long*)self), stream);
	}

	/// <summary>
	/// Value of a resource-map entry, 24 bytes past its node.
	/// </summary>
	internal static unsafe std.hy* ResourceMapIteratorValue(std.hq* iterator)
	{
		return (std.hy*)(*(long*)iterator + 24L);
	}

	internal static unsafe bool ResourceMapIteratorNotEquals(std.hs* _Left, std.hs* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// Stores the node found by dyk for _Keyval.
	/// </summary>
	internal static unsafe std.hq* ResourceMapFind(std.hx* self, std.hq* _Pnode, std.ba* _Keyval)
	{
		*(long*)_Pnode = (long)dyk(self, _Keyval);
		return _Pnode;
	}

	/// <summary>
	/// dyj fills in the iterator pair _Pnode with the matching range.
	/// </summary>
	internal static unsafe std.ii* ResourceMapEqualRange(std.hx* self, std.ii* _Pnode, std.ba* _Keyval)
	{
		dyj(self, _Pnode, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.ie* InitResourcePairAllocator(std.ie* self)
	{
		return self;
	}

	internal static unsafe std.hq* InitResourceMapIterator(std.hq* self, std.ik._Node* _Pnode, std.ij* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.hy* ResourceMapConstIteratorValue(std.hs* iterator)
	{
		return (std.hy*)(*(long*)iterator + 24L);
	}

	internal static unsafe bool ResourceMapIteratorEquals(std.hs* _Left, std.hs* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe std.ik._Node* ResourceMapNodeOf(std.il* self)
	{
		return (std.ik._Node*)(*(long*)self);
	}

	/// <summary>
	/// Copies the first-element address from the vector's first 8 bytes.
	/// </summary>
	internal static unsafe std.ht* ResourceVectorBegin(std.ia* vector, std.ht* _Pos)
	{
		*(long*)_Pos = *(long*)vector;
		return _Pos;
	}

	/// <summary>
	/// The elements are raw IMapResource pointers, so nothing is released when the range is
	/// destroyed.
	/// </summary>
	internal static unsafe void ResourceVectorDestroyRange(std.ia* vector, ResourceManagement.IMapResource** _First, ResourceManagement.IMapResource** _Last)
	{
	}

	internal static unsafe void DestroyResourceVectorValue(std.im* value)
	{
	}

	[SpecialName]
	internal static unsafe std.ib* AssignResourcePtrAllocator(std.ib* self, std.ib* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees the pointer array with native delete; the count is ignored.
	/// </summary>
	internal static unsafe void ResourcePtrDeallocate(std.ib* allocator, ResourceManagement.IMapResource** _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	[SpecialName]
	internal static unsafe std.ie* InitResourcePairAllocator(std.ie* self, std.ie* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees one resource-map node with native delete.
	/// </summary>
	internal static unsafe void ResourceMapNodeDeallocate(std.io* allocator, std.ik._Node* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe std.hs* InitResourceMapConstIterator(std.hs* self, std.ik._Node* _Pnode, std.ij* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.ip* ResourceVectorBegin(std.ia* vector, std.ip* _Parg)
	{
		*(long*)_Parg = *(long*)vector;
		return _Parg;
	}

	/// <summary>
	/// ulong.MaxValue / 8, for 8-byte pointer elements.
	/// </summary>
	internal static unsafe ulong ResourceVectorMaxSize(std.ia* vector)
	{
		return 2305843009213693951uL;
	}

	internal static unsafe std.ip* InitResourceVectorIterator(std.ip* self)
	{
		*(long*)self = 0L;
		return self;
	}

	internal static unsafe std.ht* InitResourceVectorConstIterator(std.ht* self, ResourceManagement.IMapResource** _Parg, std._Container_base0* _Pvector)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	internal static unsafe bool ResourceVectorIteratorEquals(std.ht* _Left, std.ht* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	/// <summary>
	/// The left-child link is the node's first field.
	/// </summary>
	internal static unsafe std.ik._Node** ResourceMapNodeLeft(std.ik._Node* _Pnode)
	{
		return (std.ik._Node**)_Pnode;
	}

	internal static unsafe std.ik* InitResourceMapTree(std.ik* self, std.gc* _Parg, std.ie* _Al)
	{
		return self;
	}

	/// <summary>
	/// Moves forward with dzu; ResourceMapIteratorIncrement uses the same routine.
	/// </summary>
	internal static unsafe std.hs* ResourceMapConstIteratorIncrement(std.hs* self)
	{
		dzu((std.il*)self);
		return self;
	}

	internal static unsafe std.il* InitResourceMapNodeIterator(std.il* self, std.ik._Node* _Pnode, std.ij* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe ulong ResourcePtrAllocatorMaxSize(std.ib* allocator)
	{
		return 2305843009213693951uL;
	}

	internal static unsafe std.ip* InitResourceVectorIterator(std.ip* self, ResourceManagement.IMapResource** _Parg, std._Container_base0* _Pvector)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	internal static unsafe std.ht* InitResourceVectorConstIterator(std.ht* self)
	{
		*(long*)self = 0L;
		return self;
	}

	/// <summary>
	/// Returns the element address held in the iterator, with no end check.
	/// </summary>
	internal static unsafe ResourceManagement.IMapResource** ResourceVectorIteratorDeref(std.ht* self)
	{
		return (ResourceManagement.IMapResource**)(void*)(*(long*)self);
	}

	/// <summary>
	/// Advances one 8-byte pointer element.
	/// </summary>
	internal static unsafe std.ht* ResourceVectorIteratorIncrement(std.ht* self)
	{
		*(long*)self += 8L;
		return self;
	}

	internal static unsafe bool ResourceVectorIteratorNotEquals(std.ht* _Left, std.ht* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	internal static unsafe void ResourceVectorIteratorCompat(std.ht* self, std.ht* _Pos)
	{
	}

	internal static unsafe std.iq* InitResourceMapComparer(std.iq* self, std.gc _Parg)
	{
		return self;
	}

	/// <summary>
	/// Passes eay's result for _Val to eak with false as the last argument, and writes the outcome
	/// into _Pnode.
	/// </summary>
	internal static unsafe std.it* ResourceMapInsert(std.hx* self, std.it* _Pnode, std.ir* _Val)
	{
		eak(self, _Pnode, eay((std.ij*)self, _Val), false);
		return _Pnode;
	}

	/// <summary>
	/// The key string sits at offset 0 of the resource pair.
	/// </summary>
	internal static unsafe std.ba* ResourcePairKey(std.hy* _Val)
	{
		return (std.ba*)_Val;
	}

	internal static unsafe void DestroyResourcePtrRange(ResourceManagement.IMapResource** _First, ResourceManagement.IMapResource** _Last, std.ib* _Al)
	{
	}

	internal static unsafe std.hy* ForwardResourcePair(std.hy* _Val)
	{
		return _Val;
	}

	internal static unsafe std.io* InitResourceMapNodeDeallocator(std.io* self, std.ie* allocator)
	{
		return self;
	}

	/// <summary>
	/// Steps back with eat; the const decrement below uses the same routine.
	/// </summary>
	internal static unsafe std.hq* ResourceMapIteratorDecrement(std.hq* self)
	{
		eat((std.il*)self);
		return self;
	}

	internal static unsafe ulong ResourceMapMaxSize(std.hx* map)
	{
		return 384307168202282325uL;
	}

	internal static unsafe std.hs* ResourceMapConstIteratorDecrement(std.hs* self)
	{
		eat((std.il*)self);
		return self;
	}

	internal static unsafe ulong ResourcePairAllocatorMaxSize(std.ie* allocator)
	{
		return 384307168202282325uL;
	}

	internal static unsafe char** ForwardPtrRef(char** _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.IRMFactory** ForwardFactory(ResourceManagement.IRMFactory** _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ir* ForwardResourceMapValue(std.ir* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.bidirectional_iterator_tag* ResourceMapIteratorCategory(std.bidirectional_iterator_tag* self, std.hq* iterator)
	{
		return self;
	}

	/// <summary>
	/// Passes a default nonscalar tag to ebr so its element-by-element overload runs.
	/// </summary>
	internal static unsafe ResourceManagement.IMapResource** UninitializedCopyResourcePtrs(std.ht _First, std.ht _Last, ResourceManagement.IMapResource** _Dest, std.ib* _Al)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return ebr(_First, _Last, _Dest, _Al, category);
	}

	/// <summary>
	/// Raw IMapResource pointer pairs are classed as scalar.
	/// </summary>
	internal static unsafe std._Scalar_ptr_iterator_tag ResourcePtrCategory(ResourceManagement.IMapResource** first, ResourceManagement.IMapResource** second)
	{
		std._Scalar_ptr_iterator_tag category = default(std._Scalar_ptr_iterator_tag);
		return category;
	}

	internal static unsafe void DestroyResourcePtrRange(ResourceManagement.IMapResource** _First, ResourceManagement.IMapResource** _Last, std.ib* _Al, std._Scalar_ptr_iterator_tag category)
	{
	}

	internal static unsafe std.hq* ForwardResourceMapIterator(std.hq* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.hq* MoveResourceMapIterator(std.hq* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.hq* ResourceMapIteratorIncrement(std.hq* self)
	{
		dzu((std.il*)self);
		return self;
	}

	internal static unsafe std._Nonscalar_ptr_iterator_tag ResourcePtrIteratorCategory(std.ht* iterator, ResourceManagement.IMapResource*** pointer)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return category;
	}

	/// <summary>
	/// Same null-checked 8-byte copy and no-op failure path as ConstructPtrCopy, here for
	/// IMapResource pointers.
	/// </summary>
	internal static unsafe void ConstructResourcePtrCopy(std.ib* _Alval, ResourceManagement.IMapResource** _Pdest, ResourceManagement.IMapResource** _Src)
	{
		void* place = (void*)_Pdest;
		ResourceManagement.IMapResource** target = _Pdest;
		bool done = false;
		try
		{
			if (_Pdest == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Pdest;
			*slot = *(long*)_Src;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe void DestroyResourcePtr(std.ib* _Alval, ResourceManagement.IMapResource** _Pdest)
	{
	}

	/// <summary>
	/// Same null-checked copy as ConstructResourcePtrCopy.
	/// </summary>
	internal static unsafe void AllocatorConstructResourcePtr(std.ib* self, ResourceManagement.IMapResource** _Ptr, ResourceManagement.IMapResource** _Val)
	{
		void* place = (void*)_Ptr;
		ResourceManagement.IMapResource** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe void AllocatorDestroyResourcePtr(std.ib* self, ResourceManagement.IMapResource** _Ptr)
	{
	}

	internal static unsafe ResourceManagement.IMapResource** ForwardResourcePtr(ResourceManagement.IMapResource** _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Same null-checked copy, without an allocator argument.
	/// </summary>
	internal static unsafe void ConstructResourcePtr(ResourceManagement.IMapResource** _Ptr, ResourceManagement.IMapResource** _Val)
	{
		void* place = (void*)_Ptr;
		ResourceManagement.IMapResource** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe void DestroyResourcePtrValue(ResourceManagement.IMapResource** _Ptr)
	{
	}

	internal static unsafe ResourceManagement.IRMFactory** MoveFactory(ResourceManagement.IRMFactory** _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Compares two characters after upper-casing both with toupper, so 'a' against 'B' becomes 'A'
	/// &lt; 'B' and returns true. Two characters that differ only in case give false in both
	/// orders.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool CharLessIgnoreCase([MarshalAs(UnmanagedType.U2)] char c1, [MarshalAs(UnmanagedType.U2)] char c2)
	{
		return toupper(c1) < toupper(c2);
	}

	/// <summary>
	/// Empty destructor; nothing needs to be released.
	/// </summary>
	internal static unsafe void DestroyMixedCheck(Inconsistent_definition_of_symbol__ATL_MIXED._Please_define_it_the_same_throughout_your_project* self)
	{
	}

	/// <summary>
	/// Stores the HRESULT in the exception object's first 4 bytes.
	/// </summary>
	internal static unsafe ATL.CAtlException* InitAtlException(ATL.CAtlException* self, int hr)
	{
		*(int*)self = hr;
		return self;
	}

	/// <summary>
	/// Turns the thread's last Win32 error into an HRESULT and passes it to ecm. Codes that are
	/// positive as an int keep their low 16 bits and get 0x80070000 added in, so error 5 becomes
	/// 0x80070005. A code of 0, or one already negative, is passed on unchanged.
	/// </summary>
	internal static void ThrowLastWin32Error()
	{
		uint lastError = GetLastError();
		uint result;
		if ((int)lastError <= 0)
		{
			result = lastError;
		}
		else
		{
			result = (lastError & 0xFFFFu) | 0x80070000u;
		}
		uint hr = result;
		ecm((int)hr);
	}

	/// <summary>
	/// Makes an independent copy of the BSTR that self holds. A null BSTR gives null; otherwise a
	/// new BSTR gets the same byte length and bytes, so embedded zero characters are kept. The
	/// caller owns the result.
	/// </summary>
	internal static unsafe char* CopyBstr(ATL.CComBSTR* self)
	{
		ulong bstr = (ulong)(*(long*)self);
		if (bstr == 0uL)
		{
			return null;
		}
		if (bstr != 0uL)
		{
			long source = *(long*)self;
			uint length = SysStringByteLen((char*)bstr);
			return SysAllocStringByteLen((sbyte*)source, length);
		}
		return SysAllocStringByteLen(null, 0u);
	}

	/// <summary>
	/// Only a null BSTR counts as empty; an allocated zero-length BSTR returns false.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool IsBstrEmpty(ATL.CComBSTR* self)
	{
		return *(long*)self == 0L;
	}

	/// <summary>
	/// Deep-copies pSrc into self through VariantCopy and returns its HRESULT.
	/// </summary>
	internal static unsafe int CopyVariant(ATL.CComVariant* self, tagVARIANT* pSrc)
	{
		return VariantCopy((tagVARIANT*)self, pSrc);
	}

	/// <summary>
	/// Moves ownership: the handle is taken from _Right, _Right is zeroed so that it no longer owns
	/// it, and self now holds the handle. Any handle self held before is overwritten.
	/// </summary>
	[SpecialName]
	internal static unsafe ATL.CHandle* AssignHandle(ATL.CHandle* self, ATL.CHandle* _Right)
	{
		void* handle = (void*)(*(long*)_Right);
		*(long*)_Right = 0L;
		*(long*)self = (long)handle;
		return self;
	}

	/// <summary>
	/// Stores p in self's handle slot; the previous value is not released here.
	/// </summary>
	internal static unsafe void AttachHandle(ATL.CHandle* self, void* p)
	{
		*(long*)self = (long)p;
	}

	/// <summary>
	/// Hands the handle back to the caller and zeroes the slot, so self stops owning it.
	/// </summary>
	internal static unsafe void* DetachHandle(ATL.CHandle* self)
	{
		void* handle = (void*)(*(long*)self);
		*(long*)self = 0L;
		return handle;
	}

	/// <summary>
	/// A null string leaves the slot at 0. Otherwise the text is copied to unmanaged memory as
	/// UTF-16 with a terminator, and that buffer must be released with FreeStringToCIF.
	/// </summary>
	internal static unsafe StringToCIF* InitStringToCIF(StringToCIF* self, string str)
	{
		*(long*)self = 0L;
		if ((string)null != str)
		{
			char* chars = (char*)Marshal.StringToHGlobalUni(str).ToPointer();
			*(long*)self = (long)chars;
		}
		return self;
	}

	/// <summary>
	/// Frees the unmanaged copy made by InitStringToCIF.
	/// </summary>
	internal static unsafe void FreeStringToCIF(StringToCIF* self)
	{
		IntPtr hglobal = new IntPtr(*(long*)self);
		Marshal.FreeHGlobal(hglobal);
	}

	/// <summary>
	/// Returns the unmanaged wide-string pointer, or null if the source string was null.
	/// </summary>
	internal static unsafe char* StringToCIFValue(StringToCIF* self)
	{
		return (char*)(*(long*)self);
	}

	/// <summary>
	/// Each of these four destructors passes the container's tree view to its own teardown routine.
	/// </summary>
	internal static unsafe void DestroyResourceSetMap(std.lb* self)
	{
		eiw((std.ln*)self);
	}

	internal static unsafe void DestroyServiceMap(std.lc* self)
	{
		eje((std.lo*)self);
	}

	internal static unsafe void DestroyHandlerMap(std.ld* self)
	{
		ejl((std.lq*)self);
	}

	internal static unsafe void DestroyListenerMap(std.le* self)
	{
		ejx((std.lt*)self);
	}

	internal static unsafe ResourceManagement.lf* AssignResourceList(ResourceManagement.lf* self, ResourceManagement.lf* other)
	{
		return self;
	}

	/// <summary>
	/// A null model gives RMStatusInvalidArgument before anything runs. Otherwise efu and efw run
	/// in that order with the same URIs, only efw also gets bCheckDuplicates, and the result is
	/// RMStatusOk whatever they do.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerImpRenameUri(ResourceManagement.ResourceManagerImp* self, Rdf.Model pModel, std.ba* strOldUri, std.ba* strNewUri, bool bCheckDuplicates)
	{
		if ((object)pModel == null)
		{
			return ResourceManagement.RMStatus.RMStatusInvalidArgument;
		}
		efu(self, pModel, strOldUri, strNewUri);
		efw(self, pModel, strOldUri, strNewUri, bCheckDuplicates);
		return ResourceManagement.RMStatus.RMStatusOk;
	}

	internal static unsafe ResourceManagement.lk* AssignMetaDataList(ResourceManagement.lk* self, ResourceManagement.lk* other)
	{
		return self;
	}

	/// <summary>
	/// Passes true to ehb; ResourceManagerImpPeekMetaData differs only in passing false.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus ResourceManagerImpGetMetaData(ResourceManagement.ResourceManagerImp* self, ResourceManagement.je* pColMetaData, std.ba* rstrUri)
	{
		return ehb(self, pColMetaData, rstrUri, true);
	}

	internal static unsafe ResourceManagement.RMStatus ResourceManagerImpPeekMetaData(ResourceManagement.ResourceManagerImp* self, ResourceManagement.je* pColMetaData, std.ba* rstrUri)
	{
		return ehb(self, pColMetaData, rstrUri, false);
	}

	/// <summary>
	/// Builds a statement pattern from up to three URI strings and returns an enumerator over the
	/// model's matching statements. A null or empty argument leaves its position in the pattern
	/// null. pEnum is cleared first, so a caller never sees a leftover enumerator.
	/// </summary>
	internal static ResourceManagement.RMStatus FindStatements(ref IEnumerator pEnum, Rdf.Model model, string pmstrSubject, string pmstrPredicate, string pmstrObject)
	{
		pEnum = null;
		Rdf.Node subject = null;
		Rdf.Node predicate = null;
		Rdf.Node obj = null;
		if (!string.IsNullOrEmpty(pmstrSubject))
		{
			subject = new Rdf.Node(new Rdf.Uri(pmstrSubject));
		}
		if (!string.IsNullOrEmpty(pmstrPredicate))
		{
			predicate = new Rdf.Node(new Rdf.Uri(pmstrPredicate));
		}
		if (!string.IsNullOrEmpty(pmstrObject))
		{
			obj = new Rdf.Node(new Rdf.Uri(pmstrObject));
		}
		Rdf.Statement pattern = new Rdf.Statement(subject, predicate, obj);
		if (null == (object)pattern)
		{
			return ResourceManagement.RMStatus.RMStatusOutOfMemory;
		}
		// The enumerator is handed to the caller, who owns walking it.
		pEnum = model.FindStatements(pattern).GetEnumerator();
		return ResourceManagement.RMStatus.RMStatusOk;
	}

	/// <summary>
	/// Removes every statement that matches the pattern, and returns the error from FindStatements
	/// unchanged if the lookup fails.
	/// </summary>
	internal static ResourceManagement.RMStatus RemoveStatements(Rdf.Model model, string pmstrSubject, string pmstrPredicate, string pmstrObject)
	{
		IEnumerator pEnum = null;
		ResourceManagement.RMStatus status = FindStatements(ref pEnum, model, pmstrSubject, pmstrPredicate, pmstrObject);
		if (ResourceManagement.RMStatus.RMStatusOk == status && null != pEnum)
		{
			List<Rdf.Statement> list = new List<Rdf.Statement>();
			// All matches are collected first and removed afterwards, so the model is not changed
			// while its enumerator is still being walked.
			if (pEnum.MoveNext())
			{
				do
				{
					list.Add((Rdf.Statement)pEnum.Current);
				}
				while (pEnum.MoveNext());
			}
			for (int index = 0; index < list.Count; index++)
			{
				model.RemoveStatement(list[index]);
				// Each removed statement is disposed once the model has dropped it, if it
				// implements IDisposable.
				IDisposable disposable = (object)list[index] as IDisposable;
				if (disposable != null)
				{
					disposable.Dispose();
				}
			}
			return ResourceManagement.RMStatus.RMStatusOk;
		}
		return status;
	}

	/// <summary>
	/// Uses the two-argument djk overload, without the range arguments AssignWString passes.
	/// </summary>
	internal static unsafe std.ba* AssignWStringRaw(std.ba* self, std.ba* _Right)
	{
		return djk(self, _Right);
	}

	/// <summary>
	/// Copies the set by passing both tree views to eoy, and returns self.
	/// </summary>
	[SpecialName]
	internal static unsafe std.lh* AssignStringSet(std.lh* self, std.lh* _Right)
	{
		eoy((std.lr*)self, (std.lr*)_Right);
		return self;
	}

	/// <summary>
	/// Passes false as eju's last argument and writes the result into _Pnode.
	/// </summary>
	internal static unsafe std.ls* StringSetInsert(std.lr* self, std.ls* _Pnode, std.ba* _Val)
	{
		eju(self, _Pnode, _Val, false);
		return _Pnode;
	}

	/// <summary>
	/// Takes ownership of _Ptr; DestroyResolverPtr releases it later.
	/// </summary>
	internal static unsafe std.lv* InitResolverPtr(std.lv* self, ResourceManagement.ResourceResolver* _Ptr)
	{
		*(long*)self = (long)_Ptr;
		return self;
	}

	/// <summary>
	/// A null resolver is skipped. Otherwise fje runs first and native delete then frees the
	/// memory, so this order must stay.
	/// </summary>
	internal static unsafe void DestroyResolverPtr(std.lv* self)
	{
		ResourceManagement.ResourceResolver* resolver = (ResourceManagement.ResourceResolver*)(*(long*)self);
		if (resolver != null)
		{
			fje(resolver);
			delete((void*)resolver);
		}
	}

	/// <summary>
	/// Borrowed access only; ownership stays with the slot.
	/// </summary>
	internal static unsafe ResourceManagement.ResourceResolver* ResolverPtrGet(std.lv* self)
	{
		return (ResourceManagement.ResourceResolver*)(*(long*)self);
	}

	internal static unsafe ResourceManagement.ResourceResolver* ResolverPtrArrow(std.lv* self)
	{
		return (ResourceManagement.ResourceResolver*)(*(long*)self);
	}

	/// <summary>
	/// Allocates a GCHandle with no target and stores its value in self's first 8 bytes. This must
	/// happen before SetModelHandle or GetModelHandle, which read that slot back as a handle.
	/// </summary>
	[DebuggerStepThrough]
	[SecuritySafeCritical]
	internal static unsafe lw* InitModelHandle(lw* self)
	{
		IntPtr handle = (IntPtr)GCHandle.Alloc(null);
		*(long*)self = (long)handle.ToPointer();
		return self;
	}

	/// <summary>
	/// Frees the handle and zeroes the slot. The slot must not be used after this.
	/// </summary>
	[DebuggerStepThrough]
	[SecurityCritical]
	internal static unsafe void FreeModelHandle(lw* self)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		gCHandle.Free();
		*(long*)self = 0L;
	}

	/// <summary>
	/// Replaces the handle's target with the model. The handle stays the same, so native code
	/// holding self sees the new target.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe lw* SetModelHandle(lw* self, Rdf.Model t)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		gCHandle.Target = t;
		return self;
	}

	/// <summary>
	/// Casts the target back to Rdf.Model; it is null until SetModelHandle has run.
	/// </summary>
	[SecuritySafeCritical]
	internal static unsafe Rdf.Model GetModelHandle(lw* self)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		return (Rdf.Model)gCHandle.Target;
	}

	/// <summary>
	/// Same read as GetModelHandle, for use as a member-access operator.
	/// </summary>
	[SecuritySafeCritical]
	internal static unsafe Rdf.Model ModelHandleArrow(lw* self)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		return (Rdf.Model)gCHandle.Target;
	}

	/// <summary>
	/// Same GCHandle slot scheme as InitModelHandle, here holding the metadata handler dictionary.
	/// </summary>
	[DebuggerStepThrough]
	[SecuritySafeCritical]
	internal static unsafe lx* InitHandlerMapHandle(lx* self)
	{
		IntPtr handle = (IntPtr)GCHandle.Alloc(null);
		*(long*)self = (long)handle.ToPointer();
		return self;
	}

	/// <summary>
	/// Frees the dictionary handle and zeroes the slot.
	/// </summary>
	[DebuggerStepThrough]
	[SecurityCritical]
	internal static unsafe void FreeHandlerMapHandle(lx* self)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		gCHandle.Free();
		*(long*)self = 0L;
	}

	/// <summary>
	/// Points the existing handle at a new dictionary.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe lx* SetHandlerMapHandle(lx* self, Dictionary<ResourceManagement.MetaDataType, ResourceManagement.IMetaDataHandler> t)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		gCHandle.Target = t;
		return self;
	}

	/// <summary>
	/// Casts the target back to the dictionary; it is null before SetHandlerMapHandle.
	/// </summary>
	[SecuritySafeCritical]
	internal static unsafe Dictionary<ResourceManagement.MetaDataType, ResourceManagement.IMetaDataHandler> GetHandlerMapHandle(lx* self)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		return (Dictionary<ResourceManagement.MetaDataType, ResourceManagement.IMetaDataHandler>)gCHandle.Target;
	}

	/// <summary>
	/// Value of a resource-set node, 24 bytes past the node address; ResourceSetIteratorArrow does
	/// the same.
	/// </summary>
	internal static unsafe std.mw* ResourceSetIteratorValue(std.kb* iterator)
	{
		return (std.mw*)(*(long*)iterator + 24L);
	}

	internal static unsafe std.mw* ResourceSetIteratorArrow(std.kb* iterator)
	{
		return (std.mw*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// Mutable and const resource-set iterators both move forward through eqi.
	/// </summary>
	internal static unsafe std.kb* ResourceSetIteratorIncrement(std.kb* self)
	{
		eqi((std.mx*)self);
		return self;
	}

	internal static unsafe std.mw* ResourceSetConstIteratorValue(std.kc* iterator)
	{
		return (std.mw*)(*(long*)iterator + 24L);
	}

	internal static unsafe std.kc* ResourceSetConstIteratorIncrement(std.kc* self)
	{
		eqi((std.mx*)self);
		return self;
	}

	internal static unsafe bool ResourceSetIteratorNotEquals(std.kc* _Left, std.kc* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// Same +24 step, here on the underlying node iterator.
	/// </summary>
	internal static unsafe std.mw* ResourceSetNodeValue(std.mx* iterator)
	{
		return (std.mw*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// In the URI set the stored value is the wide string itself, 24 bytes past the node.
	/// </summary>
	internal static unsafe std.ba* UriSetIteratorValue(std.kk* iterator)
	{
		return (std.ba*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// Moves forward with eqz.
	/// </summary>
	internal static unsafe std.kk* UriSetIteratorIncrement(std.kk* self)
	{
		eqz((std.oo*)self);
		return self;
	}

	internal static unsafe bool UriSetIteratorNotEquals(std.kk* _Left, std.kk* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// An empty enumerator pointer holds 0.
	/// </summary>
	internal static unsafe ResourceManagement.mz* InitEnumeratorPtr(ResourceManagement.mz* self)
	{
		*(long*)self = 0L;
		return self;
	}

	/// <summary>
	/// Stores pT without any reference-count call of its own.
	/// </summary>
	internal static unsafe ResourceManagement.mz* InitEnumeratorPtr(ResourceManagement.mz* self, ResourceManagement.jb* pT)
	{
		*(long*)self = (long)pT;
		return self;
	}

	internal static unsafe ResourceManagement.jb* EnumeratorPtrGet(ResourceManagement.mz* self)
	{
		return (ResourceManagement.jb*)(*(long*)self);
	}

	internal static unsafe ResourceManagement.jb* EnumeratorPtrArrow(ResourceManagement.mz* self)
	{
		return (ResourceManagement.jb*)(*(long*)self);
	}

	/// <summary>
	/// Returns self as the address of the pointer slot, so a routine with an out parameter, such as
	/// ResourceManagerEnumerate's ppEnumerator, can fill it directly. A value already in the slot
	/// is overwritten.
	/// </summary>
	internal static unsafe ResourceManagement.jb** EnumeratorPtrAddress(ResourceManagement.mz* self)
	{
		return (ResourceManagement.jb**)self;
	}

	internal static unsafe ResourceManagement.jb* EnumeratorPtrValue(ResourceManagement.mz* self)
	{
		return (ResourceManagement.jb*)(*(long*)self);
	}

	/// <summary>
	/// Value of a priority-map entry, 24 bytes past the node.
	/// </summary>
	internal static unsafe std.na* PriorityMapIteratorValue(std.jz* iterator)
	{
		return (std.na*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// The priority map and the listener map both move forward through erg.
	/// </summary>
	internal static unsafe std.jz* PriorityMapIteratorIncrement(std.jz* self)
	{
		erg((std.op*)self);
		return self;
	}

	internal static unsafe bool PriorityMapIteratorNotEquals(std.jz* _Left, std.jz* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// Stores the collection pointer in the wrapper's first 8 bytes.
	/// </summary>
	internal static unsafe ResourceManagement.nb* InitCollectionPtr(ResourceManagement.nb* self, ResourceManagement.hz* pT)
	{
		*(long*)self = (long)pT;
		return self;
	}

	internal static unsafe ResourceManagement.hz* CollectionPtrGet(ResourceManagement.nb* self)
	{
		return (ResourceManagement.hz*)(*(long*)self);
	}

	/// <summary>
	/// Value of a service-map entry, 24 bytes past the node.
	/// </summary>
	internal static unsafe std.ne* ServiceMapIteratorValue(std.ke* iterator)
	{
		return (std.ne*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// Moves forward with erz; ServiceMapMutableIteratorIncrement uses the same routine.
	/// </summary>
	internal static unsafe std.ke* ServiceMapIteratorIncrement(std.ke* self)
	{
		erz((std.os*)self);
		return self;
	}

	internal static unsafe bool ServiceMapIteratorNotEquals(std.ke* _Left, std.ke* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// Reinterprets the metadata collection as its const view without any conversion.
	/// </summary>
	internal static unsafe ResourceManagement.jc* MetaDataAsConst(ResourceManagement.je* self)
	{
		return (ResourceManagement.jc*)self;
	}

	/// <summary>
	/// Handler-map entries use the same entry type and the same +24 offset as service-map entries.
	/// </summary>
	internal static unsafe std.ne* HandlerMapIteratorValue(std.kg* iterator)
	{
		return (std.ne*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// Moves forward with ese; HandlerMapMutableIteratorIncrement uses the same routine.
	/// </summary>
	internal static unsafe std.kg* HandlerMapIteratorIncrement(std.kg* self)
	{
		ese((std.ot*)self);
		return self;
	}

	internal static unsafe bool HandlerMapIteratorNotEquals(std.kg* _Left, std.kg* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	internal static unsafe std.na* ListenerMapIteratorValue(std.lu* iterator)
	{
		return (std.na*)(*(long*)iterator + 24L);
	}

	internal static unsafe std.lu* ListenerMapIteratorIncrement(std.lu* self)
	{
		erg((std.op*)self);
		return self;
	}

	/// <summary>
	/// Returns the converted narrow string held in the first 8 bytes.
	/// </summary>
	internal static unsafe sbyte* ConvertedStringValue(ATL.nf* self)
	{
		return (sbyte*)(*(long*)self);
	}

	/// <summary>
	/// Runs fje, then frees the memory only when bit 0 of __flags is set, and returns self in
	/// either case.
	/// </summary>
	internal static unsafe void* DeleteResourceResolver(ResourceManagement.ResourceResolver* self, uint __flags)
	{
		fje(self);
		if ((__flags & 1u) != 0u)
		{
			delete((void*)self);
		}
		return (void*)self;
	}

	/// <summary>
	/// Runs dfo, then frees the memory only when bit 0 of __flags is set.
	/// </summary>
	internal static unsafe void* DeleteMetaData(ResourceManagement.MetaData* self, uint __flags)
	{
		dfo(self);
		if ((__flags & 1u) != 0u)
		{
			delete((void*)self);
		}
		return (void*)self;
	}

	internal static unsafe std.co* InitCharStringValue(std.co* self, std.cf* _Al)
	{
		return self;
	}

	internal static unsafe void DestroyCharStringValue(std.co* self)
	{
	}

	internal static unsafe std.cf* AssignCharAllocator(std.cf* self)
	{
		return self;
	}

	/// <summary>
	/// Delegates to eno with 0 and ulong.MaxValue; AssignWStringWhole does the same.
	/// </summary>
	internal static unsafe std.ba* AssignWStringValue(std.ba* self, std.ba* _Right)
	{
		return eno(self, _Right, 0uL, ulong.MaxValue);
	}

	/// <summary>
	/// Address of element _Pos, found as the first element plus 8 bytes per index: index 3 gives
	/// begin + 24. Nothing checks the index against the size.
	/// </summary>
	internal static unsafe char** CharVectorAt(std.cb* vector, ulong _Pos)
	{
		return (char**)((long)(_Pos * 8uL) + *(long*)vector);
	}

	internal static unsafe std.ho* InitWStringIterator(std.ho* self, char* _Parg, std._Container_base0* _Pstring)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	/// <summary>
	/// Mutable lookup through gky; the const overload below uses esu instead.
	/// </summary>
	internal static unsafe std.kb* ResourceSetFind(std.ln* self, std.kb* _Pnode, std.ba* _Keyval)
	{
		*(long*)_Pnode = (long)gky(self, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.kc* ResourceSetFind(std.ln* self, std.kc* _Pnode, std.ba* _Keyval)
	{
		*(long*)_Pnode = (long)esu(self, _Keyval);
		return _Pnode;
	}

	/// <summary>
	/// est writes the matching range into the caller's iterator pair.
	/// </summary>
	internal static unsafe std.no* ResourceSetEqualRange(std.ln* self, std.no* _Pnode, std.ba* _Keyval)
	{
		est(self, _Pnode, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.nl* InitResourceSetAllocator(std.nl* self)
	{
		return self;
	}

	/// <summary>
	/// Mutable lookup through gkz; the const overload below uses etd.
	/// </summary>
	internal static unsafe std.kd* ServiceMapFind(std.lo* self, std.kd* _Pnode, std.ba* _Keyval)
	{
		*(long*)_Pnode = (long)gkz(self, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.ke* ServiceMapFind(std.lo* self, std.ke* _Pnode, std.ba* _Keyval)
	{
		*(long*)_Pnode = (long)etd(self, _Keyval);
		return _Pnode;
	}

	/// <summary>
	/// etc fills _Pnode with the matching range.
	/// </summary>
	internal static unsafe std.nv* ServiceMapEqualRange(std.lo* self, std.nv* _Pnode, std.ba* _Keyval)
	{
		etc(self, _Pnode, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.nr* InitServiceAllocator(std.nr* self)
	{
		return self;
	}

	/// <summary>
	/// etl fills _Pnode with the matching range.
	/// </summary>
	internal static unsafe std.ny* HandlerMapEqualRange(std.lq* self, std.ny* _Pnode, std.ba* _Keyval)
	{
		etl(self, _Pnode, _Keyval);
		return _Pnode;
	}

	/// <summary>
	/// Stores the node etx finds for the URI.
	/// </summary>
	internal static unsafe std.kk* UriSetFind(std.lr* self, std.kk* _Pnode, std.ba* _Keyval)
	{
		*(long*)_Pnode = (long)etx(self, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.ob* InitUriAllocator(std.ob* self)
	{
		return self;
	}

	/// <summary>
	/// Looks up an int priority through euh.
	/// </summary>
	internal static unsafe std.lu* ListenerMapFind(std.lt* self, std.lu* _Pnode, int* _Keyval)
	{
		*(long*)_Pnode = (long)euh(self, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.oj._Node** ListenerMapNodeLeft(std.oj._Node* _Pnode)
	{
		return (std.oj._Node**)_Pnode;
	}

	internal static unsafe std.og* InitListenerAllocator(std.og* self)
	{
		return self;
	}

	/// <summary>
	/// Orders larger values first, so priority 10 comes before 3. The comparer object is not read.
	/// </summary>
	internal static unsafe bool PriorityGreater(std.kl* comparer, int* _Left, int* _Right)
	{
		return *_Left > *_Right;
	}

	/// <summary>
	/// Frees one listener-map node with native delete.
	/// </summary>
	internal static unsafe void ListenerMapNodeDeallocate(std.ol* allocator, std.oj._Node* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	[SpecialName]
	internal static unsafe std.ng* InitResourcePtrVectorAllocator(std.ng* self, std.ng* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees the pointer array with native delete; the count is ignored.
	/// </summary>
	internal static unsafe void ResourcePtrVectorDeallocate(std.ng* allocator, ResourceManagement.IMapResource** _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe std.kb* InitResourceSetIterator(std.kb* self, std.np._Node* _Pnode, std.nq* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.kc* InitResourceSetConstIterator(std.kc* self, std.np._Node* _Pnode, std.nq* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe bool ResourceSetIteratorEquals(std.kc* _Left, std.kc* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe std.mw* ResourceSetNodeArrow(std.mx* iterator)
	{
		return (std.mw*)(*(long*)iterator + 24L);
	}

	/// <summary>
	/// Returns the node address held by the resource-set node iterator.
	/// </summary>
	internal static unsafe std.np._Node* ResourceSetNodeOf(std.mx* iterator)
	{
		return (std.np._Node*)(*(long*)iterator);
	}

	/// <summary>
	/// Both ResourcePtrVectorBegin overloads copy the first-element address from the vector's first
	/// 8 bytes.
	/// </summary>
	internal static unsafe std.kh* ResourcePtrVectorBegin(std.my* vector, std.kh* _Pos)
	{
		*(long*)_Pos = *(long*)vector;
		return _Pos;
	}

	internal static unsafe std.ki* ResourcePtrVectorBegin(std.my* vector, std.ki* _Pos)
	{
		*(long*)_Pos = *(long*)vector;
		return _Pos;
	}

	/// <summary>
	/// First element plus 8 bytes per index; the index is not checked.
	/// </summary>
	internal static unsafe ResourceManagement.IMapResource** ResourcePtrVectorAt(std.my* vector, ulong _Pos)
	{
		return (ResourceManagement.IMapResource**)((long)(_Pos * 8uL) + *(long*)vector);
	}

	/// <summary>
	/// Raw IMapResource pointers are not released when the range is destroyed.
	/// </summary>
	internal static unsafe void ResourcePtrVectorDestroyRange(std.my* vector, ResourceManagement.IMapResource** _First, ResourceManagement.IMapResource** _Last)
	{
	}

	internal static unsafe void DestroyResourcePtrVectorValue(std.om* value)
	{
	}

	internal static unsafe std.kk* InitUriSetIterator(std.kk* self, std.oe._Node* _Pnode, std.of* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe bool UriSetIteratorEquals(std.kk* _Left, std.kk* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe std.oe._Node* UriSetNodeOf(std.oo* iterator)
	{
		return (std.oe._Node*)(*(long*)iterator);
	}

	internal static unsafe std.kh* InitResourcePtrVectorIterator(std.kh* self)
	{
		*(long*)self = 0L;
		return self;
	}

	/// <summary>
	/// Compares element addresses only.
	/// </summary>
	internal static unsafe bool ResourcePtrVectorIteratorEquals(std.ki* _Left, std.ki* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe bool ResourcePtrVectorIteratorNotEquals(std.ki* _Left, std.ki* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	internal static unsafe std.jz* InitPriorityMapIterator(std.jz* self, std.oj._Node* _Pnode, std.ok* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe bool PriorityMapIteratorEquals(std.jz* _Left, std.jz* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	/// <summary>
	/// Node address held by the priority-map node iterator.
	/// </summary>
	internal static unsafe std.oj._Node* PriorityMapNodeOf(std.op* iterator)
	{
		return (std.oj._Node*)(*(long*)iterator);
	}

	internal static unsafe std.kj* MetaDataVectorBegin(std.nd* vector, std.kj* _Pos)
	{
		*(long*)_Pos = *(long*)vector;
		return _Pos;
	}

	/// <summary>
	/// First element plus 8 bytes per index, with no bounds check.
	/// </summary>
	internal static unsafe ResourceManagement.MetaData** MetaDataVectorAt(std.nd* vector, ulong _Pos)
	{
		return (ResourceManagement.MetaData**)((long)(_Pos * 8uL) + *(long*)vector);
	}

	/// <summary>
	/// Raw MetaData pointers are not released when the range is destroyed.
	/// </summary>
	internal static unsafe void MetaDataVectorDestroyRange(std.nd* vector, ResourceManagement.MetaData** _First, ResourceManagement.MetaData** _Last)
	{
	}

	internal static unsafe void DestroyMetaDataVectorValue(std.oq* value)
	{
	}

	[SpecialName]
	internal static unsafe std.nj* AssignMetaDataAllocator(std.nj* self, std.nj* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees the pointer array with native delete.
	/// </summary>
	internal static unsafe void MetaDataDeallocate(std.nj* allocator, ResourceManagement.MetaData** _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe std.ke* InitServiceMapIterator(std.ke* self, std.nw._Node* _Pnode, std.nx* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe bool ServiceMapIteratorEquals(std.ke* _Left, std.ke* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe std.nw._Node* ServiceMapNodeOf(std.os* iterator)
	{
		return (std.nw._Node*)(*(long*)iterator);
	}

	internal static unsafe std.kd* InitServiceMapMutableIterator(std.kd* self, std.nw._Node* _Pnode, std.nx* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.kf* InitHandlerMapMutableIterator(std.kf* self, std.nz._Node* _Pnode, std.oa* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool HandlerMapIteratorEquals(std.kg* _Left, std.kg* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe std.lu* InitListenerMapIterator(std.lu* self, std.oj._Node* _Pnode, std.ok* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	/// <summary>
	/// Writes nothing to place, so the slot stays as it was.
	/// </summary>
	internal static unsafe void ConstructStringListItem(std.jd* list, std.ba* place, std.ba* value)
	{
	}

	/// <summary>
	/// Frees a narrow character buffer with native delete.
	/// </summary>
	internal static unsafe void CharDeallocate(std.cf* self, sbyte* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe std.ba* AssignWStringWhole(std.ba* self, std.ba* _Right)
	{
		return eno(self, _Right, 0uL, ulong.MaxValue);
	}

	/// <summary>
	/// The left-child link is the node's first field.
	/// </summary>
	internal static unsafe std.np._Node** ResourceSetNodeLeft(std.np._Node* _Pnode)
	{
		return (std.np._Node**)_Pnode;
	}

	[SpecialName]
	internal static unsafe std.nl* InitResourceSetAllocator(std.nl* self, std.nl* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees one resource-set node.
	/// </summary>
	internal static unsafe void ResourceSetNodeDeallocate(std.ou* self, std.np._Node* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe std.nw._Node** ServiceMapNodeLeft(std.nw._Node* _Pnode)
	{
		return (std.nw._Node**)_Pnode;
	}

	[SpecialName]
	internal static unsafe std.nr* InitServiceAllocator(std.nr* self, std.nr* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees one service-map node.
	/// </summary>
	internal static unsafe void ServiceMapNodeDeallocate(std.ov* self, std.nw._Node* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe std.nz._Node** HandlerMapNodeLeft(std.nz._Node* _Pnode)
	{
		return (std.nz._Node**)_Pnode;
	}

	/// <summary>
	/// Frees one handler-map node.
	/// </summary>
	internal static unsafe void HandlerMapNodeDeallocate(std.ow* self, std.nz._Node* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	/// <summary>
	/// The comparer has no state, so the caller's slot is returned untouched.
	/// </summary>
	internal static unsafe std.gc* UriSetComparer(std.lr* set, std.gc* _Parg)
	{
		return _Parg;
	}

	/// <summary>
	/// Passes _Addleft and _Wherenode to etw along with ewq's result for _Val, and writes the
	/// resulting position into _Pnode.
	/// </summary>
	internal static unsafe std.kk* UriSetInsertAt(std.lr* self, std.kk* _Pnode, bool _Addleft, std.oe._Node* _Wherenode, std.ba* _Val)
	{
		etw(self, _Pnode, _Addleft, _Wherenode, ewq((std.of*)self, _Val));
		return _Pnode;
	}

	internal static unsafe std.oe._Node** UriSetNodeLeft(std.oe._Node* _Pnode)
	{
		return (std.oe._Node**)_Pnode;
	}

	internal static unsafe std.ba* ForwardUri(std.ba* _Val)
	{
		return _Val;
	}

	[SpecialName]
	internal static unsafe std.ob* InitUriAllocator(std.ob* self, std.ob* _Right)
	{
		return self;
	}

	/// <summary>
	/// Frees one URI-set node.
	/// </summary>
	internal static unsafe void UriSetNodeDeallocate(std.oy* self, std.oe._Node* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	[SpecialName]
	internal static unsafe std.og* InitListenerAllocator(std.og* self, std.og* _Right)
	{
		return self;
	}

	internal static unsafe std.ng* InitResourcePtrVectorAllocator(std.ng* self)
	{
		return self;
	}

	internal static unsafe std.mx* InitResourceSetNodeIterator(std.mx* self, std.np._Node* _Pnode, std.nq* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	/// <summary>
	/// ulong.MaxValue / 8, for 8-byte pointer elements.
	/// </summary>
	internal static unsafe ulong ResourcePtrVectorMaxSize(std.my* vector)
	{
		return 2305843009213693951uL;
	}

	/// <summary>
	/// Writes nothing into place; ConstructMetaDataSlot below is empty as well.
	/// </summary>
	internal static unsafe void ConstructResourcePtrSlot(std.my* vector, ResourceManagement.IMapResource** place, ResourceManagement.IMapResource** value)
	{
	}

	/// <summary>
	/// Steps back with exf.
	/// </summary>
	internal static unsafe std.kk* UriSetIteratorDecrement(std.kk* self)
	{
		exf((std.oo*)self);
		return self;
	}

	internal static unsafe std.oo* InitUriSetNodeIterator(std.oo* self, std.oe._Node* _Pnode, std.of* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.kh* InitResourcePtrVectorIterator(std.kh* self, ResourceManagement.IMapResource** _Parg, std._Container_base0* _Pvector)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	internal static unsafe std.ki* InitResourcePtrVectorConstIterator(std.ki* self)
	{
		*(long*)self = 0L;
		return self;
	}

	internal static unsafe std.ki* InitResourcePtrVectorConstIterator(std.ki* self, ResourceManagement.IMapResource** _Parg, std._Container_base0* _Pvector)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	/// <summary>
	/// Returns the element address with no end check.
	/// </summary>
	internal static unsafe ResourceManagement.IMapResource** ResourcePtrVectorIteratorDeref(std.ki* self)
	{
		return (ResourceManagement.IMapResource**)(void*)(*(long*)self);
	}

	/// <summary>
	/// Advances one 8-byte pointer element.
	/// </summary>
	internal static unsafe std.ki* ResourcePtrVectorIteratorIncrement(std.ki* self)
	{
		*(long*)self += 8L;
		return self;
	}

	internal static unsafe void ResourcePtrVectorIteratorCompat(std.ki* self, std.ki* _Pos)
	{
	}

	internal static unsafe std.op* InitPriorityMapNodeIterator(std.op* self, std.oj._Node* _Pnode, std.ok* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.oz* MetaDataVectorBegin(std.nd* vector, std.oz* _Parg)
	{
		*(long*)_Parg = *(long*)vector;
		return _Parg;
	}

	/// <summary>
	/// ulong.MaxValue / 8, for 8-byte MetaData pointers.
	/// </summary>
	internal static unsafe ulong MetaDataVectorMaxSize(std.nd* vector)
	{
		return 2305843009213693951uL;
	}

	internal static unsafe void ConstructMetaDataSlot(std.nd* vector, ResourceManagement.MetaData** place, ResourceManagement.MetaData** value)
	{
	}

	internal static unsafe std.os* InitServiceMapNodeIterator(std.os* self, std.nw._Node* _Pnode, std.nx* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.kg* InitHandlerMapIterator(std.kg* self, std.nz._Node* _Pnode, std.oa* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	/// <summary>
	/// Fixed limit for the string list; UriAllocatorMaxSize and UriSetMaxSize return the same
	/// value.
	/// </summary>
	internal static unsafe ulong StringListMaxSize(std.jd* list)
	{
		return 461168601842738790uL;
	}

	internal static unsafe std.oz* InitMetaDataVectorIterator(std.oz* self)
	{
		*(long*)self = 0L;
		return self;
	}

	internal static unsafe std.kj* InitMetaDataVectorConstIterator(std.kj* self, ResourceManagement.MetaData** _Parg, std._Container_base0* _Pvector)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool MetaDataVectorIteratorEquals(std.kj* _Left, std.kj* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe std.np* InitResourceSetTree(std.np* self, std.gc* _Parg, std.nl* _Al)
	{
		return self;
	}

	/// <summary>
	/// The service map is the only tree here built with CaseInsensitiveCompare; the others take
	/// std.gc.
	/// </summary>
	internal static unsafe std.nw* InitServiceMapTree(std.nw* self, ResourceManagement.CaseInsensitiveCompare* _Parg, std.nr* _Al)
	{
		return self;
	}

	internal static unsafe std.nz* InitHandlerMapTree(std.nz* self, std.gc* _Parg, std.nr* _Al)
	{
		return self;
	}

	internal static unsafe std.oe* InitUriSetTree(std.oe* self, std.gc* _Parg, std.ob* _Al)
	{
		return self;
	}

	internal static unsafe void UriDeallocate(std.ob* allocator, std.ba* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe ulong UriAllocatorMaxSize(std.ob* allocator)
	{
		return 461168601842738790uL;
	}

	internal static unsafe std.oj* InitListenerMapTree(std.oj* self, std.kl* _Parg, std.og* _Al)
	{
		return self;
	}

	/// <summary>
	/// ulong.MaxValue / 8, for the pointer vector's allocator.
	/// </summary>
	internal static unsafe ulong ResourcePtrAllocatorMaxCount(std.ng* allocator)
	{
		return 2305843009213693951uL;
	}

	internal static unsafe ulong MetaDataAllocatorMaxSize(std.nj* allocator)
	{
		return 2305843009213693951uL;
	}

	internal static unsafe std.ot* InitHandlerMapNodeIterator(std.ot* self, std.nz._Node* _Pnode, std.oa* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.nz._Node* HandlerMapNodeOf(std.ot* iterator)
	{
		return (std.nz._Node*)(*(long*)iterator);
	}

	internal static unsafe std.oz* InitMetaDataVectorIterator(std.oz* self, ResourceManagement.MetaData** _Parg, std._Container_base0* _Pvector)
	{
		*(long*)self = (long)_Parg;
		return self;
	}

	internal static unsafe std.kj* InitMetaDataVectorConstIterator(std.kj* self)
	{
		*(long*)self = 0L;
		return self;
	}

	internal static unsafe ResourceManagement.MetaData** MetaDataVectorIteratorDeref(std.kj* self)
	{
		return (ResourceManagement.MetaData**)(void*)(*(long*)self);
	}

	/// <summary>
	/// Advances one 8-byte MetaData pointer.
	/// </summary>
	internal static unsafe std.kj* MetaDataVectorIteratorIncrement(std.kj* self)
	{
		*(long*)self += 8L;
		return self;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool MetaDataVectorIteratorNotEquals(std.kj* _Left, std.kj* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	internal static unsafe void MetaDataVectorIteratorCompat(std.kj* self, std.kj* _Pos)
	{
	}

	/// <summary>
	/// One less than ulong.MaxValue, just under the narrow character allocator's limit.
	/// </summary>
	internal static unsafe ulong CharStringMaxSize(std.ao* value)
	{
		return 18446744073709551614uL;
	}

	internal static unsafe std.pb* InitResourceSetComparer(std.pb* self, std.gc _Parg)
	{
		return self;
	}

	internal static unsafe std.pc* InitServiceMapComparer(std.pc* self, ResourceManagement.CaseInsensitiveCompare _Parg)
	{
		return self;
	}

	internal static unsafe std.pd* InitHandlerMapComparer(std.pd* self, std.gc _Parg)
	{
		return self;
	}

	internal static unsafe ulong UriSetMaxSize(std.lr* set)
	{
		return 461168601842738790uL;
	}

	internal static unsafe std.ox* InitUriSetComparer(std.ox* self, std.gc _Parg)
	{
		return self;
	}

	internal static unsafe std.pe* InitListenerMapComparer(std.pe* self, std.kl _Parg)
	{
		return self;
	}

	/// <summary>
	/// Narrow characters are 1 byte, so the allocator's limit is the full 64-bit range.
	/// </summary>
	internal static unsafe ulong CharAllocatorMaxSize(std.cf* allocator)
	{
		return ulong.MaxValue;
	}

	/// <summary>
	/// Passes faq's result for _Val to fbg with false last, and writes the result into _Pnode.
	/// </summary>
	internal static unsafe std.ls* UriSetInsert(std.lr* self, std.ls* _Pnode, std.ba* _Val)
	{
		fbg(self, _Pnode, faq((std.of*)self, _Val), false);
		return _Pnode;
	}

	/// <summary>
	/// Same insert shape with fcx and fbb, for the resource set.
	/// </summary>
	internal static unsafe std.pg* ResourceSetInsert(std.ln* self, std.pg* _Pnode, std.li* _Val)
	{
		fbb(self, _Pnode, fcx((std.nq*)self, _Val), false);
		return _Pnode;
	}

	/// <summary>
	/// Same insert shape with fdc and fbd, for the service map.
	/// </summary>
	internal static unsafe std.ph* ServiceMapInsert(std.lo* self, std.ph* _Pnode, std.ll* _Val)
	{
		fbd(self, _Pnode, fdc((std.nx*)self, _Val), false);
		return _Pnode;
	}

	/// <summary>
	/// Same insert shape with fdd and fbf, for the handler map.
	/// </summary>
	internal static unsafe std.pi* HandlerMapInsert(std.lq* self, std.pi* _Pnode, std.ll* _Val)
	{
		fbf(self, _Pnode, fdd((std.oa*)self, _Val), false);
		return _Pnode;
	}

	/// <summary>
	/// Same insert shape with fdi and fbj, for the listener map.
	/// </summary>
	internal static unsafe std.pk* ListenerMapInsert(std.lt* self, std.pk* _Pnode, std.pj* _Val)
	{
		fbj(self, _Pnode, fdi((std.ok*)self, _Val), false);
		return _Pnode;
	}

	internal static unsafe std.na* ForwardListenerEntry(std.na* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// Listener entries need no destruction.
	/// </summary>
	internal static unsafe void DestroyListenerEntry(std.og* _Alval, std.na* _Pdest)
	{
	}

	/// <summary>
	/// Frees the conversion buffer only when it is not the caller's fixed buffer, so a stack buffer
	/// is never passed to free. nFixedBufferLength is not used.
	/// </summary>
	internal static unsafe void FreeConversionBuffer(sbyte* pBuff, sbyte* pszFixedBuffer, int nFixedBufferLength)
	{
		if (pBuff != pszFixedBuffer)
		{
			free(pBuff);
		}
	}

	internal static unsafe std.ba* PassUri(std.ba* _Val)
	{
		return _Val;
	}

	internal static unsafe std.mw* ForwardResourceEntry(std.mw* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// The resource entry's key string sits at offset 0.
	/// </summary>
	internal static unsafe std.ba* ResourceEntryKey(std.mw* _Val)
	{
		return (std.ba*)_Val;
	}

	internal static unsafe std.ne* ForwardServiceEntry(std.ne* _Val)
	{
		return _Val;
	}

	/// <summary>
	/// The service entry's key string sits at offset 0; ServiceEntryKeyOf reads the same offset.
	/// </summary>
	internal static unsafe std.ba* ServiceEntryKey(std.ne* _Val)
	{
		return (std.ba*)_Val;
	}

	/// <summary>
	/// The listener entry's int priority sits at offset 0.
	/// </summary>
	internal static unsafe int* ListenerEntryKey(std.na* _Val)
	{
		return (int*)_Val;
	}

	internal static unsafe ResourceManagement.IMapResource** PassResourcePtr(ResourceManagement.IMapResource** _Val)
	{
		return _Val;
	}

	/// <summary>
	/// Same null-checked 8-byte copy as ConstructPtrCopy, except that _Pdest itself is passed as
	/// the placement argument on the failure path.
	/// </summary>
	internal static unsafe void ConstructResourcePtrInVector(std.ng* _Alval, ResourceManagement.IMapResource** _Pdest, ResourceManagement.IMapResource** _Src)
	{
		ResourceManagement.IMapResource** target = _Pdest;
		bool done = false;
		try
		{
			if (_Pdest == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Pdest;
			*slot = *(long*)_Src;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, (void*)_Pdest);
			}
		}
	}

	/// <summary>
	/// Same null-checked copy with a separate place variable.
	/// </summary>
	internal static unsafe void AllocatorConstructResourcePtrInVector(std.ng* _Alval, ResourceManagement.IMapResource** _Pdest, ResourceManagement.IMapResource** _Src)
	{
		void* place = (void*)_Pdest;
		ResourceManagement.IMapResource** target = _Pdest;
		bool done = false;
		try
		{
			if (_Pdest == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Pdest;
			*slot = *(long*)_Src;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe void DestroyResourcePtrVectorRange(ResourceManagement.IMapResource** _First, ResourceManagement.IMapResource** _Last, std.ng* _Al)
	{
	}

	internal static unsafe ResourceManagement.MetaData** PassMetaData(ResourceManagement.MetaData** _Val)
	{
		return _Val;
	}

	/// <summary>
	/// Same null-checked copy for MetaData pointers.
	/// </summary>
	internal static unsafe void ConstructMetaDataInVector(std.nj* _Alval, ResourceManagement.MetaData** _Pdest, ResourceManagement.MetaData** _Src)
	{
		ResourceManagement.MetaData** target = _Pdest;
		bool done = false;
		try
		{
			if (_Pdest == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Pdest;
			*slot = *(long*)_Src;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, (void*)_Pdest);
			}
		}
	}

	/// <summary>
	/// Same null-checked copy for MetaData pointers, with a separate place variable.
	/// </summary>
	internal static unsafe void AllocatorConstructMetaDataInVector(std.nj* _Alval, ResourceManagement.MetaData** _Pdest, ResourceManagement.MetaData** _Src)
	{
		void* place = (void*)_Pdest;
		ResourceManagement.MetaData** target = _Pdest;
		bool done = false;
		try
		{
			if (_Pdest == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Pdest;
			*slot = *(long*)_Src;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe void DestroyMetaDataRange(ResourceManagement.MetaData** _First, ResourceManagement.MetaData** _Last, std.nj* _Al)
	{
	}

	internal static unsafe std.kk* PassUriSetIterator(std.kk* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ou* InitResourceSetNodeDeallocator(std.ou* self, std.nl* allocator)
	{
		return self;
	}

	internal static unsafe std.ov* InitServiceMapNodeDeallocator(std.ov* self, std.nr* allocator)
	{
		return self;
	}

	internal static unsafe std.ba* ServiceEntryKeyOf(std.ne* _Val)
	{
		return (std.ba*)_Val;
	}

	internal static unsafe std.ow* InitHandlerMapNodeDeallocator(std.ow* self, std.nr* allocator)
	{
		return self;
	}

	internal static unsafe std.ba* PassUriValue(std.ba* _Val)
	{
		return _Val;
	}

	internal static unsafe std.oy* InitUriSetNodeDeallocator(std.oy* self, std.ob* allocator)
	{
		return self;
	}

	internal static unsafe std.ol* InitListenerMapNodeDeallocator(std.ol* self, std.og* allocator)
	{
		return self;
	}

	internal static unsafe void AllocatorDestroyListenerEntry(std.og* self, std.na* _Ptr)
	{
	}

	/// <summary>
	/// Same null-checked copy as the other ResourcePtr constructors.
	/// </summary>
	internal static unsafe void VectorConstructResourcePtr(std.ng* self, ResourceManagement.IMapResource** _Ptr, ResourceManagement.IMapResource** _Val)
	{
		void* place = (void*)_Ptr;
		ResourceManagement.IMapResource** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	/// <summary>
	/// Same null-checked copy for MetaData pointers.
	/// </summary>
	internal static unsafe void VectorConstructMetaData(std.nj* self, ResourceManagement.MetaData** _Ptr, ResourceManagement.MetaData** _Val)
	{
		void* place = (void*)_Ptr;
		ResourceManagement.MetaData** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	/// <summary>
	/// Resource-set iterators step back through fco; the const form below uses the same routine.
	/// </summary>
	internal static unsafe std.kb* ResourceSetIteratorDecrement(std.kb* self)
	{
		fco((std.mx*)self);
		return self;
	}

	/// <summary>
	/// Service-map iterators step back through fcq.
	/// </summary>
	internal static unsafe std.kd* ServiceMapMutableIteratorDecrement(std.kd* self)
	{
		fcq((std.os*)self);
		return self;
	}

	/// <summary>
	/// Handler-map iterators step back through fcr.
	/// </summary>
	internal static unsafe std.kf* HandlerMapMutableIteratorDecrement(std.kf* self)
	{
		fcr((std.ot*)self);
		return self;
	}

	/// <summary>
	/// The listener map and the priority map both step back through fcp.
	/// </summary>
	internal static unsafe std.lu* ListenerMapIteratorDecrement(std.lu* self)
	{
		fcp((std.op*)self);
		return self;
	}

	/// <summary>
	/// Fixed limits that do not depend on the container's contents; the service and handler maps
	/// return the same value.
	/// </summary>
	internal static unsafe ulong ResourceSetMaxSize(std.ln* set)
	{
		return 384307168202282325uL;
	}

	internal static unsafe ulong ServiceMapMaxSize(std.lo* map)
	{
		return 384307168202282325uL;
	}

	internal static unsafe ulong HandlerMapMaxSize(std.lq* map)
	{
		return 384307168202282325uL;
	}

	/// <summary>
	/// 2^60 − 1, which is ulong.MaxValue / 16. ListenerAllocatorMaxSize returns the same value.
	/// </summary>
	internal static unsafe ulong ListenerMapMaxSize(std.lt* map)
	{
		return 1152921504606846975uL;
	}

	internal static unsafe std.kc* ResourceSetConstIteratorDecrement(std.kc* self)
	{
		fco((std.mx*)self);
		return self;
	}

	internal static unsafe std.jz* PriorityMapIteratorDecrement(std.jz* self)
	{
		fcp((std.op*)self);
		return self;
	}

	internal static unsafe std.ke* ServiceMapIteratorDecrement(std.ke* self)
	{
		fcq((std.os*)self);
		return self;
	}

	internal static unsafe std.kg* HandlerMapIteratorDecrement(std.kg* self)
	{
		fcr((std.ot*)self);
		return self;
	}

	internal static unsafe ulong ResourceSetAllocatorMaxSize(std.nl* allocator)
	{
		return 384307168202282325uL;
	}

	internal static unsafe ulong ServiceAllocatorMaxSize(std.nr* allocator)
	{
		return 384307168202282325uL;
	}

	internal static unsafe ulong ListenerAllocatorMaxSize(std.og* allocator)
	{
		return 1152921504606846975uL;
	}

	internal static unsafe ResourceManagement.IMapResource** MoveResourcePtr(ResourceManagement.IMapResource** _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.li* ForwardResourceSetValue(std.li* _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.IMapResourceService** ForwardService(ResourceManagement.IMapResourceService** _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ll* ForwardServiceValue(std.ll* _Arg)
	{
		return _Arg;
	}

	internal static unsafe int* ForwardPriority(int* _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.IRMEventListener** ForwardListener(ResourceManagement.IRMEventListener** _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.pj* ForwardListenerValue(std.pj* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.bidirectional_iterator_tag* ResourceSetIteratorCategory(std.bidirectional_iterator_tag* self, std.kb* iterator)
	{
		return self;
	}

	internal static unsafe std.bidirectional_iterator_tag* ServiceMapIteratorCategory(std.bidirectional_iterator_tag* self, std.kd* iterator)
	{
		return self;
	}

	internal static unsafe std.bidirectional_iterator_tag* HandlerMapIteratorCategory(std.bidirectional_iterator_tag* self, std.kf* iterator)
	{
		return self;
	}

	/// <summary>
	/// Points the iterator at _Right and returns the iterator.
	/// </summary>
	internal static unsafe std.kh* AssignResourcePtrIterator(std.kh* _Iter, ResourceManagement.IMapResource** _Right)
	{
		*(long*)_Iter = (long)_Right;
		return _Iter;
	}

	/// <summary>
	/// Passes a default nonscalar tag to fge for an element-by-element copy.
	/// </summary>
	internal static unsafe ResourceManagement.IMapResource** UninitializedCopyResourcePtrVector(std.ki _First, std.ki _Last, ResourceManagement.IMapResource** _Dest, std.ng* _Al)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return fge(_First, _Last, _Dest, _Al, category);
	}

	internal static unsafe std._Scalar_ptr_iterator_tag ResourcePtrVectorCategory(ResourceManagement.IMapResource** first, ResourceManagement.IMapResource** second)
	{
		std._Scalar_ptr_iterator_tag category = default(std._Scalar_ptr_iterator_tag);
		return category;
	}

	/// <summary>
	/// Passes a default nonscalar tag to fgh for an element-by-element copy.
	/// </summary>
	internal static unsafe ResourceManagement.MetaData** UninitializedCopyMetaData(std.kj _First, std.kj _Last, ResourceManagement.MetaData** _Dest, std.nj* _Al)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return fgh(_First, _Last, _Dest, _Al, category);
	}

	internal static unsafe std._Scalar_ptr_iterator_tag MetaDataCategory(ResourceManagement.MetaData** first, ResourceManagement.MetaData** second)
	{
		std._Scalar_ptr_iterator_tag category = default(std._Scalar_ptr_iterator_tag);
		return category;
	}

	internal static unsafe std.ba* MoveUri(std.ba* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.kk* MoveUriSetIterator(std.kk* _Arg)
	{
		return _Arg;
	}

	internal static unsafe void AllocatorConstructResourcePtrAt(std.ng* self, ResourceManagement.IMapResource** _Ptr, ResourceManagement.IMapResource** _Val)
	{
		ResourceManagement.IMapResource** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, (void*)_Ptr);
			}
		}
	}

	internal static unsafe ResourceManagement.IMapResource** ForwardResourcePtrValue(ResourceManagement.IMapResource** _Arg)
	{
		return _Arg;
	}

	internal static unsafe void DestroyResourcePtrVectorRange(ResourceManagement.IMapResource** _First, ResourceManagement.IMapResource** _Last, std.ng* _Al, std._Scalar_ptr_iterator_tag category)
	{
	}

	internal static unsafe ResourceManagement.MetaData** ForwardMetaData(ResourceManagement.MetaData** _Arg)
	{
		return _Arg;
	}

	internal static unsafe void AllocatorConstructMetaDataAt(std.nj* self, ResourceManagement.MetaData** _Ptr, ResourceManagement.MetaData** _Val)
	{
		ResourceManagement.MetaData** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, (void*)_Ptr);
			}
		}
	}

	internal static unsafe ResourceManagement.MetaData** MoveMetaData(ResourceManagement.MetaData** _Arg)
	{
		return _Arg;
	}

	internal static unsafe void DestroyMetaDataRange(ResourceManagement.MetaData** _First, ResourceManagement.MetaData** _Last, std.nj* _Al, std._Scalar_ptr_iterator_tag category)
	{
	}

	internal static unsafe std.kb* MoveResourceSetIterator(std.kb* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.kd* MoveServiceMapIterator(std.kd* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.kf* MoveHandlerMapIterator(std.kf* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Passes an extra 0L before the tag to fgk, unlike the pointer copies.
	/// </summary>
	internal static unsafe std.ba* UninitializedCopyUris(std.ba* _First, std.ba* _Last, std.ba* _Dest, std.ob* _Al)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return fgk(_First, _Last, _Dest, _Al, 0L, category);
	}

	/// <summary>
	/// Strings are classed as nonscalar, so they are copied element by element rather than as raw
	/// bytes.
	/// </summary>
	internal static unsafe std._Nonscalar_ptr_iterator_tag UriCategory(std.ba* first, std.ba* second)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return category;
	}

	internal static unsafe void DestroyListenerEntryValue(std.na* _Ptr)
	{
	}

	internal static unsafe void ConstructResourcePtrValue(ResourceManagement.IMapResource** _Ptr, ResourceManagement.IMapResource** _Val)
	{
		void* place = (void*)_Ptr;
		ResourceManagement.IMapResource** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe void ConstructMetaDataValue(ResourceManagement.MetaData** _Ptr, ResourceManagement.MetaData** _Val)
	{
		void* place = (void*)_Ptr;
		ResourceManagement.MetaData** target = _Ptr;
		bool done = false;
		try
		{
			if (_Ptr == null)
			{
				done = true;
				return;
			}
			long* slot = (long*)_Ptr;
			*slot = *(long*)_Val;
			done = true;
		}
		finally
		{
			if (!done)
			{
				delete((void*)target, place);
			}
		}
	}

	internal static unsafe std.kb* PassResourceSetIterator(std.kb* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.kd* PassServiceMapIterator(std.kd* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.kf* PassHandlerMapIterator(std.kf* _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.lu* PassListenerMapIterator(std.lu* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Returns the character address held in the string iterator.
	/// </summary>
	internal static unsafe char* WStringIteratorDeref(std.ho* self)
	{
		return (char*)(void*)(*(long*)self);
	}

	internal static unsafe std.kh* AssignResourcePtrVectorIterator(std.kh* self, ResourceManagement.IMapResource** _Right)
	{
		*(long*)self = (long)_Right;
		return self;
	}

	internal static unsafe ResourceManagement.IMapResource** ResourcePtrVectorIteratorValue(std.kh* self)
	{
		return (ResourceManagement.IMapResource**)(void*)(*(long*)self);
	}

	internal static unsafe std.kd* ServiceMapMutableIteratorIncrement(std.kd* self)
	{
		erz((std.os*)self);
		return self;
	}

	internal static unsafe std.kf* HandlerMapMutableIteratorIncrement(std.kf* self)
	{
		ese((std.ot*)self);
		return self;
	}

	/// <summary>
	/// Forwards construction of the resource-set entry to fgu.
	/// </summary>
	internal static unsafe void ConstructResourceSetEntry(std.nl* _Alval, std.mw* _Pdest, std.li* _Src)
	{
		fgu(_Alval, _Pdest, _Src);
	}

	/// <summary>
	/// Forwards construction of the service entry to fgv.
	/// </summary>
	internal static unsafe void ConstructServiceEntry(std.nr* _Alval, std.ne* _Pdest, std.ll* _Src)
	{
		fgv(_Alval, _Pdest, _Src);
	}

	internal static unsafe std._Nonscalar_ptr_iterator_tag ResourcePtrVectorIteratorCategory(std.ki* iterator, ResourceManagement.IMapResource*** pointer)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return category;
	}

	internal static unsafe std._Nonscalar_ptr_iterator_tag MetaDataVectorIteratorCategory(std.kj* iterator, ResourceManagement.MetaData*** pointer)
	{
		std._Nonscalar_ptr_iterator_tag category = default(std._Nonscalar_ptr_iterator_tag);
		return category;
	}

	/// <summary>
	/// Returns null whatever the argument; NullResourcePtr and NullMetaData do the same.
	/// </summary>
	internal static unsafe std.ba* NullUri(std.ba* value)
	{
		return null;
	}

	internal static unsafe ResourceManagement.IMapResource** NullResourcePtr(ResourceManagement.IMapResource** value)
	{
		return null;
	}

	internal static unsafe ResourceManagement.MetaData** NullMetaData(ResourceManagement.MetaData** value)
	{
		return null;
	}

	internal static unsafe std.lu* MoveListenerMapIterator(std.lu* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Destroying vector elements here does nothing; the pointed-to objects are not released.
	/// </summary>
	internal static unsafe void DestroyResourcePtrInVector(std.ng* _Alval, ResourceManagement.IMapResource** _Pdest)
	{
	}

	internal static unsafe void DestroyMetaDataInVector(std.nj* _Alval, ResourceManagement.MetaData** _Pdest)
	{
	}

	internal static unsafe void AllocatorDestroyResourcePtrInVector(std.ng* self, ResourceManagement.IMapResource** _Ptr)
	{
	}

	internal static unsafe void AllocatorDestroyMetaDataInVector(std.nj* self, ResourceManagement.MetaData** _Ptr)
	{
	}

	internal static unsafe void DestroyResourcePtrItem(ResourceManagement.IMapResource** _Ptr)
	{
	}

	internal static unsafe void DestroyMetaDataItem(ResourceManagement.MetaData** _Ptr)
	{
	}

	internal static unsafe ResourceManagement.IMapResource** PassResourcePtrValue(ResourceManagement.IMapResource** _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.IMapResourceService** PassService(ResourceManagement.IMapResourceService** _Arg)
	{
		return _Arg;
	}

	internal static unsafe int* PassPriority(int* _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.IRMEventListener** PassListener(ResourceManagement.IRMEventListener** _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Copies one byte.
	/// </summary>
	internal static unsafe void AssignChar(sbyte* _Left, sbyte* _Right)
	{
		*_Left = *_Right;
	}

	/// <summary>
	/// The count is already in bytes for 1-byte characters, so it goes to memmove unchanged.
	/// </summary>
	internal static unsafe sbyte* MoveChars(sbyte* _First1, sbyte* _First2, ulong _Count)
	{
		return (sbyte*)memmove(_First1, _First2, _Count);
	}

	/// <summary>
	/// Positive codes keep their low 16 bits and get 0x80070000 added in: 2 becomes 0x80070002.
	/// Zero, and any value that is negative as an int, come back unchanged.
	/// </summary>
	internal static int HRESULT_FROM_WIN32(uint x)
	{
		int code = (int)x;
		return ((int)x > 0) ? (int)((x & 0xFFFF) | 0x80070000) : code;
	}

	/// <summary>
	/// Copies strURL into strLocalFile unchanged through djk with 0 and ulong.MaxValue, and reports
	/// RMStatusOk whatever djk does.
	/// </summary>
	internal static unsafe ResourceManagement.RMStatus FileSchemeHandlerResolve(ResourceManagement.FileSchemeHandler* self, std.ba* strLocalFile, std.ba* strURL)
	{
		djk(strLocalFile, strURL, 0uL, ulong.MaxValue);
		return ResourceManagement.RMStatus.RMStatusOk;
	}

	/// <summary>
	/// Destroys the scheme map by passing its tree view to fjo.
	/// </summary>
	internal static unsafe void DestroySchemeHandlerMap(std.ua* self)
	{
		fjo((std.uf*)self);
	}

	/// <summary>
	/// Takes ownership of the handler; DestroyFileHandlerPtr releases it.
	/// </summary>
	internal static unsafe std.uh* InitFileHandlerPtr(std.uh* self, ResourceManagement.FileSchemeHandler* _Ptr)
	{
		*(long*)self = (long)_Ptr;
		return self;
	}

	/// <summary>
	/// Frees the held handler with native delete; the slot is not cleared afterwards.
	/// </summary>
	internal static unsafe void DestroyFileHandlerPtr(std.uh* self)
	{
		delete((void*)(*(long*)self));
	}

	internal static unsafe ResourceManagement.FileSchemeHandler* FileHandlerPtrGet(std.uh* self)
	{
		return (ResourceManagement.FileSchemeHandler*)(*(long*)self);
	}

	internal static unsafe ResourceManagement.FileSchemeHandler* FileHandlerPtrArrow(std.uh* self)
	{
		return (ResourceManagement.FileSchemeHandler*)(*(long*)self);
	}

	/// <summary>
	/// Value of a scheme-map entry, 24 bytes past the node.
	/// </summary>
	internal static unsafe std.ui* SchemeMapIteratorValue(std.tz* iterator)
	{
		return (std.ui*)(*(long*)iterator + 24L);
	}

	internal static unsafe bool SchemeMapIteratorNotEquals(std.tz* _Left, std.tz* _Right)
	{
		return *(long*)_Left != *(long*)_Right;
	}

	/// <summary>
	/// Stores the node fkz finds for the scheme key.
	/// </summary>
	internal static unsafe std.ug* SchemeMapFind(std.uf* self, std.ug* _Pnode, std.ba* _Keyval)
	{
		*(long*)_Pnode = (long)fkz(self, _Keyval);
		return _Pnode;
	}

	internal static unsafe std.um._Node** SchemeMapNodeLeft(std.um._Node* _Pnode)
	{
		return (std.um._Node**)_Pnode;
	}

	internal static unsafe std.uj* InitSchemeAllocator(std.uj* self)
	{
		return self;
	}

	/// <summary>
	/// Frees one scheme-map node.
	/// </summary>
	internal static unsafe void SchemeMapNodeDeallocate(std.uo* allocator, std.um._Node* _Ptr, ulong count)
	{
		delete((void*)_Ptr);
	}

	internal static unsafe std.ug* InitSchemeMapMutableIterator(std.ug* self, std.um._Node* _Pnode, std.un* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	/// <summary>
	/// Moves forward with flc.
	/// </summary>
	internal static unsafe std.tz* SchemeMapIteratorIncrement(std.tz* self)
	{
		flc((std.up*)self);
		return self;
	}

	internal static unsafe bool SchemeMapIteratorEquals(std.tz* _Left, std.tz* _Right)
	{
		return *(long*)_Left == *(long*)_Right;
	}

	internal static unsafe std.um._Node* SchemeMapNodeOf(std.up* iterator)
	{
		return (std.um._Node*)(*(long*)iterator);
	}

	[SpecialName]
	internal static unsafe std.uj* InitSchemeAllocator(std.uj* self, std.uj* _Right)
	{
		return self;
	}

	internal static unsafe std.tz* InitSchemeMapIterator(std.tz* self, std.um._Node* _Pnode, std.un* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.um* InitSchemeMapTree(std.um* self, std.gc* _Parg, std.uj* _Al)
	{
		return self;
	}

	internal static unsafe std.up* InitSchemeMapNodeIterator(std.up* self, std.um._Node* _Pnode, std.un* _Plist)
	{
		*(long*)self = (long)_Pnode;
		return self;
	}

	internal static unsafe std.uq* InitSchemeMapComparer(std.uq* self, std.gc _Parg)
	{
		return self;
	}

	/// <summary>
	/// Both scheme-map inserts go through fls with false last; they differ in building the entry
	/// with fmg or fmk.
	/// </summary>
	internal static unsafe std.ur* SchemeMapInsert(std.uf* self, std.ur* _Pnode, std.ub* _Val)
	{
		fls(self, _Pnode, fmg((std.un*)self, _Val), false);
		return _Pnode;
	}

	internal static unsafe std.ur* SchemeMapInsertHandler(std.uf* self, std.ur* _Pnode, std.ud* _Val)
	{
		fls(self, _Pnode, fmk((std.un*)self, _Val), false);
		return _Pnode;
	}

	internal static unsafe std.ui* ForwardSchemeEntry(std.ui* _Val)
	{
		return _Val;
	}

	internal static unsafe std.ba* SchemeEntryKey(std.ui* _Val)
	{
		return (std.ba*)_Val;
	}

	internal static unsafe std.uo* InitSchemeMapNodeDeallocator(std.uo* self, std.uj* allocator)
	{
		return self;
	}

	/// <summary>
	/// Steps back with fmd; the const decrement below uses the same routine.
	/// </summary>
	internal static unsafe std.ug* SchemeMapMutableIteratorDecrement(std.ug* self)
	{
		fmd((std.up*)self);
		return self;
	}

	/// <summary>
	/// Fixed limit; SchemeAllocatorMaxSize returns the same value.
	/// </summary>
	internal static unsafe ulong SchemeMapMaxSize(std.uf* map)
	{
		return 384307168202282325uL;
	}

	internal static unsafe std.tz* SchemeMapIteratorDecrement(std.tz* self)
	{
		fmd((std.up*)self);
		return self;
	}

	internal static unsafe ulong SchemeAllocatorMaxSize(std.uj* allocator)
	{
		return 384307168202282325uL;
	}

	internal static unsafe ResourceManagement.FileSchemeHandler** ForwardFileHandler(ResourceManagement.FileSchemeHandler** _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ub* ForwardSchemeValue(std.ub* _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.IUriSchemeHandler** ForwardSchemeHandler(ResourceManagement.IUriSchemeHandler** _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ud* ForwardSchemeHandlerValue(std.ud* _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.FileSchemeHandler** MoveFileHandler(ResourceManagement.FileSchemeHandler** _Arg)
	{
		return _Arg;
	}

	internal static unsafe std.ug* ForwardSchemeMapIterator(std.ug* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Forwards entry construction to fmy; the handler variant below uses fmz.
	/// </summary>
	internal static unsafe void ConstructSchemeEntry(std.uj* _Alval, std.ui* _Pdest, std.ub* _Src)
	{
		fmy(_Alval, _Pdest, _Src);
	}

	internal static unsafe void ConstructSchemeHandlerEntry(std.uj* _Alval, std.ui* _Pdest, std.ud* _Src)
	{
		fmz(_Alval, _Pdest, _Src);
	}

	internal static unsafe std.ug* MoveSchemeMapIterator(std.ug* _Arg)
	{
		return _Arg;
	}

	internal static unsafe ResourceManagement.IUriSchemeHandler** MoveSchemeHandler(ResourceManagement.IUriSchemeHandler** _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Returns how many characters Base64 encoding of nSrcLen bytes needs. If nSrcLen × 4 would
	/// overflow an int, a fixed failure code is passed to ecm.
	/// </summary>
	internal static int Base64EncodeGetRequiredLength(int nSrcLen, uint dwFlags)
	{
		long total = (long)nSrcLen * 4L;
		if (total > int.MaxValue)
		{
			ecm(-2147467259);
		}
		// Four output characters for every three input bytes. For 10 bytes, 40 / 3 gives 13.
		int length = (int)(total / 3);
		// When bit value 1 is clear, the leftover byte count is added: 10 − 9 = 1, so 13 becomes
		// 14.
		if ((dwFlags & 1) == 0)
		{
			length += nSrcLen - nSrcLen / 3 * 3;
		}
		// Output is split into 76-character lines; any partial line still counts, so lineCount is
		// one more than the number of full lines.
		int fullLines = length / 76;
		int lineCount = fullLines + 1;
		int remainder = length - fullLines * 76;
		if (remainder != 0)
		{
			// Rounds the last partial line up to a multiple of 4: a remainder of 14 adds 2, so 14
			// becomes 16.
			int padding = remainder % 4;
			if (padding != 0)
			{
				length += 4 - padding;
			}
		}
		// When bit value 2 is clear, 2 characters are added per line. The 10-byte example ends at
		// 18 with flags 0, and at 16 with flags 3.
		if ((dwFlags & 2) == 0)
		{
			length += lineCount * 2;
		}
		return length;
	}

	/// <summary>
	/// Decoded output is never longer than the Base64 text, since 4 characters decode to at most 3
	/// bytes.
	/// </summary>
	internal static int Base64DecodeGetRequiredLength(int nSrcLen)
	{
		return nSrcLen;
	}

	/// <summary>
	/// Maps a Base64 character to its 6-bit value, or −1 if it is not part of the alphabet.
	/// </summary>
	internal static int Base64DecodeChar(uint ch)
	{
		// Unsigned subtraction wraps for characters below 'A', so this single test covers the
		// range 65–90. 'A' gives 0.
		if (ch - 65 <= 25)
		{
			return (int)(ch - 65);
		}
		if (ch - 97 <= 25)
		{
			// Lower-case letters follow the upper case: 'a' (97) gives 26 and 'z' gives 51.
			return (int)(ch - 71);
		}
		if (ch - 48 <= 9)
		{
			// Digits follow: '0' (48) gives 52 and '9' gives 61.
			return (int)(ch + 4);
		}
		if (ch == 43)
		{
			return 62;
		}
		if (ch == 47)
		{
			return 63;
		}
		return -1;
	}

	/// <summary>
	/// uint.MaxValue marks that no DllMain reason has been recorded.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NativeDllMainReasonKnown()
	{
		return __native_dllmain_reason != uint.MaxValue;
	}

	/// <summary>
	/// Reason 1 is the process-attach notification of DllMain.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NativeDllMainAttaching()
	{
		return __native_dllmain_reason == 1;
	}

	/// <summary>
	/// Reason 0 is the process-detach notification.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NativeDllMainDetaching()
	{
		return __native_dllmain_reason == 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NativeVcclritReasonKnown()
	{
		return __native_vcclrit_reason != uint.MaxValue;
	}

	/// <summary>
	/// Returns true unless a DllMain reason was recorded as attach or detach and no vcclrit reason
	/// was recorded. An unknown DllMain reason, a known vcclrit reason, or any other DllMain reason
	/// each give true.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool ShouldInitializeModule()
	{
		if (__native_dllmain_reason == uint.MaxValue)
		{
			return true;
		}
		if (__native_vcclrit_reason != uint.MaxValue)
		{
			return true;
		}
		if (__native_dllmain_reason != 1 && __native_dllmain_reason != 0)
		{
			return true;
		}
		return false;
	}

	/// <summary>
	/// Keeps both the primary failure and the one raised during cleanup, so neither is lost.
	/// </summary>
	internal static void ThrowNestedModuleLoadException(Exception innerException, Exception nestedException)
	{
		throw new b.ModuleLoadExceptionHandlerException("A nested exception occurred after the primary exception that caused the C++ module to fail to load.\n", innerException, nestedException);
	}

	internal static void ThrowModuleLoadException(string errorMessage)
	{
		throw new b.ModuleLoadException(errorMessage);
	}

	internal static void ThrowModuleLoadException(string errorMessage, Exception innerException)
	{
		throw new b.ModuleLoadException(errorMessage, innerException);
	}

	/// <summary>
	/// Adds handler to the list run when the module is torn down. InitializeUninitializer registers
	/// DomainUnload this way.
	/// </summary>
	internal static void RegisterModuleUninitializer(EventHandler handler)
	{
		b.ModuleUninitializer._ModuleUninitializer.AddHandler(handler);
	}

	/// <summary>
	/// Does no work apart from the keep-alive call, and returns 0.
	/// </summary>
	[SecuritySafeCritical]
	internal unsafe static int DefaultDomainCallback(void* cookie)
	{
		GC.KeepAlive(int.MaxValue);
		return 0;
	}

	/// <summary>
	/// True when fpf holds and dbd is clear. Otherwise, when fpg holds and dbg is clear, true only
	/// if native startup is still in state 0; in all other cases false.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	[SecuritySafeCritical]
	internal static bool NeedsNativeInitialization()
	{
		if (fpf() && !dbd)
		{
			return true;
		}
		if (fpg() && !dbg)
		{
			return __native_startup_state == 0;
		}
		return false;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NativeInitializedFlag()
	{
		return dbf;
	}

	/// <summary>
	/// These reset methods each write one starting value back into a static field and touch nothing
	/// else.
	/// </summary>
	internal static void ResetInitializedFlag()
	{
		initializedFlag = 0;
	}

	internal static void ResetUninitializeCalled()
	{
		uninitializeCalled = 0;
	}

	internal static void ResetProgressFlag()
	{
		progressFlag = false;
	}

	internal static void ResetInitialProgressState()
	{
		initialProgressState = b.Progress.State.FileNotProcessed;
	}

	internal static void ResetLastProgressState()
	{
		lastProgressState = b.Progress.State.FileNotProcessed;
	}

	internal static void ResetFinalProgressState()
	{
		finalProgressState = b.Progress.State.FileNotProcessed;
	}

	internal static void ResetCurrentProgressState()
	{
		currentProgressState = b.Progress.State.FileNotProcessed;
	}

	/// <summary>
	/// Sets the failure message before calling fpj, so an exception thrown there is reported with
	/// this text.
	/// </summary>
	[SecurityCritical]
	internal static unsafe void InitializeDefaultAppDomain(b.LanguageSupport* self)
	{
		SetStringHandle((va*)self, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
		fpj();
	}

	/// <summary>
	/// Sets the message first, then registers DomainUnload for module teardown.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe void InitializeUninitializer(b.LanguageSupport* self)
	{
		SetStringHandle((va*)self, "The C++ module failed to load during registration for the unload events.\n");
		RegisterModuleUninitializer(DomainUnload);
	}

	[SecurityCritical]
	internal static void RunAppExitCallbacks()
	{
		_app_exit_callback();
	}

	/// <summary>
	/// Runs the exit callback, clears dbd, and, only if dbp was set, runs _cexit and returns native
	/// startup to uninitialized before clearing dbp. It finally clears dbg and returns 0.
	/// </summary>
	[SecurityCritical]
	internal static unsafe int UninitializeDefaultDomain(void* cookie)
	{
		_exit_callback();
		dbd = false;
		if (dbp)
		{
			_cexit();
			__native_startup_state = __enative_startup_state.__uninitialized;
			dbp = false;
		}
		dbg = false;
		return 0;
	}

	/// <summary>
	/// Does nothing unless the module was marked initialized, and runs only on the first call,
	/// which swaps uninitializeCalled to 1. dbh is decremented before the exit callbacks run, but
	/// fqa runs after them and only when that decrement reached zero.
	/// </summary>
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	[PrePrepareMethod]
	[SecurityCritical]
	internal static void DomainUnload(object source, EventArgs arguments)
	{
		if (initializedFlag != 0 && Interlocked.Exchange(ref uninitializeCalled, 1) == 0)
		{
			bool lastReference = Interlocked.Decrement(ref dbh) == 0;
			RunAppExitCallbacks();
			if (lastReference)
			{
				fqa();
			}
		}
	}

	/// <summary>
	/// Same decrement, callback and fqa sequence as DomainUnload. Any exception it raises is
	/// combined with innerException and thrown as a nested module-load failure.
	/// </summary>
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe void Cleanup(b.LanguageSupport* self, Exception innerException)
	{
		try
		{
			bool lastReference = Interlocked.Decrement(ref dbh) == 0;
			RunAppExitCallbacks();
			if (lastReference)
			{
				fqa();
			}
		}
		catch (Exception nestedException)
		{
			ThrowNestedModuleLoadException(innerException, nestedException);
		}
	}

	/// <summary>
	/// Allocates the message handle, which every later SetStringHandle and GetStringHandle call
	/// needs.
	/// </summary>
	[SecurityCritical]
	internal static unsafe b.LanguageSupport* ConstructLanguageSupport(b.LanguageSupport* self)
	{
		InitStringHandle((va*)self);
		return self;
	}

	/// <summary>
	/// Frees the message handle; after this the object must not be used.
	/// </summary>
	[SecurityCritical]
	internal static unsafe void DestroyLanguageSupport(b.LanguageSupport* self)
	{
		FreeStringHandle((va*)self);
	}

	/// <summary>
	/// Counts this load in dbh, then runs fpx. On failure it undoes the count through Cleanup and
	/// throws a module-load exception carrying whichever message the handle held last.
	/// </summary>
	[SecurityCritical]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	[DebuggerStepThrough]
	internal static unsafe void InitializeLanguageSupport(b.LanguageSupport* self)
	{
		bool counted = false;
		RuntimeHelpers.PrepareConstrainedRegions();
		try
		{
			SetStringHandle((va*)self, "The C++ module failed to load.\n");
			// The increment sits in the finally of an empty try inside a constrained region, so a
			// thread abort cannot land between the increment and setting counted.
			RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
			}
			finally
			{
				Interlocked.Increment(ref dbh);
				counted = true;
			}
			// Stage methods such as InitializeDefaultAppDomain overwrite the message before their
			// step, so a failure from here reports the last stage that set it.
			fpx(self);
		}
		catch (Exception nestedException)
		{
			// Cleanup is skipped when the count was never raised, which keeps dbh balanced.
			if (counted)
			{
				Cleanup(self, nestedException);
			}
			ThrowModuleLoadException(GetStringHandle((va*)self), nestedException);
		}
	}

	/// <summary>
	/// Allocates a GCHandle with no target and stores its value in self's first 8 bytes; the Set,
	/// Get and Free methods below read that slot.
	/// </summary>
	[DebuggerStepThrough]
	[SecuritySafeCritical]
	internal static unsafe va* InitStringHandle(va* self)
	{
		IntPtr handle = (IntPtr)GCHandle.Alloc(null);
		*(long*)self = (long)handle.ToPointer();
		return self;
	}

	/// <summary>
	/// Frees the handle and zeroes the slot.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe void FreeStringHandle(va* self)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		gCHandle.Free();
		*(long*)self = 0L;
	}

	/// <summary>
	/// Points the existing handle at a new message string.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe va* SetStringHandle(va* self, string t)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		gCHandle.Target = t;
		return self;
	}

	/// <summary>
	/// Returns the current message, or null before any SetStringHandle.
	/// </summary>
	[SecuritySafeCritical]
	internal static unsafe string GetStringHandle(va* self)
	{
		IntPtr target = new IntPtr(*(long*)self);
		GCHandle gCHandle = (GCHandle)target;
		return (string)gCHandle.Target;
	}

	/// <summary>
	/// Rebuilds a GCHandle from lockHandle and returns it boxed, or null when lockHandle is null.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal unsafe static ValueType GetLockHandle()
	{
		if (lockHandle != null)
		{
			IntPtr value = new IntPtr(lockHandle);
			return (ValueType)GCHandle.FromIntPtr(value);
		}
		return null;
	}

	/// <summary>
	/// Clears lockHandle first, then passes the new object to fqn.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal unsafe static void SetLockObject(object value)
	{
		lockHandle = null;
		fqn(value);
	}

	/// <summary>
	/// The lock counts as ready whenever fqo returns an object.
	/// </summary>
	[SecuritySafeCritical]
	[DebuggerStepThrough]
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsLockInitialized()
	{
		return fqo() != null;
	}

	/// <summary>
	/// Creates the lock object and restarts the count at 0 on first use, then counts this
	/// reference. Two references give lockCount 2.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static void AddLockRef()
	{
		if (!IsLockInitialized())
		{
			SetLockObject(new object());
			lockCount = 0;
		}
		lockCount++;
	}

	/// <summary>
	/// Drops one reference and calls fqp when the count reaches zero. Calls must match earlier
	/// AddLockRef calls, or the count goes below zero and fqp never runs.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static void RemoveLockRef()
	{
		lockCount--;
		if (lockCount == 0)
		{
			fqp();
		}
	}

	/// <summary>
	/// Blocks until this thread holds the monitor of the object fqo returns.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static void EnterLock()
	{
		Monitor.Enter(fqo());
	}

	/// <summary>
	/// Releases the monitor; the thread must have entered it before.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static void ExitLock()
	{
		Monitor.Exit(fqo());
	}

	/// <summary>
	/// Enters only if the lock exists, and reports whether it did; the caller should exit only when
	/// this returns true.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static bool TryEnterLock()
	{
		bool entered = false;
		if (IsLockInitialized())
		{
			EnterLock();
			entered = true;
		}
		return entered;
	}

	/// <summary>
	/// Exits only if the lock exists, and reports whether it did.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static bool TryExitLock()
	{
		bool exited = false;
		if (IsLockInitialized())
		{
			ExitLock();
			exited = true;
		}
		return exited;
	}

	/// <summary>
	/// Adds a reference and reports whether a lock object now exists.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static bool InitializeLock()
	{
		AddLockRef();
		return IsLockInitialized();
	}

	[SecurityCritical]
	[DebuggerStepThrough]
	internal static void ReleaseLock()
	{
		RemoveLockRef();
	}

	/// <summary>
	/// Raises the lock reference count, then allocates a 256-byte exit list that holds 32 function
	/// pointers of 8 bytes each. It stores only the encoded begin pointer, with the end pointer
	/// equal to begin to mark the list empty. Returns 1 on success and 0 when the lock could not be
	/// set up.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal static unsafe int _initatexit_m()
	{
		bool expected = true;
		int result = 0;
		if (InitializeLock() == expected)
		{
			void* block = Marshal.AllocHGlobal(256).ToPointer();
			ddp = (delegate*<void>*)EncodePointer(block);
			ddq = ddp;
			ddo = 32uL;
			result = 1;
		}
		return result;
	}

	/// <summary>
	/// Same setup for the appdomain exit list, except that it returns 1 even when the lock could
	/// not be set up and nothing was allocated.
	/// </summary>
	[DebuggerStepThrough]
	[SecurityCritical]
	internal static unsafe int _initatexit_app_domain()
	{
		bool expected = true;
		if (InitializeLock() == expected)
		{
			void* block = Marshal.AllocHGlobal(256).ToPointer();
			__onexitbegin_app_domain = (delegate*<void>*)EncodePointer(block);
			__onexitend_app_domain = __onexitbegin_app_domain;
			__exit_list_size_app_domain = 32uL;
		}
		return 1;
	}

	/// <summary>
	/// The module that contains b.ThisModule, which is where method tokens are resolved.
	/// </summary>
	[DebuggerStepThrough]
	internal static ModuleHandle ThisModuleHandle()
	{
		return typeof(b.ThisModule).Module.ModuleHandle;
	}

	/// <summary>
	/// Treats the pointer's numeric value as a metadata method token, resolves it in this module,
	/// and returns the native entry point of the method. The low 32 bits of the value are used as
	/// the token.
	/// </summary>
	[SecurityCritical]
	[DebuggerStepThrough]
	internal unsafe static delegate*<void*> ResolveMethodToken(delegate*<void*> methodToken)
	{
		ModuleHandle moduleHandle = ThisModuleHandle();
		RuntimeMethodHandle methodHandle = moduleHandle.ResolveMethodHandle((int)(nint)methodToken);
		IntPtr functionPointer = methodHandle.GetFunctionPointer();
		return (delegate*<void*>)functionPointer.ToPointer();
	}
}
