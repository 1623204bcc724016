/*
 * Registers the point-file format with the AmberCore codec interface under the name PointFileCodec
 * and the format BelretecPointFile. Each read of Importer builds a new PointFileImport, and
 * Exporter is always null, so the format can only be imported.
 */
using System;
using AmberCore.IsdCodecAPI.Common;

namespace TormeLor
{
   public class PointFileCodec : IVectorCodec, IDisposable
   {
      public PointFileCodec()
      {
      }

      public virtual string Name
      {
         get { return "PointFileCodec"; }
      }

      public virtual string FormatType
      {
         get { return "BelretecPointFile"; }
      }

      public virtual IVectorImporter Importer
      {
         get { return new PointFileImport(); }
      }

      public virtual IVectorExporter Exporter
      {
         get { return null; }
      }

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
