#pragma warning disable 1591

namespace Autodesk.Map.Catalog.Resource.MapSession
{
  using System;
  using System.Runtime.ExceptionServices;
  using Autodesk.Map.Catalog.Resource;
  using Autodesk.Map.Metadata;
  using Autodesk.Map.Metadata.Common;

  /// <summary>
  /// Resource representing a feature class.
  /// </summary>
  public partial class FeatureClassResource : Resource, IResourceExtension, IDisposable
  {
    private Metadata _metadata;
    /// <summary>
    /// Native connection handle, kept as IntPtr so code in other parts of the class can reach it.
    /// </summary>
    internal IntPtr _connection;
    private unsafe FdoClassDefinition* _clsDef; 

    #region FeatureClassResource members
    internal unsafe FeatureClassResource(IResourceStorage storage, ResourceURI identifier)
                                        : base(storage, identifier, ResourceType.FeatureClassResource)
    {
      _metadata = null;
      _clsDef = null;
    }

    /// <summary>
    /// Write-only setter that lets a class resource be retyped, for example as FeatureResource,
    /// after construction.
    /// </summary>
    internal ResourceType Type
    {
      set { _type = value; }
    }

    /// <summary>
    /// Feature classes are leaves in the catalog tree even though an Items collection is exposed.
    /// </summary>
    public override bool HasChildren
    {
        get { return false; }
    }

    public override bool IsAvailable
    {
        get { return _isAvailable; }
        set { _isAvailable = value; }
    }

    public override Autodesk.Map.Metadata.Common.Collections.GenericCollection<Autodesk.Map.Metadata.Common.IComposite> Items
    {
        get { return _items; }
    }

    /// <summary>
    /// Gets or sets the Metadata Object associated with a Feature Class
    /// </summary>
    //<MDLIDevelop>
    public virtual Metadata MetadataField
    {
        set { _metadata = value; }
        get { return _metadata; }
    }
    //</MDLIDevelop>

    /// <summary>
    /// Get Name of the CIPType
    /// </summary>
    /// <returns>name of the CIPType</returns>
    public override string GetCIPType()
    {
      // Parent is read once into a local before testing it. A class with no parent is reported as
      // stored in DWG.
      IComposite parent = _parent;
      if (parent != null)
        return "Feature class of " + ((Resource)parent).GetCIPType();
      else
        return "Feature class in DWG";
    }

    //<MDLIDevelop>
    public unsafe FdoClassDefinition* GetClassDefinition()
    {
        // Returns the raw native pointer. It is null until something assigns it, because the
        // constructor sets it to null.
        return _clsDef;
    }
    //</MDLIDevelop>

    #region Overridable protected methods

    /// <summary>
    /// Initializes the features in the feature class
    /// </summary>
    protected override void OnInitialize()
    {
      // Initializing just runs Refresh, so first load and later reloads go through the same path.
      Refresh();
    }

    #endregion
    #endregion
    
    #region IDisposable Members

    /// <summary>
    /// Both paths release native memory, whether called from Dispose or from a finalizer.
    /// </summary>
    [HandleProcessCorruptedStateExceptions]
    unsafe protected virtual void Dispose(Boolean disposing)
    {
      if (disposing)
      {
        DisposeUnManagedResource();
      }
      else
      {
        DisposeUnManagedResource();
      }
    }

    /// <summary>
    /// Dispose an instance of the FeatureClassResource class
    /// </summary>
    public sealed override void Dispose()
    {
      Dispose(true); // dispose-only, i.e. non-finalizer thread
      GC.SuppressFinalize(this); // Finalization is now unnecessary
    }
    #endregion
  }

#pragma warning restore 1591
}
