/*
 * Wraps a native IAcMsUtility pointer in a Disposable object exposing IMsUtility. The typed
 * pointer and the disposable address both come from UnmanagedObject.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class MsUtility : OSGeo.FDO.Runtime.Disposable, IMsUtility
  {
    internal static MsUtility Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new MsUtility(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsUtility* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsUtility*)ptr.ToPointer();
    }

    /// <summary>
    /// Protected, so code outside the class and its subclasses goes through Create. autoDelete is
    /// passed to the base unchanged.
    /// </summary>
    protected MsUtility(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
