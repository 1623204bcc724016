using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Autodesk.Gis.Publish;
using Autodesk.MapGuide.Studio.Site;

namespace Autodesk.Gis.Map.MapPublish
{
	/// <summary>
	/// The publish itself: turns the drawings of a publish configuration into the site's resources
	/// (drawing or feature sources, layer definitions, a map definition and a web layout for each
	/// map), asks its listeners for what only the host knows, and sends the resources to the site.
	/// </summary>
	public partial class MapPublisher
	{
		private static readonly MapPublisher instance = new MapPublisher();
		private volatile bool cancelRequested;
		/// <summary>The resources of the running publish that a listener cancelled; a layer goes with its source.</summary>
		private readonly HashSet<string> dropped = new HashSet<string>();

		public static MapPublisher Instance
		{
			get { return instance; }
		}

		/// <summary>
		/// The per-layer log of the last publish.
		/// </summary>
		public AcMapMgpLog Log { get; private set; }

		public event EventHandler<PublishProgressEventArgs> PublishProgressed;
		public event EventHandler PackageSending;
		public event EventHandler<MapNameQueryingEventArgs> MapNameQuerying;
		public event EventHandler<PublishCompleteEventArgs> PublishComplete;
		public event EventHandler<PasswordQueryingEventArgs> PasswordQuerying;
		public event EventHandler<InitialViewQueryingEventArgs> InitialViewQuerying;
		public event EventHandler<ResourceAddingEventArgs> ResourceAdding;

		/// <summary>
		/// Asks a running publish to stop before its next layer; may be called from any thread.
		/// </summary>
		public void CancelAsyncPublish()
		{
			cancelRequested = true;
		}

		/// <summary>
		/// Publishes on the caller's thread; the caller's windows stay live through the progress
		/// listeners, so a cancel can come in while it runs. The end, also a failed or cancelled
		/// one, is reported through PublishComplete with the log.
		/// </summary>
		public void AsyncPublish(PublishConfiguration configuration)
		{
			cancelRequested = false;
			dropped.Clear();
			PublishLog log = new PublishLog();
			AcMapMgpLog mgpLog = new AcMapMgpLog();
			Log = mgpLog;
			List<KeyValuePair<string, string>> resources = new List<KeyValuePair<string, string>>();
			List<KeyValuePair<string, string>> data = new List<KeyValuePair<string, string>>();
			try
			{
				string folder = string.IsNullOrEmpty(configuration.DestinationFolder) ? "Library://" : configuration.DestinationFolder.TrimEnd('/') + "/";
				if (folder == "Library:/") folder = "Library://";
				foreach (DWGConfiguration dwg in configuration.DWGConfigurationCollection)
				{
					MapNameQueryingEventArgs nameArgs = new MapNameQueryingEventArgs(dwg.MapNames);
					MapNameQuerying?.Invoke(this, nameArgs);
					string mapName = nameArgs.Handled ? nameArgs.MapName : dwg.MapNames.FirstOrDefault() ?? Path.GetFileNameWithoutExtension(dwg.FileName);
					mgpLog.StartMap(mapName);

					InitialViewQueryingEventArgs viewArgs = new InitialViewQueryingEventArgs();
					InitialViewQuerying?.Invoke(this, viewArgs);
					InitialViewData view = new InitialViewData { CenterX = viewArgs.CenterX, CenterY = viewArgs.CenterY, CurrentScale = viewArgs.Scale };

					string drawingSource = folder + Path.GetFileNameWithoutExtension(dwg.FileName) + ".DrawingSource";
					HashSet<string> sources = new HashSet<string>();
					XElement map = new XElement("MapDefinition", new XElement("Name", mapName));
					for (int i = 0; i < dwg.Layers.Count; i++)
					{
						if (cancelRequested)
							throw new OperationCanceledException();
						LayerConfiguration layer = dwg.Layers[i];
						bool featureLayer = layer.FeatureSourceContent != null;
						mgpLog.StartLayer(layer.Name, featureLayer);
						string source = featureLayer ? folder + layer.FeatureSourceName + ".FeatureSource" : drawingSource;
						// Each source is added once, with the first layer that uses it.
						bool firstUse = sources.Add(source);
						if (firstUse && featureLayer)
						{
							if (Add(configuration, resources, source, layer.FeatureSourceContent, log, mgpLog))
							{
								PasswordQueryingEventArgs passwordArgs = new PasswordQueryingEventArgs(source);
								PasswordQuerying?.Invoke(this, passwordArgs);
								if (passwordArgs.Handled)
									data.Add(new KeyValuePair<string, string>(source + "#MG_USER_CREDENTIALS", passwordArgs.Password));
							}
						}
						else if (firstUse && Add(configuration, resources, drawingSource, new XElement("DrawingSource", new XElement("SourceName", Path.GetFileName(dwg.FileName))).ToString(), log, mgpLog))
						{
							// The drawing itself goes with its source, as the data named by SourceName.
							data.Add(new KeyValuePair<string, string>(drawingSource + "#" + Path.GetFileName(dwg.FileName), Convert.ToBase64String(File.ReadAllBytes(dwg.FileName))));
						}
						string layerId = folder + layer.Name + ".LayerDefinition";
						string layerXml = new XElement("LayerDefinition", featureLayer
							? new XElement("VectorLayerDefinition", new XElement("ResourceId", source), new XElement("FeatureName", layer.FeatureClassName),
								new XElement("FeatureNameType", "FeatureClass"), new XElement("Geometry", layer.GeometryPropertyName))
							: new XElement("DrawingLayerDefinition", new XElement("ResourceId", source))).ToString();
						if (dropped.Contains(source))
							mgpLog.AddError(string.Format(LocalizedStrings.GetString("ResultLog.SourceNotPublished"), source));
						else if (Add(configuration, resources, layerId, layerXml, log, mgpLog))
							map.Add(new XElement("MapLayer", new XElement("Name", layer.Name), new XElement("ResourceId", layerId)));
						PublishProgressed?.Invoke(this, new PublishProgressEventArgs((i + 1) * 100 / dwg.Layers.Count));
					}
					string mapId = folder + mapName + ".MapDefinition";
					Add(configuration, resources, mapId, map.ToString(), log, mgpLog);
					string webLayoutId = folder + mapName + ".WebLayout";
					XElement webLayout = new XElement("WebLayout", new XElement("Map", new XElement("ResourceId", mapId),
						new XElement("InitialView", new XElement("CenterX", view.CenterX.ToString(CultureInfo.InvariantCulture)),
							new XElement("CenterY", view.CenterY.ToString(CultureInfo.InvariantCulture)), new XElement("Scale", view.CurrentScale.ToString(CultureInfo.InvariantCulture)))));
					if (Add(configuration, resources, webLayoutId, webLayout.ToString(), log, mgpLog) || configuration.Connection.NewResourceInfo(webLayoutId).Exists)
						log.WebLayoutList.Add(webLayoutId);
				}
				if (cancelRequested)
					throw new OperationCanceledException();
				mgpLog.SendingData();
				PackageSending?.Invoke(this, EventArgs.Empty);
				configuration.Connection.SetResources(resources, data);
			}
			catch (OperationCanceledException)
			{
				mgpLog.PublishCancelled(LocalizedStrings.GetString("ErrorMessage.CancelledByUser"));
				log.WebLayoutList.Clear();
			}
			catch (Exception e)
			{
				mgpLog.PublishCancelled(e);
				log.WebLayoutList.Clear();
			}
			log.AppendLog(mgpLog.Log);
			PublishComplete?.Invoke(this, new PublishCompleteEventArgs(log));
		}

		/// <summary>
		/// Adds a resource to the package unless a listener cancels it, or it exists on the site and
		/// is not to be overwritten (a warning of the current layer).
		/// </summary>
		private bool Add(PublishConfiguration configuration, List<KeyValuePair<string, string>> resources, string resourceId, string content, PublishLog log, AcMapMgpLog mgpLog)
		{
			int dot = resourceId.LastIndexOf('.');
			ResourceAddingEventArgs args = new ResourceAddingEventArgs(resourceId.Substring(0, dot), resourceId.Substring(dot + 1), content, log);
			ResourceAdding?.Invoke(this, args);
			if (args.IsAddingCancelled)
			{
				dropped.Add(resourceId);
				if (!string.IsNullOrEmpty(args.CancelReason))
					mgpLog.AddWarning(args.CancelReason);
				return false;
			}
			if (!configuration.OverwriteExisting && configuration.Connection.NewResourceInfo(resourceId).Exists)
			{
				mgpLog.AddWarning(string.Format(LocalizedStrings.GetString("ResultLog.ResourceExists"), resourceId));
				return false;
			}
			resources.Add(new KeyValuePair<string, string>(resourceId, content));
			return true;
		}
	}
}
