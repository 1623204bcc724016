/*
 * Wraps a native IAcMsReadOnlyFdoClassCollection pointer in a Disposable object exposing
 * IReadOnlyMsFdoClassCollection. The managed and native type names differ here. Create builds the
 * wrapper, and the accessors read UnmanagedObject.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class ReadOnlyMsFdoClassCollection : OSGeo.FDO.Runtime.Disposable, IReadOnlyMsFdoClassCollection
  {
    internal static ReadOnlyMsFdoClassCollection Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new ReadOnlyMsFdoClassCollection(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsReadOnlyFdoClassCollection* GetImpObj()
    {
      // The address is cast without any check on its target type.
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsReadOnlyFdoClassCollection*)ptr.ToPointer();
    }

    protected ReadOnlyMsFdoClassCollection(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
