/*
 * Wraps a native IAcMsReadOnlyPropertyCollection pointer in a Disposable object exposing
 * IReadOnlyPropertyCollection. Create turns a raw address into the wrapper. GetImpObj and
 * GetDisposableObject return that address from UnmanagedObject.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class ReadOnlyPropertyCollection : OSGeo.FDO.Runtime.Disposable, IReadOnlyPropertyCollection
  {
    internal static ReadOnlyPropertyCollection Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      // A zero address returns null rather than a wrapper.
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new ReadOnlyPropertyCollection(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsReadOnlyPropertyCollection* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsReadOnlyPropertyCollection*)ptr.ToPointer();
    }

    protected ReadOnlyPropertyCollection(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
