/*
 * Callback contract for an uploader, notified before a feature source, a layer or a map resource
 * is added. LayerToBeAdded returns a string.
 */
namespace Autodesk.Gis.Map.MapPublish { public abstract class IMgpUploaderListener
{
	public IMgpUploaderListener()
	{
	}
	public abstract void FeatureSourceToBeAdded(System.String fSUrl, System.String fSDefinitionXml);
	public abstract System.String LayerToBeAdded(System.String layerUrl, System.String layerDefinitionXml);
	public abstract void MapToBeAdded(System.String mapResourceId);
	} }
