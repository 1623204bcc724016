using System;

namespace Autodesk.Gis.Map.DataGrid.UI
{
    internal delegate void RowEventHandler(object sender, int index);

    internal delegate void DataViewEventHandler();

    /// <summary>What a data view's entity rows offer beyond the plain rows.</summary>
    internal interface IDataViewEntity
    {
    }

    /// <summary>What a data view's survey point rows offer beyond the plain rows.</summary>
    internal interface IDataViewSurvey
    {
    }

    /// <summary>
    /// The full name of the data a grid view shows: a feature source and, by kind, the table or
    /// layer or survey points in it.
    /// </summary>
    internal abstract class QualifiedDataName
    {
        internal enum Type
        {
            FDOTable,
            FDOLayer,
            SurveyPoints
        }

        private readonly string m_featureSource;

        protected QualifiedDataName(string featureSource)
        {
            m_featureSource = featureSource;
        }

        public abstract Type DataNameType { get; }

        public string FeatureSource { get { return m_featureSource; } }
    }

    /// <summary>A table (feature class) of a feature source.</summary>
    internal class DataTableDataName : QualifiedDataName
    {
        public DataTableDataName(string featureSource, string schemaName, string classTableName)
            : base(featureSource)
        {
            SchemaName = schemaName;
            ClassTableName = classTableName;
        }

        public override Type DataNameType { get { return Type.FDOTable; } }

        public string SchemaName { get; private set; }

        public string ClassTableName { get; private set; }
    }

    /// <summary>A drawing layer over a table of a feature source.</summary>
    internal class LayerDataName : DataTableDataName
    {
        public LayerDataName(string featureSource, string schemaName, string classTableName, string layerName)
            : base(featureSource, schemaName, classTableName)
        {
            LayerName = layerName;
        }

        public override Type DataNameType { get { return Type.FDOLayer; } }

        public string LayerName { get; private set; }
    }

    /// <summary>The points of a survey (or of one of its point groups) in a survey data store.</summary>
    internal class SurveyPointsDataName : QualifiedDataName
    {
        public SurveyPointsDataName(string featureSource, string projectName, string surveyName,
                                    string pointGroupName, bool showUnclassified)
            : base(featureSource)
        {
            ProjectName = projectName;
            SurveyName = surveyName;
            PointGroupName = pointGroupName;
            ShowUnclassified = showUnclassified;
        }

        public override Type DataNameType { get { return Type.SurveyPoints; } }

        public string ProjectName { get; private set; }

        public string SurveyName { get; private set; }

        public string PointGroupName { get; private set; }

        public bool ShowUnclassified { get; private set; }
    }

    /// <summary>The definition of one property of a view's rows, and whether it is an identity.</summary>
    internal class PropertyDefItem
    {
        private readonly unsafe FdoPropertyDefinition* m_pDefinition;
        private readonly bool m_bIsIdentity;

        public unsafe PropertyDefItem(FdoPropertyDefinition* pDefinition, bool bIsIdentity)
        {
            m_pDefinition = pDefinition;
            m_bIsIdentity = bIsIdentity;
        }

        public unsafe FdoPropertyDefinition* GetPropertyDefinition() { return m_pDefinition; }

        public bool GetIsIdentity() { return m_bIsIdentity; }
    }

    /// <summary>The selection sets that a document's grid views share.</summary>
    internal class SelectionSetManager
    {
        private readonly Autodesk.AutoCAD.ApplicationServices.Document m_doc;

        public SelectionSetManager(Autodesk.AutoCAD.ApplicationServices.Document doc)
        {
            m_doc = doc;
        }

        public Autodesk.AutoCAD.ApplicationServices.Document Document { get { return m_doc; } }
    }
}
