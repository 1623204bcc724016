/*
 * Wraps a native IAcMsUtilityClassCollection pointer in a Disposable object exposing
 * IMsUtilityClassCollection. Create makes the wrapper from a raw address. GetImpObj and
 * GetDisposableObject hand the same stored address back, once typed and once as IntPtr.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class MsUtilityClassCollection : OSGeo.FDO.Runtime.Disposable, IMsUtilityClassCollection
  {
    internal static MsUtilityClassCollection Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      // A zero address means no native collection, so null is returned.
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new MsUtilityClassCollection(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsUtilityClassCollection* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsUtilityClassCollection*)ptr.ToPointer();
    }

    protected MsUtilityClassCollection(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
