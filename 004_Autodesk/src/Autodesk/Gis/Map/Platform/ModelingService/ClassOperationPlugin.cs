/*
 * Wraps a native IAcMsClassOperationPlugin pointer in a managed Disposable object that exposes
 * IClassOperationPlugin. Outside code builds instances through Create. GetImpObj and
 * GetDisposableObject both read the address back from UnmanagedObject.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class ClassOperationPlugin : OSGeo.FDO.Runtime.Disposable, IClassOperationPlugin
  {
    internal static ClassOperationPlugin Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      // A zero pointer gives null instead of a wrapper around no object.
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new ClassOperationPlugin(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsClassOperationPlugin* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsClassOperationPlugin*)ptr.ToPointer();
    }

    protected ClassOperationPlugin(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
