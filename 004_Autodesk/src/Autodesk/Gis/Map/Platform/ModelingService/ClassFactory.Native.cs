using System;

namespace Autodesk.Gis.Map.Platform.ModelingService
{
    public sealed partial class ClassFactory
    {
        /// <summary>
        /// The class factory that the native modeling service exports. That native library is not
        /// part of this program, so there is none to return.
        /// </summary>
        private static unsafe IAcMsClassFactory* AcMsGetClassFactory()
        {
            throw new NotSupportedException("The native modeling service is not available.");
        }
    }
}
