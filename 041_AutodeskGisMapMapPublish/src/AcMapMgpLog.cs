/*
 * Builds a readable publishing report while a map is published one layer at a time. Messages for
 * the open layer are kept in two lists. StartLayer, SendingData and PublishCancelled all go
 * through ResetCurrentLayer, which adds that layer's section to m_log, adds its counts to the
 * running totals and clears the lists. The public counters and Log combine those totals with the
 * still-open layer, so they can be read at any time without closing it. Log ends with a summary
 * line for each nonzero count of failed layers, errors and warnings.
 */
using System;
using System.Text;
using System.Collections;
using System.Runtime.InteropServices;
namespace Autodesk.Gis.Map.MapPublish
{
	public class AcMapMgpLog : IDisposable
	{
		//
		// Each of the count member functions accumulates warnings and errors, so that
		// each time a warning or error is encountered by the publishing system, a warning
		// or error is added to the log.  When we move on to publishing a new layer, we
		// add the accumulated warnings from publishing the current layer to the accumulated
		// warnings from publishing all the previous layers.  Then we erase the accumulated
		// warnings from the current layer, so that we can record warnings from publishing
		// the next layer.
		//
		public AcMapMgpLog()
		{
			m_log = "";
			m_currentLayer = null;
			m_currentWarnings = new ArrayList();
			m_currentErrors = new ArrayList();
			m_cancelled = false;
		}
		public void StartMap(System.String mapName)
		{
			// Only adds a heading and leaves any open layer open, so that layer's section lands in
			// m_log after this heading once it is closed.
			m_log += string.Format(LocalizedStrings.GetString("ResultLog.PublishingMap"), mapName);
			return;
		}
		public void StartLayer(System.String layerName, [MarshalAs(UnmanagedType.U1)] bool featureLayer)
		{
			// Closing the previous layer here is what moves its messages into m_log; on the first
			// call no layer is open, so only the name and kind are recorded.
			ResetCurrentLayer(layerName, featureLayer);
			return;
		}
		public void AddError(System.String errorMsg)
		{
			m_currentErrors.Add(errorMsg);
			return;
		}
		public void AddWarning(System.String warningMsg)
		{
			m_currentWarnings.Add(warningMsg);
			return;
		}
		/// <summary>
		/// Turns the exception into one message. Only an exception whose runtime type is exactly
		/// MapPublishException passes its own text through, so a subclass falls to the later
		/// checks. The checks run in order, the first match wins, and anything unrecognised gets
		/// the generic failure text.
		/// </summary>
		public void PublishCancelled(System.Exception e)
		{
			Type typeMapPublishException = typeof(MapPublishException);
			Type typeE = e.GetType();
			if (typeMapPublishException == typeE)
			{
				PublishCancelled(e.Message);
			}
			else if (MapPublisher.IsInvalidResourceNameException(e))
			{
				PublishCancelled(LocalizedStrings.GetString("ErrorMessage.InvalidResourcePath"));
			}
			else if (MapPublisher.FailedToParseXml(e))
			{
				PublishCancelled(LocalizedStrings.GetString("ErrorMessage.FailedToParseXml"));
			}
			else if (MapPublisher.OperationTimedOut(e))
			{
				PublishCancelled(LocalizedStrings.GetString("ErrorMessage.OperationTimedOut"));
			}
			else if (MapPublisher.PermissionDenied(e))
			{
				PublishCancelled(LocalizedStrings.GetString("ErrorMessage.PermissionDenied"));
			}
			else if (MapPublisher.SessionExpired(e))
			{
				PublishCancelled(LocalizedStrings.GetString("ErrorMessage.SessionExpired"));
			}
			else
			{
				PublishCancelled(LocalizedStrings.GetString("ErrorMessage.FailedToPublish"));
			}
			return;
		}
		public void PublishCancelled(System.String errorMsg)
		{
			// Setting the flag before the reset makes CurrentLayerFailed true, so the open layer
			// is closed as failed.
			m_cancelled = true;
			// The cancellation counts as one more error on top of any the layer collected.
			m_errors++;
			ResetCurrentLayer(null, false);
			// After a cancel every layer closed so far is reported as failed: for example, 3
			// published and 1 failed become 0 published and 4 failed.
			m_layersFailed = m_layersPublished + m_layersFailed;
			m_layersPublished = 0;
			m_log += "\n______________________________________________\n";
			m_log += LocalizedStrings.GetString("ResultLog.PublishCancelled");
			m_log += ("\n - " + errorMsg);
			return;
		}
		public void SendingData()
		{
			// Closes the last layer first so its section appears above the sending-data heading.
			ResetCurrentLayer(null, false);
			m_log += "\n\n";
			m_log += LocalizedStrings.GetString("ResultLog.SendingData");
			m_log += "\n______________________________________________\n";
			return;
		}
		public int LayersPublished{
		get {
			int layersPublished = m_layersPublished;
			// The open layer counts as published only when it has no errors and no cancel. The
			// stored total is left unchanged.
			if (HaveCurrentLayerInfo && !CurrentLayerFailed)
			{
				layersPublished++;
			}
			return layersPublished;
		}
		}
		public int LayersFailed{
		get {
			int layersFailed = m_layersFailed;
			if (HaveCurrentLayerInfo && CurrentLayerFailed)
			{
				layersFailed++;
			}
			return layersFailed;
		}
		}
		public int Warnings{
		get {
			// The open layer's warnings are added here on the fly and only move into m_warnings
			// when that layer is reset.
			return CurrentLayerWarnings + m_warnings;
		}
		}
		public int Errors{
		get {
			int CurrentLayerErrors1 = CurrentLayerErrors;
			int errors = m_errors;
			return CurrentLayerErrors1 + errors;
		}
		}
		public System.String Log{
		get {
			string publishInfo = m_log + CurrentLayerLog;
			int warningsAndFailedLayers = LayersFailed;
			warningsAndFailedLayers += Warnings;
			// The summary appears only when something went wrong. For example, 0 failed layers, 2
			// errors and 0 warnings give a blank line and then the plural error line formatted
			// with 2.
			if (0 < warningsAndFailedLayers + Errors)
			{
				publishInfo += "\n\n";
				if (0 < LayersFailed)
				{
					if (1 == LayersFailed)
					{
						publishInfo += LocalizedStrings.GetString("ResultLog.UnableToPublish1Layer");
					}
					else
					{
						publishInfo += string.Format(LocalizedStrings.GetString("ResultLog.UnableToPublishLayers"), LayersFailed);
					}
					publishInfo += "\n";
				}
				if (0 < Errors)
				{
					if (1 == Errors)
					{
						publishInfo += LocalizedStrings.GetString("ResultLog.1Error");
					}
					else
					{
						publishInfo += string.Format(LocalizedStrings.GetString("ResultLog.Errors"), Errors);
					}
					publishInfo += "\n";
				}
				if (0 < Warnings)
				{
					if (1 == Warnings)
					{
						publishInfo += LocalizedStrings.GetString("ResultLog.1Warning");
					}
					else
					{
						publishInfo += string.Format(LocalizedStrings.GetString("ResultLog.Warnings"), Warnings);
					}
				}
			}
			return publishInfo;
		}
		}
		private bool HaveCurrentLayerInfo{
		[return: MarshalAs(UnmanagedType.U1)]
		get {
			// A null name means no layer is open, which is why ResetCurrentLayer(null, false)
			// closes a layer without opening another.
			return (m_currentLayer != null);
		}
		}
		private System.String CurrentLayerLog{
		get {
			string layer = "";
			if (HaveCurrentLayerInfo)
			{
				layer += "\n\n";
				// Failure takes precedence over the feature or drawing label. Errors are listed
				// before warnings.
				if (CurrentLayerFailed)
				{
					layer += string.Format(LocalizedStrings.GetString("ResultLog.FailedToPublishLayer"), m_currentLayer);
				}
				else if (m_featureLayer)
				{
					layer += string.Format(LocalizedStrings.GetString("ResultLog.PreparedForFeature"), m_currentLayer);
				}
				else
				{
					layer += string.Format(LocalizedStrings.GetString("ResultLog.PreparedForDrawing"), m_currentLayer);
				}
				foreach (string error in m_currentErrors)
				{
					layer += ("\n - " + error);
				}
				foreach (string warning in m_currentWarnings)
				{
					layer += ("\n" + string.Format(LocalizedStrings.GetString("ResultLog.Warning"), warning));
				}
			}
			return layer;
		}
		}
		private int CurrentLayerWarnings{
		get {
			if (HaveCurrentLayerInfo)
			{
				return m_currentWarnings.Count;
			}
			else
			{
				return 0;
			}
		}
		}
		private int CurrentLayerErrors{
		get {
			if (HaveCurrentLayerInfo)
			{
				return m_currentErrors.Count;
			}
			else
			{
				return 0;
			}
		}
		}
		private bool CurrentLayerFailed{
		[return: MarshalAs(UnmanagedType.U1)]
		get {
			if (HaveCurrentLayerInfo)
			{
				// m_cancelled is never cleared, so any layer opened after a cancel also reports as
				// failed.
				if (0 < m_currentErrors.Count || m_cancelled)
				{
					return true;
				}
			}
			return false;
		}
		}
		private void ResetCurrentLayer(System.String layerName, [MarshalAs(UnmanagedType.U1)] bool featureLayer)
		{
			if (HaveCurrentLayerInfo)
			{
				m_log += CurrentLayerLog;
				if (CurrentLayerFailed)
				{
					m_layersFailed++;
				}
				else
				{
					m_layersPublished++;
				}
				// The counts are added to the totals before the lists are cleared, because
				// clearing first would lose them.
				m_warnings = CurrentLayerWarnings + m_warnings;
				m_errors = CurrentLayerErrors + m_errors;
				m_currentWarnings.Clear();
				m_currentErrors.Clear();
			}
			// A null name leaves no layer open, and the current-layer properties then report
			// nothing.
			m_currentLayer = layerName;
			m_featureLayer = featureLayer;
			return;
		}
		protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
		{
		}
		///@cond UNDOCUMENTED
		private int m_layersPublished;
		private int m_layersFailed;
		private int m_warnings;
		private int m_errors;
		private bool m_cancelled;
		private string m_log;
		private string m_currentLayer;
		private bool m_featureLayer;
		private ArrayList m_currentWarnings;
		private ArrayList m_currentErrors;
		///@endcond
		#region IDisposable Members
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		#endregion
	}
}
