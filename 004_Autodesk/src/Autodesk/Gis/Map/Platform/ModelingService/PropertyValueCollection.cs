/*
 * Wraps a native IAcMsPropertyValueCollection pointer in a Disposable object exposing
 * IPropertyValueCollection. Create builds it from a raw address. The typed pointer and the
 * disposable address are both taken from UnmanagedObject.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class PropertyValueCollection : OSGeo.FDO.Runtime.Disposable, IPropertyValueCollection
  {
    internal static PropertyValueCollection Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new PropertyValueCollection(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsPropertyValueCollection* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsPropertyValueCollection*)ptr.ToPointer();
    }

    /// <summary>
    /// Protected constructor; autoDelete goes to the Disposable base unchanged.
    /// </summary>
    protected PropertyValueCollection(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
