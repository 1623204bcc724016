/*
 * Wraps a native IAcMsObjectReader pointer as a Disposable object exposing IMsObjectReader. Create
 * is the entry point. The typed pointer is recovered from UnmanagedObject whenever it is needed.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class MsObjectReader : OSGeo.FDO.Runtime.Disposable, IMsObjectReader
  {
    internal static MsObjectReader Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new MsObjectReader(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsObjectReader* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsObjectReader*)ptr.ToPointer();
    }

    protected MsObjectReader(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    /// <summary>
    /// Converting the typed pointer back to IntPtr gives the same address that UnmanagedObject
    /// holds.
    /// </summary>
    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
