// Stand-in for the map host's publish library (Autodesk.Gis.Publish): what a publish is given (the
// configuration of the drawings, their maps and layers, the site connection and destination), the
// log it writes, and the arguments of the publisher's events. Plain holders of what is put in.
using System;
using System.Collections.Generic;
using System.Text;
using Autodesk.MapGuide.Studio.Site;

namespace Autodesk.Gis.Publish
{
    /// <summary>What to publish and where.</summary>
    public partial class PublishConfiguration
    {
        public Connection Connection { get; set; }
        public string DestinationFolder { get; set; }
        public bool OverwriteExisting { get; set; }
        public bool IsMapPreviewed { get; set; }
        public List<DWGConfiguration> DWGConfigurationCollection { get; } = new List<DWGConfiguration>();
    }

    /// <summary>One drawing to publish: its file, its map names and the layers chosen.</summary>
    public partial class DWGConfiguration
    {
        public string FileName { get; set; }
        public List<string> MapNames { get; } = new List<string>();
        public List<LayerConfiguration> Layers { get; } = new List<LayerConfiguration>();
    }

    /// <summary>A layer: drawn from the drawing, or features of a class read through a feature source (its XML).</summary>
    public partial class LayerConfiguration
    {
        public string Name { get; set; }
        public string FeatureSourceName { get; set; }
        public string FeatureSourceContent { get; set; }
        public string FeatureClassName { get; set; }
        public string GeometryPropertyName { get; set; }
    }

    /// <summary>The text log of a publish and the web layouts it made.</summary>
    public partial class PublishLog
    {
        private readonly StringBuilder text = new StringBuilder();
        public List<string> WebLayoutList { get; } = new List<string>();
        public string Text => text.ToString();
        public void AppendLog(string line) { text.Append(line).Append('\n'); }
        public void AppendEmptyLine() { text.Append('\n'); }
    }

    public partial class PublishProgressEventArgs : EventArgs
    {
        public PublishProgressEventArgs(int percentInCurrentFile) { PercentInCurrentFile = percentInCurrentFile; }
        public int PercentInCurrentFile { get; }
    }

    public partial class MapNameQueryingEventArgs : EventArgs
    {
        public MapNameQueryingEventArgs(IList<string> nameList) { NameList = nameList; }
        public IList<string> NameList { get; }
        public string MapName { get; set; }
        public bool Handled { get; set; }
    }

    public partial class PasswordQueryingEventArgs : EventArgs
    {
        public PasswordQueryingEventArgs(string resourceId) { ResourceId = resourceId; }
        public string ResourceId { get; }
        public string Password { get; set; }
        public bool Handled { get; set; }
    }

    public partial class InitialViewQueryingEventArgs : EventArgs
    {
        public double CenterX { get; set; }
        public double CenterY { get; set; }
        public double Scale { get; set; }
        public bool Handled { get; set; }
    }

    public partial class PublishCompleteEventArgs : EventArgs
    {
        public PublishCompleteEventArgs(PublishLog log) { Log = log; }
        public PublishLog Log { get; }
    }

    /// <summary>A resource about to be added to the publish; a listener may cancel adding it.</summary>
    public partial class ResourceAddingEventArgs : EventArgs
    {
        public ResourceAddingEventArgs(string resourceIdWithoutSuffix, string resourceType, string content, PublishLog log)
        {
            ResourceIdWithoutSuffix = resourceIdWithoutSuffix; ResourceType = resourceType; Content = content; Log = log;
        }
        public string ResourceIdWithoutSuffix { get; }
        public string ResourceType { get; }
        public string Content { get; }
        public PublishLog Log { get; }
        public bool IsAddingCancelled { get; private set; }
        public string CancelReason { get; private set; }
        public void CancelAdding(string reason) { IsAddingCancelled = true; CancelReason = reason; }
    }

    /// <summary>The destination a publish tool asks for: the site connection and the folder.</summary>
    public partial class PublishToolSelectDestinationArgs : EventArgs
    {
        public Connection Connection { get; set; }
        public string DestinationFolder { get; set; }
        public bool OverwriteExisting { get; set; }
        public bool Handled { get; set; }
    }
}
