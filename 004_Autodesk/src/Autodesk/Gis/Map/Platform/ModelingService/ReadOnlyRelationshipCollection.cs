/*
 * Wraps a native IAcMsReadOnlyRelationshipCollection pointer in a Disposable object exposing
 * IReadOnlyRelationshipCollection. Create builds it. GetImpObj recovers the typed pointer from
 * UnmanagedObject, and GetDisposableObject returns that same address as IntPtr.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class ReadOnlyRelationshipCollection : OSGeo.FDO.Runtime.Disposable, IReadOnlyRelationshipCollection
  {
    internal static ReadOnlyRelationshipCollection Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new ReadOnlyRelationshipCollection(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsReadOnlyRelationshipCollection* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsReadOnlyRelationshipCollection*)ptr.ToPointer();
    }

    protected ReadOnlyRelationshipCollection(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    /// <summary>
    /// The base class's disposable-object member is overridden to return this wrapper's native
    /// address.
    /// </summary>
    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
