/*
 * Wraps a native IAcMsUtilityClass pointer in a Disposable object exposing IMsUtilityClass. Create
 * turns a raw address into a wrapper, and GetImpObj reinterprets UnmanagedObject as the typed
 * pointer.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class MsUtilityClass : OSGeo.FDO.Runtime.Disposable, IMsUtilityClass
  {
    internal static MsUtilityClass Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      // With a zero address no object is built and the caller receives null.
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new MsUtilityClass(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsUtilityClass* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsUtilityClass*)ptr.ToPointer();
    }

    protected MsUtilityClass(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
