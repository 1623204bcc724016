/*
 * Managed side of the point-file importer: it holds a pointer to a 112-byte native implementation
 * block and a reusable Point. Close passes that pointer to NativeMethods.ResetPointFileImp, and
 * Dispose(true) goes through CleanupClass.
 */
using System;
using System.Runtime.InteropServices;
using AmberCore.IsdCodecAPI.Common;

namespace TormeLor
{
   public partial class PointFileImport : IVectorImporter
   {
      unsafe private TormeLorImp* m_pImp;

      /// <summary>
      /// Container for reading one point at a time
      /// </summary>
      private Point m_pt;

      public virtual unsafe void Close()
      {
         NativeMethods.ResetPointFileImp(m_pImp);
      }

      protected virtual void Dispose(bool disposing)
      {
         if (disposing)
         {
            CleanupClass();
         } 
      }

      public void Dispose()
      {
         Dispose(true);
         GC.SuppressFinalize(this);
      }
   }
}

[StructLayout(LayoutKind.Sequential, Size = 112)]
internal struct TormeLorImp
{
   private long m_data;
}
