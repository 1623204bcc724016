/*
 * Draws each map-associated layout viewport's map name as a transient MText label near the
 * viewport's upper-right corner, and keeps those labels current. One shared instance holds two
 * tables: database to transient manager, and viewport id to label. AddCue creates a label and
 * registers it, UpdateCue rewrites its text and position, and RemoveCue erases and disposes it.
 * While cues are enabled, a viewport overrule is installed and layout-switch handlers sit on the
 * active document only, moved as documents activate and deactivate. Leaving a layout or closing a
 * document drops every label of that database, and a map rename refreshes labels whose text equals
 * the event's name.
 */
namespace Autodesk.Gis.Map.PrintLayout.UI.ViewportCues
{
  using System;
  using System.Collections.Generic;
  using System.Linq;
  using System.Windows;

  using Autodesk.AutoCAD.ApplicationServices;
  using Autodesk.AutoCAD.ApplicationServices.Core;
  using Autodesk.AutoCAD.DatabaseServices;
  using Autodesk.AutoCAD.Geometry;
  using Autodesk.AutoCAD.GraphicsInterface;
  using Autodesk.AutoCAD.Runtime;
  using Autodesk.Gis.Map.Platform.Internal;

  using Application = Autodesk.AutoCAD.ApplicationServices.Core.Application;

  using Color = Autodesk.AutoCAD.Colors.Color;
  using Transparency = Autodesk.AutoCAD.Colors.Transparency;
  using Autodesk.Gis.Map.Platform;

  internal class AcMapVPVisualCueHelper
  {
    /// <summary>
    /// Installed on the Viewport class by EnableCues and removed by DisableCues.
    /// </summary>
    private AcMapVPObjectOverrule m_vpObjectOverrule = new AcMapVPObjectOverrule();
    /// <summary>
    /// Filled on a database's first AddCue with the transient manager current at that moment; an
    /// entry here also stands for a MapRenamed subscription on that database's map service, which
    /// RemoveDatabase undoes.
    /// </summary>
    private Dictionary<Database, TransientManager> m_tmanMap =
                new Dictionary<Database, TransientManager>();
    /// <summary>
    /// Values are always MText built in AddCue; UpdateCue and the rename handler cast them back to
    /// MText.
    /// </summary>
    private Dictionary<ObjectId, Drawable> m_cuesMap = new Dictionary<ObjectId, Drawable>(); // cached on this transient manager
    private static Color m_colorLabel = Color.FromRgb(0, 0, 0);
    private static Color m_colorLabelBackground = Color.FromRgb(255, 255, 191);
    private static Transparency m_transparencyLabelBackground = new Transparency(128);

    /// <summary>
    /// Guards the overrule so it is added or removed at most once, and gates
    /// ActivateDocumentReactor.
    /// </summary>
    private bool bCuesActive = false;
    private static AcMapVPVisualCueHelper m_VPVisualCueHelper = null;

    /// <summary>
    /// The document-manager events are subscribed once per process here. bCuesActive is still false
    /// at this point, so the reactor call attaches nothing; EnableCues or a later document
    /// activation does that.
    /// </summary>
    private AcMapVPVisualCueHelper()
    {
      Application.DocumentManager.DocumentToBeDestroyed += new DocumentCollectionEventHandler(DocumentManager_DocumentToBeDestroyed);
      Application.DocumentManager.DocumentActivated += new DocumentCollectionEventHandler(DocumentManager_DocumentActivated);
      Application.DocumentManager.DocumentToBeDeactivated += new DocumentCollectionEventHandler(DocumentManager_DocumentToBeDeactivated);

      this.ActivateDocumentReactor();
    }

    /// <summary>
    /// Created on first call and reused; the static document handlers reach the helper through
    /// this.
    /// </summary>
    public static AcMapVPVisualCueHelper GetInstance()
    {
      if (m_VPVisualCueHelper == null)
      {
        m_VPVisualCueHelper = new AcMapVPVisualCueHelper();
      }

      return m_VPVisualCueHelper;
    }

    public Dictionary<ObjectId, Drawable> Cues
    {
      get { return m_cuesMap; }
    }

    public void EnableCues()
    {
      if (!bCuesActive)
      {
        Overrule.AddOverrule(RXObject.GetClass(typeof(Viewport)), m_VPVisualCueHelper.m_vpObjectOverrule, true);
        bCuesActive = true;
        ActivateDocumentReactor();
      }
    }

    public void DisableCues()
    {
      if (bCuesActive)
      {
        Overrule.RemoveOverrule(RXObject.GetClass(typeof(Viewport)), m_VPVisualCueHelper.m_vpObjectOverrule);
        bCuesActive = false;

        // Keys are copied first because RemoveCue deletes from m_cuesMap, and changing a
        // Dictionary while enumerating it throws InvalidOperationException.
        List<ObjectId> vpList = Cues.Keys.ToList();
        foreach (ObjectId vp in vpList)
        {
          RemoveCue(vp);
        }
        DeactivateDocumentReactor();
      }
    }

    // Update the cue associatiated with the specific viewport containing the map
    public void UpdateCue(Viewport vp)
    {
      if (null == vp) return;
      // Only refreshes an existing cue; a viewport without one is never given a cue here.
      if (!m_cuesMap.ContainsKey(vp.ObjectId)) return;
      AcMapMapViewport mapVp = null;
      try
      {
        // A viewport that is not a map viewport may make GetInstance throw; that is treated as
        // nothing to update.
        mapVp = AcMapMapViewport.GetInstance(vp.ObjectId);
      }
      catch
      {
        return;
      }
      MText mapCue = m_cuesMap[vp.ObjectId] as MText;
      // A viewport that lost its map returns here with its old cue left on screen.
      if (null == mapVp || !mapVp.IsAssociated || null == mapCue) return;  // cue is disappeared

      // Cue Text - Map Name
      mapCue.Contents = mapVp.AssociatedMap.Name;

      // Update Cue Position
      Point3d ptInsert;
      // The x offset is width plus height, so for a label 40 wide and 5 high the point lands 45
      // left of and 5 below the computed corner, keeping one text height of margin on the right.
      if (CueInsertPoint(vp, mapCue.ActualWidth + mapCue.ActualHeight, mapCue.ActualHeight, out ptInsert))
      {
        // Update Cue on screen
        mapCue.Location = ptInsert;
        mapCue.Color = m_colorLabel;
        mapCue.BackgroundFill = true;
        mapCue.BackgroundFillColor = m_colorLabelBackground;
        IntegerCollection vpnums = new IntegerCollection();
        // Viewport number 1 matches the list AddCue registers with, so the update addresses the
        // same transient.
        vpnums.Add(1);
        m_tmanMap[vp.Database].UpdateTransient(mapCue, vpnums);
      }
    }

    // Add a visual cue on the viewport cached on this transient manager, the outside code needs to keep track of those viewport
    public void AddCue(Viewport viewPort)
    {
      // A viewport with no Database cannot be keyed into m_tmanMap.
      if (null == viewPort.Database) return;
      AcMapMapViewport mapVp = null;
      try
      {
        mapVp = AcMapMapViewport.GetInstance(viewPort.ObjectId);
      }
      catch
      {
        return;
      }
      if (null == mapVp || !mapVp.IsAssociated) return;  // no visual cue with non-associated viewport
      MText mapCue = new MText();
      // Text defaults must be set before ActualWidth and ActualHeight are read for placement
      // below.
      mapCue.SetDatabaseDefaults();
      mapCue.Contents = mapVp.AssociatedMap.Name;
      mapCue.Color = m_colorLabel;
      mapCue.BackgroundFill = true;
      mapCue.BackgroundFillColor = m_colorLabelBackground;

      // The first cue in a database registers its transient manager and the rename subscription.
      if (!m_tmanMap.ContainsKey(viewPort.Database))
        AddNewDatabase(viewPort.Database);
      IntegerCollection vpnums = new IntegerCollection();
      vpnums.Add(1);

      Point3d ptInsert;
      // CueInsertPoint returns true on every path, so the cue is always stored and drawn.
      if (CueInsertPoint(viewPort, mapCue.ActualWidth + mapCue.ActualHeight, mapCue.ActualHeight, out ptInsert))
      {
        mapCue.Location = ptInsert;
        // Erasing any old cue first keeps the screen free of a stale label and prevents
        // Dictionary.Add throwing on a duplicate key.
        if (m_cuesMap.ContainsKey(viewPort.ObjectId))
          RemoveCue(viewPort);
        m_cuesMap.Add(viewPort.ObjectId, mapCue);
        m_tmanMap[viewPort.Database].AddTransient(mapCue, TransientDrawingMode.DirectTopmost, 0, vpnums);
      }
    }

    public void RemoveCue(Viewport viewport)
    {
      RemoveCue(viewport.ObjectId);
    }

    // Remove the visual cue on the viewport, the outside code need to keep track of the valid viewport whether or not it still contains a map.
    public void RemoveCue(ObjectId viewPort)
    {
      // Falls back to the current manager when the viewport's database has no entry.
      TransientManager tm = TransientManager.CurrentTransientManager;
      if (m_tmanMap.ContainsKey(viewPort.Database)) tm = m_tmanMap[viewPort.Database];

      IntegerCollection vpnums = new IntegerCollection();
      vpnums.Add(1);

      if (m_cuesMap.ContainsKey(viewPort))
      {
        Drawable mapCue = m_cuesMap[viewPort];
        tm.EraseTransient(mapCue, vpnums);
        m_cuesMap.Remove(viewPort);
        // The label belongs only to this table, so it is disposed once erased and unlisted.
        mapCue.Dispose();
      }
    }

    /// <summary>
    /// Removes every cue whose viewport lives in the given database, then forgets the database and
    /// unsubscribes its rename event.
    /// </summary>
    private void Cleanup(Database acCurDb)
    {
      List<ObjectId> delList =
        m_cuesMap.Keys.Where(key => key.Database == acCurDb).ToList();
      foreach (ObjectId key in delList)
      {
        if (m_cuesMap.ContainsKey(key))
          RemoveCue(key);
      }
      RemoveDatabase(acCurDb);
    }

    private void AddNewDatabase(Database db)
    {
      try
      {
        m_tmanMap.Add(db, TransientManager.CurrentTransientManager);
        AcMapMapManagementService service = AcMapMapManagementService.GetInstance(db);
        service.MapRenamed += new MapRenamedHandler(AcMapMapManagementService_MapRenamed);
      }
      catch
      {
        //Because the database was failed to add, need to catch exception and ignore MC's own ones.
      }
    }

    private void RemoveDatabase(Database db)
    {
      try
      {
        if (m_tmanMap.ContainsKey(db))
        {
          AcMapMapManagementService service = AcMapMapManagementService.GetInstance(db);
          // A fresh delegate still unsubscribes, since delegate equality compares target and
          // method.
          service.MapRenamed -= new MapRenamedHandler(AcMapMapManagementService_MapRenamed);
          m_tmanMap.Remove(db);
        }
      }
      catch
      {
        //Because the database was failed to remove, need to catch exception and ignore MC's own ones.
      }
    }

    private bool CueInsertPoint(Viewport viewport, double xOffset, double YOffset, out Point3d point)
    {
      point = new Point3d(viewport.GeometricExtents.MaxPoint.X - xOffset, viewport.GeometricExtents.MaxPoint.Y - YOffset, viewport.GeometricExtents.MaxPoint.Z);
      Point2d center;   // ViewCenter
      Point2d point2d;  // Largest point (upper right) if zoomout viewport to fill the entire paper 
      Matrix2d matrix;  // Transformation from paper to viewport model space
      // Gives the viewport's upper-right corner in one space and the matrix to the other; the
      // offsets are subtracted before transforming, so they are measured in the corner's space.
      Utils.GetViewportGeometry(viewport, out center, out point2d, out matrix);
      Point2d ptVPInsert = new Point2d(point2d.X - xOffset, point2d.Y - YOffset);
      point = Utils.Point2dtoPoint3d(ptVPInsert.TransformBy(matrix));
      return true;
    }

    public void ActivateDocumentReactor()
    {
      // Attaches only to the active document, only while cues are on, and at most once thanks to
      // m_bEventActivated.
      if (!m_bEventActivated && bCuesActive && Application.DocumentManager.MdiActiveDocument != null)
      {
        Application.DocumentManager.MdiActiveDocument.LayoutSwitching += new LayoutSwitchingEventHandler(Document_LayoutSwitching);
        Application.DocumentManager.MdiActiveDocument.LayoutSwitched += new LayoutSwitchedEventHandler(Document_LayoutSwitched);
        m_bEventActivated = true;
      }
    }

    public void DeactivateDocumentReactor()
    {
      // Detaches from whichever document is active, so it must run while the subscribed document
      // still is; the ToBeDeactivated handler calls it at that point.
      if (m_bEventActivated && Application.DocumentManager.MdiActiveDocument != null)
      {
        Application.DocumentManager.MdiActiveDocument.LayoutSwitching -= new LayoutSwitchingEventHandler(Document_LayoutSwitching);
        Application.DocumentManager.MdiActiveDocument.LayoutSwitched -= new LayoutSwitchedEventHandler(Document_LayoutSwitched);
        m_bEventActivated = false;
      }
    }

    #region Event Handlers
    /// <summary>
    /// Shared by activate and deactivate to record whether the active document currently carries
    /// the layout handlers.
    /// </summary>
    private bool m_bEventActivated = false;

    /// <summary>
    /// Leaving a layout removes all cues of the active database; nothing here recreates them.
    /// </summary>
    private void Document_LayoutSwitching(object sender, Autodesk.AutoCAD.ApplicationServices.LayoutSwitchingEventArgs e)
    {
      AcMapVPVisualCueHelper visualCueHelper = AcMapVPVisualCueHelper.GetInstance();

      if (null != Application.DocumentManager.MdiActiveDocument)
      {
        visualCueHelper.Cleanup(Application.DocumentManager.MdiActiveDocument.Database);
      }
    }

    private void Document_LayoutSwitched(object sender, Autodesk.AutoCAD.ApplicationServices.LayoutSwitchedEventArgs e)
    {
    }

    /// <summary>
    /// Detaches the layout handlers and drops the document's cues and database entry before it
    /// closes.
    /// </summary>
    private static void DocumentManager_DocumentToBeDestroyed(object sender, Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs e)
    {
      AcMapVPVisualCueHelper visualCueHelper = AcMapVPVisualCueHelper.GetInstance();

      visualCueHelper.DeactivateDocumentReactor();
      visualCueHelper.Cleanup(e.Document.Database);
    }

    private static void DocumentManager_DocumentActivated(object sender, Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs e)
    {
      AcMapVPVisualCueHelper visualCueHelper = AcMapVPVisualCueHelper.GetInstance();

      visualCueHelper.ActivateDocumentReactor();
    }

    private static void DocumentManager_DocumentToBeDeactivated(object sender, AutoCAD.ApplicationServices.DocumentCollectionEventArgs e)
    {
      AcMapVPVisualCueHelper visualCueHelper = AcMapVPVisualCueHelper.GetInstance();

      visualCueHelper.DeactivateDocumentReactor();
    }


    private void AcMapMapManagementService_MapRenamed(object sender, AcMapMapChangeEventArgs e)
    {
      // Finds the drawing database through the display-management map that owns the renamed map.
      Database db = Platform.Interop.AcMapDisplayManagementService.GetDMMapFromMap(e.Map).Database;
      if (!m_tmanMap.ContainsKey(db)) return;
      // Selects cues in this database whose current text equals the event's name.
      List<ObjectId> renameMapVps =
        m_cuesMap.Where(entry => string.Compare((entry.Value as MText).Contents, e.Name) == 0 && entry.Key.Database == db).
        Select(entry => entry.Key).ToList();

      if (renameMapVps.Count <= 0) return;
      // A transaction is needed to open the viewports; it is committed once every matching cue is
      // refreshed, and disposed even if an update throws.
      Transaction t = db.TransactionManager.StartTransaction();
      try
      {
        foreach (ObjectId id in renameMapVps)
        {
          Viewport vp = t.GetObject(id, OpenMode.ForRead) as Viewport;
          if (null != vp)
            UpdateCue(vp);
        }
        t.Commit();
      }
      finally
      {
        t.Dispose();
      }
    }
    #endregion
  }
}
