/*
 * Checks two parts of the workflow activities: how feature rows are read into a DataTable, and
 * that a localized message can be looked up through the assembly that the Activities extern alias
 * names.
 */
extern alias Activities;

using System;
using System.Data;
using Autodesk.Gis.Map.Workflow.Activities;
using OSGeo.MapGuide;
using Xunit;

namespace CsTests
{
    public class Part031_WorkflowActivitiesTests
    {
        [Fact]
        public void ShowAttributes_ReadsTheFeaturesIntoATableWithNullsKept()
        {
            var cls = new MgClassDefinition("Default:Parcels");
            cls.GetProperties().Add(new MgDataPropertyDefinition("Id") { DataType = MgPropertyType.Int32 });
            // Owner gets no DataType, so it keeps whatever type the definition starts with.
            cls.GetProperties().Add(new MgDataPropertyDefinition("Owner"));
            var first = new MgPropertyCollection();
            first.Add(new MgInt32Property("Id", 7));
            first.Add(new MgStringProperty("Owner", "Smith"));
            // The second feature carries no Owner value, so its row must hold DBNull.Value rather
            // than an empty string or a thrown error.
            var second = new MgPropertyCollection();
            second.Add(new MgInt32Property("Id", 8));
            var reader = new MgFeatureReader(cls, new[] { first, second });

            DataTable table = Utility.GetFeatures(cls, reader);

            Assert.Equal(2, table.Rows.Count);
            Assert.Equal(7, table.Rows[0]["Id"]);
            Assert.Equal("Smith", table.Rows[0]["Owner"]);
            Assert.Equal(DBNull.Value, table.Rows[1]["Owner"]);
        }

        [Fact]
        public void ShowAttributes_FeatureClassNotSetMessageIsThere()
        {
            // The lookup is qualified through the Activities alias, so the string comes from that
            // assembly's resources.
            Assert.Equal("The feature class is not set.", Activities::Autodesk.Gis.Map.Workflow.Resource.LocalizedStrings.GetString("FeatureClassPropertyNotSet"));
        }
    }
}
