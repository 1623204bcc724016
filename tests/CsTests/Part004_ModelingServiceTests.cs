/*
 * Checks the modeling-service wrappers without a live model. RecordingConnection overrides the two
 * CreateRelationship overloads that take cardinality limits and keeps those limits as one string.
 * That lets the test call the shorter overloads and see which override they reach and with which
 * limits. A second test checks that the class factory hands out the same service object on each
 * call.
 */
using System;
using Autodesk.Gis.Map.Platform.ModelingService;
using Autodesk.ModelingService;
using OSGeo.FDO.Schema;
using Xunit;

namespace CsTests
{
    public class Part004_ModelingServiceTests
    {
        // A connection over a made-up native pointer that records what the long overload receives.
        private class RecordingConnection : Connection
        {
            public string Limits;
            public RecordingConnection() : base(new IntPtr(1), false) { }

            public override IRelationship CreateRelationship(string relationshipName, IMsClass startClass, string startClassColumnName,
                IMsClass endClass, string endClassColumnName, DeleteRule fdoDeleteRule, CloneMode cloneMode,
                CloneBackwardsMode cloneBackwardsMode, ExtractMode extractMode, ExtractBackwardsMode extractBackwardsMode,
                string startLowerLimit, string startUpperLimit, string endLowerLimit, string endUpperLimit)
            {
                // Joining the four limits lets one assertion check all of them; the 010m the test
                // expects is this join.
                Limits = startLowerLimit + startUpperLimit + endLowerLimit + endUpperLimit;
                return null;
            }

            public override IRelationship CreateRelationship(string relationshipName, IMsClass startClass, string startClassColumnName,
                IMsClass endClass, string endClassColumnName, DeleteRule fdoDeleteRule, CloneMode cloneMode,
                CloneBackwardsMode cloneBackwardsMode, string startLowerLimit, string startUpperLimit, string endLowerLimit, string endUpperLimit)
            {
                // The clone: prefix shows that this override, not the one taking extract modes,
                // ran.
                Limits = "clone:" + startLowerLimit + startUpperLimit + endLowerLimit + endUpperLimit;
                return null;
            }
        }

        [Fact]
        public void CreateRelationship_FillsDefaultCardinality()
        {
            RecordingConnection conn = new RecordingConnection();
            conn.CreateRelationship("r", null, "a", null, "b", DeleteRule.DeleteRule_Break, default(CloneMode), default(CloneBackwardsMode),
                default(ExtractMode), default(ExtractBackwardsMode));
            // The ten-argument call names no limits, yet the test expects it to reach the first
            // override with limits that join to 010m.
            Assert.Equal("010m", conn.Limits);
            conn.CreateRelationship("r", null, "a", null, "b", DeleteRule.DeleteRule_Break, default(CloneMode), default(CloneBackwardsMode));
            Assert.Equal("clone:010m", conn.Limits);
        }

        [Fact]
        public void ClassFactory_KeepsOneModelingService()
        {
            Assert.Same(ClassFactory.GetModelingServiceInstance(), ClassFactory.GetModelingServiceInstance());
        }
    }
}
