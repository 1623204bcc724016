// Stand-in for the civil host objects the ribbon's contextual-tab rules (part 011) look at
// (Autodesk.Civil.DatabaseServices): corridors, assemblies and subassemblies, intersections, views and
// their projections, labels, view frames, mass haul, point clouds. They hold the links between objects
// that the parts set (which view, group, network, assembly or intersection an object belongs to).
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Civil.DatabaseServices
{
    public enum AlignmentUpdateModeType { Static = 0, Dynamic = 1 }
    public enum SubassemblyGeometryGenerateMode { UseDefault = 0, PolylineBased = 1, UseCustomDefinition = 2 }

    public partial class Entity
    {
        /// <summary>Whether the object comes from a data reference (or, for a sub-object, from one).</summary>
        public bool IsReferenceObject { get; set; }
        public bool IsReferenceSubObject { get; set; }
    }

    public partial class OffsetAlignmentInfo
    {
        public AlignmentUpdateModeType UpdateMode { get; set; } = AlignmentUpdateModeType.Static;
        public ObjectId ParentAlignmentId { get; set; }
    }

    public partial class Alignment
    {
        public OffsetAlignmentInfo OffsetAlignmentInfo { get; set; } = new OffsetAlignmentInfo();
    }

    public partial class Profile
    {
        public ProfileUpdateType UpdateMode { get; set; } = ProfileUpdateType.Static;
    }

    public partial class Corridor : Entity { }
    public partial class Assembly : Entity { }

    public partial class SubassemblyGeometryGenerator
    {
        public SubassemblyGeometryGenerateMode GeometryGenerateMode { get; set; }
    }

    public partial class Subassembly : Entity
    {
        public ObjectId AssemblyId { get; set; }
        public SubassemblyGeometryGenerator GeometryGenerator { get; set; } = new SubassemblyGeometryGenerator();
    }

    public partial class IntersectionRegion
    {
        public ObjectId CurbReturnAlignmentId { get; set; }
        public ObjectId CurbReturnProfileId { get; set; }
    }

    public partial class IntersectionRoad
    {
        public ObjectId OffsetLeftAlignmentId { get; set; }
        public ObjectId OffsetRightAlignmentId { get; set; }
        public ObjectId OffsetLeftProfileId { get; set; }
        public ObjectId OffsetRightProfileId { get; set; }
    }

    public partial class Intersection : Entity
    {
        public ObjectId CorridorId { get; set; }
        public List<IntersectionRegion> IntersectionRegions { get; } = new List<IntersectionRegion>();
        public List<IntersectionRoad> IntersectionRoads { get; } = new List<IntersectionRoad>();
    }

    public partial class Interference : Entity
    {
        public ObjectId Network1Id { get; set; }
        public ObjectId Network2Id { get; set; }
    }

    public partial class PressurePart : Entity { public ObjectId NetworkId { get; set; } }
    public partial class ProfileViewPart : Entity { public ObjectId ModelPartId { get; set; } }
    public partial class ProfileViewPressurePart : Entity { public ObjectId ModelPartId { get; set; } }
    public partial class MassHaulView : Entity { public ObjectId MassHaulLineId { get; set; } }
    public partial class MassHaulLine : Entity { }
    public partial class SectionView : Entity { public ObjectId ParentEntityId { get; set; } }
    public partial class ViewFrameGroup : Entity { }
    public partial class ViewFrame : Entity { public ObjectId GroupId { get; set; } }
    public partial class MatchLine : Entity { public ObjectId GroupId { get; set; } }
    public partial class Graph : Entity { }
    public partial class LabelBase : Entity { public ObjectId FeatureId { get; set; } }
    public partial class Label : LabelBase { }
    public partial class LabelGroup : LabelBase { }
    public partial class PointCloud : Entity { }
    public partial class CogoPoint { public bool IsSurveyPoint { get; set; } }

    /// <summary>Projections of objects into profile and section views: the (object, marker) pairs the host drew as projections.</summary>
    public static partial class ProjectionUtil
    {
        public static HashSet<ObjectId> ProfileProjections { get; } = new HashSet<ObjectId>();
        public static HashSet<ObjectId> SectionProjections { get; } = new HashSet<ObjectId>();
        /// <summary>
        /// This stub ignores the graphics system marker and answers by the object id alone, so
        /// every sub-object of a listed id counts as a projection; the host's method also looks at
        /// the marker to tell which drawn part was picked.
        /// </summary>
        public static bool IsProfileProjectionObject(ObjectId id, IntPtr graphicsSystemMarker) => ProfileProjections.Contains(id);
        public static bool IsSectionProjectionObject(ObjectId id, IntPtr graphicsSystemMarker) => SectionProjections.Contains(id);
    }

    public static partial class PointCloudUtility
    {
        /// <summary>Whether the object is a point cloud the civil host made.</summary>
        public static bool IsCivilPointCloud(ObjectId id) => id.IsValid && id.GetObject(OpenMode.ForRead) is PointCloud;
    }
}

namespace Autodesk.Civil.ApplicationServices
{
    public partial class CivilDocument
    {
        public ObjectIdCollection GetIntersectionIds() => IdsOf<Autodesk.Civil.DatabaseServices.Intersection>();
        /// <summary>The host's modes: Drive, the corridor section editor, and whether its reference object is selected.</summary>
        public bool IsDriveActive { get; set; }
        public bool IsCorridorSectionViewActive { get; set; }
        public bool IsSectionEditorCorridorReferenceObject { get; set; }
        internal bool PressurePlanLayoutActive { get; set; }
        internal bool PressureProfileLayoutActive { get; set; }
    }

    public static partial class CivilDocumentPressurePipesExtension
    {
        public static bool IsPressurePlanLayoutActive(CivilDocument document) => document.PressurePlanLayoutActive;
        public static bool IsPressureProfileLayoutActive(CivilDocument document) => document.PressureProfileLayoutActive;
        public static void SetPressurePlanLayoutActive(CivilDocument document, bool active) => document.PressurePlanLayoutActive = active;
        public static void SetPressureProfileLayoutActive(CivilDocument document, bool active) => document.PressureProfileLayoutActive = active;
    }
}
