/*
 * Holds a native IAcMsObjectCollection pointer inside a Disposable wrapper exposed as
 * IMsObjectCollection. Create builds the wrapper, and later calls turn the stored UnmanagedObject
 * address back into the typed pointer.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class MsObjectCollection : OSGeo.FDO.Runtime.Disposable, IMsObjectCollection
  {
    internal static MsObjectCollection Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new MsObjectCollection(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsObjectCollection* GetImpObj()
    {
      // This only casts the stored address; no call reaches the native object here.
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsObjectCollection*)ptr.ToPointer();
    }

    protected MsObjectCollection(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
