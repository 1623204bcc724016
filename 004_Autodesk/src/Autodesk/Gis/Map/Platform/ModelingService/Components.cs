/*
 * Wraps a native IAcMsComponents pointer as a SchemaElement that also exposes IComponents. Create
 * builds it, and GetImpObj and GetDisposableObject return the address stored in UnmanagedObject.
 */
namespace Autodesk.Gis.Map.Platform.ModelingService
{
  using Autodesk.ModelingService;
  public partial class Components : SchemaElement, IComponents
  {
    /// <summary>
    /// The new modifier hides an inherited static Create of the same shape. A zero pointer returns
    /// null.
    /// </summary>
    internal static new Components Create(global::System.IntPtr @unmanaged, bool autoDelete)
    {
      if (System.IntPtr.Zero == @unmanaged)
        return null;
      return new Components(@unmanaged, autoDelete);
    }

    internal unsafe IAcMsComponents* GetImpObj()
    {
      global::System.IntPtr ptr = this.UnmanagedObject;
      return (IAcMsComponents*)ptr.ToPointer();
    }

    protected Components(global::System.IntPtr @unmanaged, bool autoDelete) : base(@unmanaged, autoDelete)
    {
    }

    public override unsafe global::System.IntPtr GetDisposableObject() {
	    return new System.IntPtr(this.GetImpObj());
	  }
  }
}
