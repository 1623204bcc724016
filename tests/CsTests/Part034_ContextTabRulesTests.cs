// The ribbon's contextual-tab rules as the ribbon calls them: through 034's forwarder, which loads
// 011's AeccWindows by name and calls its ContextRuleHelpers.
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Windows.Data;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.ContextTabRules;
using Autodesk.Civil.DatabaseServices;
using Xunit;
using CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

public class Part034_ContextTabRulesTests
{
    /// <summary>
    /// Appends the entity to the active document's current space, opened for write, and returns the
    /// new id that the rule tests select by.
    /// </summary>
    private static ObjectId Add(Autodesk.AutoCAD.DatabaseServices.Entity e)
    {
        var db = CoreApp.DocumentManager.MdiActiveDocument.Database;
        return ((BlockTableRecord)db.CurrentSpaceId.GetObject(OpenMode.ForWrite)).AppendEntity(e);
    }

    /// <summary>
    /// Wraps ids the way the ribbon hands a selection to a rule; with no ids it gives an empty
    /// selection.
    /// </summary>
    private static Selection Select(params ObjectId[] ids) => new Selection(ids);

    [Fact]
    public void AlignmentTypeRulesTellCenterlinesFromOffsets()
    {
        var centre = Add(new Alignment { Name = "P34 centre", AlignmentType = AlignmentType.Centerline });
        var offset = Add(new Alignment { Name = "P34 offset", AlignmentType = AlignmentType.Offset });
        var curb = Add(new Alignment { Name = "P34 curb", AlignmentType = AlignmentType.CurbReturn });
        Assert.True(ContextTabRuleForwarder.IsCenterLineAlignment(Select(centre)));
        // Adding one offset alignment turns the result false, so a single non-matching item
        // rejects the whole selection.
        Assert.False(ContextTabRuleForwarder.IsCenterLineAlignment(Select(centre, offset)));
        Assert.True(ContextTabRuleForwarder.IsOffsetAlignment(Select(offset)));
        Assert.True(ContextTabRuleForwarder.IsCurbReturnAlignment(Select(curb)));
    }

    [Fact]
    public void NetworkRuleWantsAllPartsInOneNetwork()
    {
        var db = CoreApp.DocumentManager.MdiActiveDocument.Database;
        var n1 = Network.Create(db, "P34 storm");
        var n2 = Network.Create(db, "P34 sanitary");
        var a = Add(new Pipe { NetworkId = n1 });
        var b = Add(new Autodesk.Civil.DatabaseServices.Structure { NetworkId = n1 });
        var c = Add(new Pipe { NetworkId = n2 });
        // A pipe and a structure that share one network pass.
        Assert.True(ContextTabRuleForwarder.IsInSameNetwork(Select(a, b)));
        // A pipe from a second network is enough to fail the rule.
        Assert.False(ContextTabRuleForwarder.IsInSameNetwork(Select(a, c)));
    }

    [Fact]
    public void DerivedClassRuleTakesTheRibbonsTypeNames()
    {
        var pipe = Add(new Pipe());
        var line = Add(new Line());
        // The rules take assembly-qualified type names; under the derived-class rule a Pipe counts
        // as a Part.
        string part = typeof(Part).AssemblyQualifiedName;
        Assert.True(ContextTabRuleForwarder.ContainsOnlyWithDerivedClass(Select(pipe), part));
        // A Line is not a Part, so adding it makes the selection fail.
        Assert.False(ContextTabRuleForwarder.ContainsOnlyWithDerivedClass(Select(pipe, line), part));
        // Without derived classes: the class itself must be named.
        Assert.False(ContextTabRuleForwarder.ContainsOnlyWithoutDerivedClass(Select(pipe), part));
        Assert.True(ContextTabRuleForwarder.ContainsOnlyWithoutDerivedClass(Select(pipe), typeof(Pipe).AssemblyQualifiedName));
        // A name that doesn't resolve matches nothing.
        Assert.False(ContextTabRuleForwarder.ContainsOnlyWithDerivedClass(Select(pipe), typeof(Part).FullName));
    }

    [Fact]
    public void MoreThanOneTypeRuleComparesTheSelectedClasses()
    {
        var pipe = Add(new Pipe());
        var other = Add(new Pipe());
        var structure = Add(new Autodesk.Civil.DatabaseServices.Structure());
        // A single object counts as one type.
        Assert.False(ContextTabRuleForwarder.HasMoreThanOneTypes(Select(pipe)));
        // Two pipes are still one class.
        Assert.False(ContextTabRuleForwarder.HasMoreThanOneTypes(Select(pipe, other)));
        // A pipe with a structure gives two classes.
        Assert.True(ContextTabRuleForwarder.HasMoreThanOneTypes(Select(pipe, structure)));
    }

    [Fact]
    public void ViewFrameGroupRuleTakesAnEmptySelection()
    {
        // An empty selection passes this rule.
        Assert.True(ContextTabRuleForwarder.IsInSameVFG(Select()));
    }

    [Fact]
    public void ModeRulesFollowTheDocumentsModes()
    {
        var civil = CivilApplication.ActiveDocument;
        // The mode rules read these flags from the active civil document; both flags are false
        // again when the test ends.
        civil.IsDriveActive = true;
        civil.IsSectionEditorCorridorReferenceObject = false;
        Assert.True(ContextTabRuleForwarder.IsDriveCommandActive());
        Assert.False(ContextTabRuleForwarder.IsCorridorReferenceObject());
        civil.IsDriveActive = false;
        civil.IsSectionEditorCorridorReferenceObject = true;
        Assert.False(ContextTabRuleForwarder.IsDriveCommandActive());
        Assert.True(ContextTabRuleForwarder.IsCorridorReferenceObject());
        civil.IsSectionEditorCorridorReferenceObject = false;
    }
}
