/*
 * Wraps a native IAcMsReadOnlyFdoRelationshipCollection pointer in a Disposable object exposing
 * IReadOnlyFdoRelationshipCollection. Create makes the wrapper. GetImpObj and GetDisposableObject
 * return the stored UnmanagedObject address, typed and untyped.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class ReadOnlyFdoRelationshipCollection : OSGeo.FDO.Runtime.Disposable, IReadOnlyFdoRelationshipCollection
  {
    internal static ReadOnlyFdoRelationshipCollection Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      // A zero address produces null, so callers must check the result before use.
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new ReadOnlyFdoRelationshipCollection(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsReadOnlyFdoRelationshipCollection* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsReadOnlyFdoRelationshipCollection*)ptr.ToPointer();
    }

    protected ReadOnlyFdoRelationshipCollection(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
