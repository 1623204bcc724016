using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Gis.ObjectModels.LayerDefinition;
using Autodesk.Gis.ObjectModels.FeatureSource;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;
using OSGeo.MapGuide;
using System.IO;
using Autodesk.Gis.Map.Utilities;
using Autodesk.Gis.Map.PointCloud.UI.Properties;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    /// <summary>
    /// This class help add grid layer to map
    /// </summary>
    public class AddGridLayerHelper
    {
        private const string StrMapConnect = "_MAPCONNECT\n";

        /// <summary>
        /// Adds the grid outputs of the rows to the current map: outputs that share a folder
        /// through one raster feature source over that folder, each other output through its own.
        /// </summary>
        public static List<MgLayerBase> AddToMap(IEnumerable<DataGridItem> datumViewList)
        {
            List<string> dirList;
            List<DataGridItem> fileList;
            var layers = new List<MgLayerBase>();
            GetDirAndFileList(datumViewList, out dirList, out fileList);
            if (dirList == null)
            {
                return layers;
            }
            foreach (var dir in dirList)
            {
                layers.AddRange(AddToMap(ConnectToRasterFolder(dir)));
            }
            foreach (var item in fileList)
            {
                layers.AddRange(AddToMap(ConnectToRasterFile(item.OutputFile, item.CS)));
            }
            return layers;
        }

        /// <summary>
        /// Group up item with the same directory in the list
        /// </summary>
        /// <param name="datumViewList"></param>
        /// <param name="dirList"></param>
        /// <param name="fileList"></param>
        private static void GetDirAndFileList(IEnumerable<DataGridItem> datumViewList
            , out List<string> dirList, out List<DataGridItem> fileList)
        {
            // A null input gives null lists rather than empty ones, so callers must check both for
            // null.
            if (datumViewList == null)
            {
                dirList = null;
                fileList = null;
                return;
            }
            var dirAndFiles = new Dictionary<string, List<DataGridItem>>();

            foreach (var d in datumViewList)
            {
                // Items whose output path has no directory part (a root path, or a null or empty
                // path) get a null directory and are skipped, so they appear in neither list.
                var fullPath = d.OutputFile;
                var dir = Path.GetDirectoryName(fullPath);
                if (dir == null)
                {
                    continue;
                }
                if (!dirAndFiles.ContainsKey(dir))
                {
                    var fs = new List<DataGridItem>();
                    fs.Add(d);
                    dirAndFiles.Add(dir, fs);
                }
                else
                {
                    List<DataGridItem> fs;
                    dirAndFiles.TryGetValue(dir, out fs);
                    fs.Add(d);
                }
            }

            // Only directories shared by two or more items are listed here; single-item
            // directories go to fileList instead, so every item with a directory lands in exactly
            // one of the two lists.
            dirList = dirAndFiles.Where(dirAndFile => dirAndFile.Value.Count > 1).Select(dirAndFile => dirAndFile.Key).ToList();
            fileList = dirAndFiles.Where(dirAndFile => dirAndFile.Value.Count == 1).Select(dirAndFile => dirAndFile.Value.ElementAt(0)).ToList();
        }

        /// <summary>
        /// Check if the feature source is configured with more than one featureclass,
        /// if it is configured with one class, call another function to set a resouce and add it to the map;
        /// if it is more than one classes, call another function to create a resource and add it to the map.
        /// </summary>
        /// <param name="featureSourceId">The id of the feature source that will draw grid</param>
        private static List<MgLayerBase> AddToMap(MgResourceIdentifier featureSourceId)
        {
            var featureService = Autodesk.Gis.Map.Platform.Utils.Util.FeatureService;
            var currentMap = AcMapMap.GetCurrentMap();
            var mgLayerList = new List<MgLayerBase> ();

            // get the schema names from the connection.
            System.Collections.Specialized.StringCollection schemaNames = featureService.GetSchemas(featureSourceId);

            foreach (string schemaName in schemaNames)
            {
                // Get the classes in the schema.
                System.Collections.Specialized.StringCollection classNames = featureService.GetClasses(featureSourceId, schemaName);
                string groupName = "";
                // A group is made only when a schema has more than one class; with a single class
                // groupName stays empty and the layer is added ungrouped.
                if (classNames.Count > 1)
                {
                    groupName = Autodesk.Gis.Map.Platform.Utils.Util.PopulateUniqueGroupName(currentMap, featureSourceId.Name);
                }
                // Layers that come back null are dropped, so the result may hold fewer layers than
                // there are classes.
                mgLayerList.AddRange(classNames.Cast<string>().Select(className => 
                    AddToMap(featureSourceId, schemaName, className, groupName)).Where(layer => layer!=null));
            }
            return mgLayerList;
        }

        /// <summary>
        /// This function is called by function "AddToMap(MgResourceIdentifier)".
        /// </summary>
        /// <param name="featureSourceId">The id of the feature source that will draw grid</param>
        /// <param name="schemaName">The schema where the feature class of the Grid Resource in</param>
        /// <param name="className">The name of the resource</param>
        /// <param name="groupName">The name of the group</param>
        private static MgLayerBase AddToMap(MgResourceIdentifier featureSourceId, string schemaName, string className, string groupName)
        {
            var currentMap = AcMapMap.GetCurrentMap();

            var resIdStr = featureSourceId.ToString();
            int lastIndexOf = resIdStr.LastIndexOf('/');
            var resourceIdStr = resIdStr.Substring(0, lastIndexOf + 1);
            var layerName = Util.PopulateUniqueLayerName(currentMap, className);
            var layerDefinitionResourceIdStr = resourceIdStr + layerName + ".LayerDefinition";
            
            // The layer name was already made unique in the map, but the resource id is made
            // unique again because the repository may already hold a definition with that name.
            var resId = Autodesk.Gis.Map.Platform.Utils.Util.GenerateUniqueResId(layerDefinitionResourceIdStr);
            var layerDefinitionResourceId = new MgResourceIdentifier(resId);

            var layerDefinitionXml = CreateGridLayerDefinitionXml(featureSourceId, schemaName + ":" + className);
            var layerDefinitionBytes = Util.StringToBytes(layerDefinitionXml);
            var byteSource = new MgByteSource(layerDefinitionBytes, layerDefinitionBytes.Length);
           
            Autodesk.Gis.Map.Platform.Utils.Util.ResourceService.SetResource(layerDefinitionResourceId, byteSource.GetReader(), null);
            var mapLayer = AcMapLayer.Create(layerDefinitionResourceId, Autodesk.Gis.Map.Platform.Utils.Util.ResourceService);
             
            // Both the platform name and the managed Name property are set; the code keeps the two
            // in step.
            mapLayer.SetName(layerName);
            mapLayer.Name = layerName;
            // Inserting at index 0 puts the new layer first in the map's layer collection.
            currentMap.GetLayers().Insert(0, mapLayer);

            if (!String.IsNullOrEmpty(groupName))
            {
                var layerGroups = currentMap.GetLayerGroups();
                bool isGroupExist = false;
                MgLayerGroup newLayerGroup = null;
                // An existing group with the same name is reused, so layers from several classes
                // end up in one group rather than in duplicates.
                for (int i = 0; i < layerGroups.GetCount(); i++)
                {
                    newLayerGroup = layerGroups.GetItem(i);
                    if (groupName == newLayerGroup.GetName())
                    {
                        isGroupExist = true;
                        break;
                    }
                }
                if (!isGroupExist)
                {
                    newLayerGroup = new AcMapLayerGroup(groupName);
                    currentMap.GetLayerGroups().Add(newLayerGroup);
                }
                mapLayer.SetGroup(newLayerGroup);    
            }
            return mapLayer;    
        }        

        /// <summary>
        /// This function is to create a xml layer definition.
        /// </summary>
        /// <param name="featureSourceId">The feature source that provide the feature service</param>
        /// <param name="featureName">The name of the feature, which should be in the format of "{schema name}:{class name}"</param>
        private static string CreateGridLayerDefinitionXml(MgResourceIdentifier featureSourceId, string featureName)
        {
            LayerDefinition layerDefinition = new LayerDefinition();

            GridLayerDefinition gridLayerDefinition = new GridLayerDefinition();
            layerDefinition.BaseLayerDefinition = gridLayerDefinition;
            gridLayerDefinition.ResourceId = featureSourceId.ToString();
            gridLayerDefinition.FeatureName = featureName;
            GridScaleRangeCollection gridScaleRanges = new GridScaleRangeCollection();
            gridLayerDefinition.GridScaleRanges = gridScaleRanges;
            GridScaleRange currentGridScaleRangeType = new GridScaleRange();
            currentGridScaleRangeType.ColorStyle = new GridColorStylization();
            currentGridScaleRangeType.SurfaceStyle = new GridSurfaceStylization();
            gridScaleRanges.Add(currentGridScaleRangeType);
            
            // These fixed values give a single scale range driven by band 1, with hillshade from
            // azimuth 45 and altitude 45.
            gridScaleRanges[0].SurfaceStyle.DefaultColor = "0000FF00";
            gridScaleRanges[0].SurfaceStyle.Band = "1";
            gridScaleRanges[0].ColorStyle.ColorRules = new GridColorRuleCollection();
            gridScaleRanges[0].ColorStyle.HillShade = new HillShade();
            gridScaleRanges[0].ColorStyle.HillShade.Band = "1";
            gridScaleRanges[0].ColorStyle.HillShade.Azimuth = 45;
            gridScaleRanges[0].ColorStyle.HillShade.Altitude = 45;
            // The filter bounds are the largest finite double values, so every finite height
            // matches this rule; cells it does not match fall through to the {DEFAULT} rule below.
            var gridColorRule = new GridColorRule
            {
                LegendLabel = "-1.79e+308 to 1.79e+308",
                Filter = "(Height(1) > -1.7976931348623158e+308) AND (Height(1) < 1.7976931348623158e+308)",
                Color = new GridColor() {ExplicitColor = "FF00FF00"}
            };
            gridScaleRanges[0].ColorStyle.ColorRules.Add(gridColorRule);
            var gridColorRule2 = new GridColorRule
            {
                LegendLabel = "{DEFAULT}",
                Color = new GridColor() {ExplicitColor = "FF006423"}
            };
            gridScaleRanges[0].ColorStyle.ColorRules.Add(gridColorRule2);
            gridScaleRanges[0].RebuildFactor = 1;

            return layerDefinition.Serialize(false);
        }

        /// <summary>
        /// Create a new feature source over raster folder and set the resource on the server.
        /// </summary>
        /// <param name="dir">The raster folder.</param>
        /// <returns>The new id of the resource.</returns>
        private static MgResourceIdentifier ConnectToRasterFolder(string dir)
        {
            var resourceService = Autodesk.Gis.Map.Platform.Utils.Util.ResourceService;

            var di = new System.IO.DirectoryInfo(dir);
            var featureSourceDefinition = CreateRasterFeatureSourceDefinition(di.FullName, di.Name);

            // The folder name is used as the candidate resource name without checks, so the caller
            // is responsible for its validity.
            var newFeatureSourceId = new MgResourceIdentifier(PopulateUniqueFeatureSourceName(di.Name));

            var featureSourceBytes = Autodesk.Gis.Map.Platform.Utils.Util.StringToBytes(featureSourceDefinition);
            MgByteSource byteSource = new MgByteSource(featureSourceBytes, featureSourceBytes.Length);
            resourceService.SetResource(newFeatureSourceId, byteSource.GetReader(), null);

            return newFeatureSourceId;
        }

        /// <summary>
        /// Create a new feature source over the given raster file and set the resource on the server.
        /// </summary>
        /// <param name="pathName">The file path name. The file is in raster formats supported by MapServer.</param>
        /// <returns> The id of the newly created feature source.</returns>
        private static MgResourceIdentifier ConnectToRasterFile(string pathName, ushort uEPSG)
        {
            var fi = new FileInfo(pathName);
            // The file must exist before any resource is written; otherwise nothing is created on
            // the server.
            if(!fi.Exists)
                throw new FileNotFoundException(string.Format ("The specified file {0} doesn't exist.",fi.FullName));
            
            var resourceService = Autodesk.Gis.Map.Platform.Utils.Util.ResourceService;

            var featureSourceDefinition = CreateRasterFeatureSourceDefinition(fi.FullName, "config.xml");

            var newFeatureSourceId =
                new MgResourceIdentifier(PopulateUniqueFeatureSourceName(Path.GetFileNameWithoutExtension(pathName)));

            var featureSourceBytes = Autodesk.Gis.Map.Platform.Utils.Util.StringToBytes(featureSourceDefinition);
            var fsByteSource = new MgByteSource(featureSourceBytes, featureSourceBytes.Length);

            resourceService.SetResource(newFeatureSourceId, fsByteSource.GetReader(), null);

            // The config feature class name is the resource name with bad characters replaced by
            // "_".
            var rasterConfigName = Utility.ReplaceBadChars(newFeatureSourceId.Name, "_");
            var rasterConfig = CreateRasterConfig(fi.FullName, rasterConfigName, uEPSG);
            var rasterConfigByteSource = new MgByteSource(rasterConfig, rasterConfig.Length);

            // The config is stored as "config.xml" resource data on the new feature source. The
            // definition made above refers to a configuration document of this same name.
            resourceService.SetResourceData(newFeatureSourceId, "config.xml", "Stream", rasterConfigByteSource.GetReader());

            return newFeatureSourceId;
        }

        /// <summary>
        /// Find unique name for the new feature source according to the candidate name.
        /// It is the caller's responsibility to ensure that the supplied candidate name is vaild.
        /// </summary>
        /// <param name="candidateName">The candidate name.</param>
        /// <returns> A unique resource id for the new feature source.</returns>
        private static string PopulateUniqueFeatureSourceName(string candidateName)
        {
            var preStr = "Library://" + candidateName;
            var resId = preStr + ".FeatureSource";
            var suffix = 0;

            // The first free id wins. If "x.FeatureSource" is taken, "x1.FeatureSource" is tried,
            // then "x2", and so on. The loop asks the server once per candidate.
            while (Autodesk.Gis.Map.Platform.Utils.Util.ResourceService.ResourceExists(new MgResourceIdentifier(resId)))
            {
                resId = preStr + (++suffix) + ".FeatureSource";
            }

            return resId;
        }

        /// <summary>
        /// Create feature source definition text.
        /// </summary>
        /// <param name="pathName">The file path name.</param>
        /// <param name="configName">The name to be used later in the config.</param>
        /// <returns></returns>
        private static string CreateRasterFeatureSourceDefinition(string pathName, string configName)
        {
            var featureSource = new FeatureSource { Provider = "Autodesk.Raster" };

            var nvp = new NameValuePair {Name = "DefaultRasterFileLocation", Value = pathName};
            featureSource.Parameters = new NameValuePairCollection { nvp };

            // This name must match the resource data the config is later stored under.
            featureSource.ConfigurationDocument = "config://" + configName;

            featureSource.LongTransaction = "";

            return featureSource.Serialize(false);
        }

        private static byte[] CreateRasterConfig(string fileName, string featureClassName, ushort uEPSG)
        {
            var csWkt = GetCoordinateSystemWKT(uEPSG);
            // When neither the EPSG code nor the current map gives a coordinate system, the fixed
            // code "CA-I" is converted and used.
            if (String.IsNullOrEmpty(csWkt))
            {
                var csf = new MgCoordinateSystemFactory();
                csWkt = "CA-I";
                csWkt = csf.ConvertCoordinateSystemCodeToWkt(csWkt);
            }
            var spatialContext = new SpatialContextInfo(csWkt);

            var fileItem = new RasterFileItem(fileName) {FeatureClassName = featureClassName, SpatialContextAssociation = spatialContext.Name};

            var config = new RasterConfigDocument();
            config.SpatailContexts.Add(spatialContext);
            config.AddOverrideInfo(fileItem);

            return config.ToXML();
        }

        private static string GetCoordinateSystemWKT(ushort uEPSG)
        {
            var pcs = new MgCoordinateSystemFactory();
            var csCode = pcs.ConvertEpsgCodeToWkt(uEPSG);

            // An EPSG code that cannot be converted (for example 0) falls back to the current
            // map's SRS, which may itself be empty.
            if (String.IsNullOrEmpty(csCode))
            {
                csCode = AcMapMap.GetCurrentMap().GetMapSRS();
            }

            return csCode;
        }
    }
}
