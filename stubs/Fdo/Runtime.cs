// Stand-in for the FDO data access API (OSGeo.FDO.Runtime): the base of every managed FDO object
// that covers a native one. It holds the native pointer it is given; there is no native FDO
// library here, so disposing only lets the pointer go.
using System;

namespace OSGeo.FDO.Runtime
{
    public class Disposable : IDisposable
    {
        private IntPtr _unmanaged;
        private bool _autoDelete;

        protected Disposable() { }

        protected Disposable(IntPtr unmanagedPointer, bool autoDelete)
        {
            _unmanaged = unmanagedPointer;
            _autoDelete = autoDelete;
        }

        public IntPtr UnmanagedObject { get { return _unmanaged; } }

        public bool AutoDelete { get { return _autoDelete; } }

        public virtual IntPtr GetDisposableObject() { return _unmanaged; }

        public void Dispose()
        {
            _unmanaged = IntPtr.Zero;
            GC.SuppressFinalize(this);
        }
    }
}
