using System;
using System.Collections.Generic;

using AcAp = Autodesk.AutoCAD.ApplicationServices;

namespace Autodesk.Civil.AeccExportToDwgDgn
{
    partial class OldExAecObj
    {
        static readonly HashSet<string> _explodedDrawings = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Whether -AECOBJEXPLODE has already run on the current drawing in this session; the
        /// drawing is noted as run.
        /// </summary>
        static bool RanBefore()
        {
            return !_explodedDrawings.Add(AcAp.Application.DocumentManager.CurrentDocument.Name);
        }
    }
}
