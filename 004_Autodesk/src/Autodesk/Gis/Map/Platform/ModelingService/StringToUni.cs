/*
 * Copies a .NET string into unmanaged memory as a null-terminated UTF-16 string and hands out a
 * char pointer to it for native calls. The block is freed by Dispose or, without Dispose, by the
 * finalizer.
 */
using System;
using Microsoft.VisualC;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Autodesk.Gis.Map.Platform.ModelingService
{
	/////////////////////////////////////////////////////////////////////
	/// @class StringToUni
	/// @brief StringToUni
	///  A .NET String to a unicode string.
	/////////////////////////////////////////////////////////////////////
	internal class StringToUni : IDisposable
	{
	    unsafe private void* m_ptr;
	    internal unsafe StringToUni(string str)
	    {
	        IntPtr ptr = System.Runtime.InteropServices.Marshal.StringToHGlobalUni(str);
	        m_ptr = (void*)ptr;
	    }

	    unsafe ~StringToUni()
	    {
	        IntPtr ptr = new IntPtr(m_ptr); ;
	        System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr);
	    }

	    unsafe void MakeNativeDestructorCall()
	    {
	        IntPtr ptr = new IntPtr(m_ptr); ;
	        System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr);
	    }

	    /// <summary>
	    /// The pointer stays valid only until the block is freed, so the instance must remain alive
	    /// and undisposed while native code reads it.
	    /// </summary>
	    unsafe internal char* op_Implicit()
	    {
	        return (char*)m_ptr;
	    }

	    protected virtual unsafe void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
	    {
	        if (disposing)
	        {
	            IntPtr ptr = new IntPtr(m_ptr);
	            System.Runtime.InteropServices.Marshal.FreeHGlobal(ptr);
	        }
	        else
	        {
	            MakeNativeDestructorCall();
	        }
	    }

	    public void Dispose()
	    {
	        Dispose(true);
	        // Suppressing finalization keeps the finalizer from freeing the same block a second
	        // time.
	        GC.SuppressFinalize(this);
	    }
	}
}
