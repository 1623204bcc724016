/*
 * Wraps a native IAcMsUtilityCollection pointer in a Disposable object exposing
 * IMsUtilityCollection. Create is the construction path. Both accessors derive their result from
 * UnmanagedObject.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class MsUtilityCollection : OSGeo.FDO.Runtime.Disposable, IMsUtilityCollection
  {
    internal static MsUtilityCollection Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new MsUtilityCollection(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsUtilityCollection* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsUtilityCollection*)ptr.ToPointer();
    }

    protected MsUtilityCollection(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    /// <summary>
    /// This override returns the same address as UnmanagedObject, routed through the typed pointer
    /// from GetImpObj.
    /// </summary>
    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
