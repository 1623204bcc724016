/*
 * Wraps a native IAcMsNextIdentifierGetter pointer in a Disposable object exposing
 * INextIdentifierGetter. Create builds the wrapper from a raw address. GetImpObj casts the stored
 * address to the typed pointer.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class NextIdentifierGetter : OSGeo.FDO.Runtime.Disposable, INextIdentifierGetter
  {
    internal static NextIdentifierGetter Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      // If the address is zero, null comes back instead of a wrapper.
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new NextIdentifierGetter(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsNextIdentifierGetter* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsNextIdentifierGetter*)ptr.ToPointer();
    }

    protected NextIdentifierGetter(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
