using System;
using System.Linq;
using System.Runtime.InteropServices;
using AmberCore.IsdCodecAPI.Common;
using Autodesk.AutoCAD.Geometry;

namespace ValnoFen
{
   public class BelretecTopconVectorImport : IVectorImporter
   {
      unsafe private TopconCodec* m_pImp;
      private Point m_pt;
      /// <summary>Default constructor.</summary>
      public unsafe BelretecTopconVectorImport()
      {
         m_pImp = null;
         // A single Point is kept and reused as the container for reading one point at a time.
         m_pt = new Point();
      }
      private void CleanupClass()
      {
         this.Close();
      }
      /// <summary>Close a vector file.</summary>
      unsafe public virtual void Close()
      {
         // m_pImp may still be null if nothing was opened, because the constructor sets it to null
         // and Dispose always calls this.
         NativeMethods.CloseTopconImport(m_pImp);
      }
      /// <summary>object dispose handler. This method is used to handle the calls to the public Dispose method.</summary>
      /// <param name="disposing">indicate whether or not this function is called from interface Dispose function.
      /// If this function is being called from Dispose method, then close the vector file.</param>
      protected virtual void Dispose(bool disposing)
      {
         if (disposing)
         {
            CleanupClass();
         } 
      }

      /// <summary>close the vector file and release object.</summary>
      public void Dispose()
      {
         Dispose(true);
         GC.SuppressFinalize(this);
      }
   }

   public class BelretecTopconVectorCodec : IVectorCodec, IDisposable
   {
/// <summary>Constructor</summary>
public BelretecTopconVectorCodec()
{
}
/// <summary>Name property. Return the Topcon codec name.</summary>
public virtual string Name
{
   get { return "BelretecTopconVectorCodec"; }
}

/// <summary>FormatType property. Return the Topcon codec type.</summary>
public virtual string FormatType
{
   get { return "TopconFile"; }
}

/// <summary> return the Topcon importer. </summary>
public virtual IVectorImporter Importer
{
   // Each access returns a new importer that the caller must dispose.
   get { return new BelretecTopconVectorImport();}
}

/// <summary> return the Topcon exporter. </summary>
public virtual IVectorExporter Exporter
{
   // This codec only imports, so callers must handle a null exporter.
   get { return null; }
}
/// <summary>object dispose handler. This method is used to handle the calls to the public Dispose method.</summary>
protected virtual void Dispose(bool disposing)
{
}

public void Dispose()
{
   Dispose(true);
   GC.SuppressFinalize(this);
}
   }
}

/// <summary>
/// The size must match the native codec object, which this code reaches only by pointer.
/// </summary>
[StructLayout(LayoutKind.Sequential, Size = 8)]
internal struct TopconCodec
{
   private long m_data;
}
