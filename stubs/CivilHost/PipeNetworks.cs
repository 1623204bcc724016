// Stand-in for the civil host's pipe networks (Autodesk.Civil.DatabaseServices: Network, Part, Pipe,
// Structure) and its pipe network rule engine (Autodesk.Civil.DDEntityManagement.PipeNetworkState,
// Autodesk.Civil.Runtime.PipeNetworkRules): parts hold their ends, sizes, flow and parameters; the rule
// engine creates a rule class by its name and calls it on a structure, as the host does on layout.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.DDEntityManagement;

namespace Autodesk.Civil.DatabaseServices
{
    public enum PartType { Undefined = 0, Pipe = 1, StructJunction = 2, StructInletOutlet = 3, StructNull = 4, Wire = 5, Equipment = 6 }

    /// <summary>Direction of flow of a pipe: Out from its end toward its start, In from its start toward its end.</summary>
    public enum FlowDirectionType { Undefined = 0, Out = 1, In = 2, Bidirectional = 3 }

    /// <summary>Named values of a part or a rule.</summary>
    public partial class ParamDoubleCollection
    {
        private readonly Dictionary<string, double> values = new Dictionary<string, double>(StringComparer.OrdinalIgnoreCase);
        public int Count => values.Count;
        public IEnumerable<string> Keys => values.Keys;
        public bool Contains(string key) => values.ContainsKey(key);
        public double this[string key] { get => Value(key); set => values[key] = value; }
        public double Value(string key) => values.TryGetValue(key, out var v) ? v : throw new ArgumentException("No parameter " + key);
        public void Add(string key, double value) => values[key] = value;
        public void Remove(string key) => values.Remove(key);
    }

    public partial class ParamLongCollection
    {
        private readonly Dictionary<string, int> values = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        public int Count => values.Count;
        public bool Contains(string key) => values.ContainsKey(key);
        public int this[string key] { get => Value(key); set => values[key] = value; }
        public int Value(string key) => values.TryGetValue(key, out var v) ? v : throw new ArgumentException("No parameter " + key);
        public void Add(string key, int value) => values[key] = value;
        public void Remove(string key) => values.Remove(key);
    }

    public partial class Network : Entity
    {
        public static ObjectId Create(Database db, string name) => AddToDrawing(db, new Network { Name = name }, false);
        public ObjectIdCollection GetPipeIds() => CivilApplication().IdsOf<Pipe>(p => p.NetworkId == ObjectId);
        public ObjectIdCollection GetStructureIds() => CivilApplication().IdsOf<Structure>(s => s.NetworkId == ObjectId);
        private Autodesk.Civil.ApplicationServices.CivilDocument CivilApplication() => Autodesk.Civil.ApplicationServices.CivilDocument.GetCivilDocument(Database);
    }

    public partial class Part : Entity
    {
        public PartType PartType { get; set; }
        public ObjectId NetworkId { get; set; }
        public ParamDoubleCollection ParamsDouble { get; } = new ParamDoubleCollection();
        public ParamLongCollection ParamsLong { get; } = new ParamLongCollection();
        /// <summary>Rule results and messages the rule engine set on the part, by parameter name.</summary>
        public Dictionary<string, string> RuleMessages { get; } = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public ParamDoubleCollection RuleResults { get; } = new ParamDoubleCollection();
    }

    public partial class Pipe : Part
    {
        public Pipe() { PartType = PartType.Pipe; }
        public Point3d StartPoint { get; set; }
        public Point3d EndPoint { get; set; }
        public FlowDirectionType FlowDirection { get; set; } = FlowDirectionType.In;
        public double InnerDiameterOrWidth { get; set; } = 1.0;
        public double OuterDiameterOrWidth { get; set; } = 1.2;
        public double WallThickness { get; set; } = 0.1;
        public ObjectId StartStructureId { get; set; }
        public ObjectId EndStructureId { get; set; }
        public double Length2D => StartPoint.Convert2d().GetDistanceTo(EndPoint.Convert2d());
        public double Slope => Length2D == 0 ? 0 : (EndPoint.Z - StartPoint.Z) / Length2D;
        protected internal override IEnumerable<Point2d[]> PlanSegments() { yield return new[] { StartPoint.Convert2d(), EndPoint.Convert2d() }; }
    }

    public partial class Structure : Part
    {
        public Structure() { PartType = PartType.StructJunction; }
        public Point3d Position { get; set; }
        public double RimElevation { get; set; }
        public double SumpElevation { get; set; }
        public double SumpDepth { get; set; } = 0.5;

        private List<Pipe> Connected => CivilApplicationPipes().Where(p => p.StartStructureId == ObjectId || p.EndStructureId == ObjectId).ToList();
        private IEnumerable<Pipe> CivilApplicationPipes() => Database.AllObjects.OfType<Pipe>();
        public int ConnectedPipesCount => Connected.Count;
        public ObjectId ConnectedPipe(int index) => Connected[index].ObjectId;
        public ObjectId[] GetConnectedPipeIds() => Connected.Select(p => p.ObjectId).ToArray();
        public bool IsConnectedPipeFlowingIn(int index)
        {
            var p = Connected[index];
            return (p.StartStructureId == ObjectId && p.FlowDirection == FlowDirectionType.Out) || (p.EndStructureId == ObjectId && p.FlowDirection == FlowDirectionType.In) || p.FlowDirection == FlowDirectionType.Bidirectional;
        }
        public bool IsConnectedPipeFlowingOut(int index)
        {
            var p = Connected[index];
            return (p.EndStructureId == ObjectId && p.FlowDirection == FlowDirectionType.Out) || (p.StartStructureId == ObjectId && p.FlowDirection == FlowDirectionType.In) || p.FlowDirection == FlowDirectionType.Bidirectional;
        }

        /// <summary>Deepens the structure to below its lowest connected pipe end (by the sump depth).</summary>
        public void ResizeByPipeDepths()
        {
            var ends = Connected.Select(p => p.StartStructureId == ObjectId ? p.StartPoint.Z - p.InnerDiameterOrWidth / 2 : p.EndPoint.Z - p.InnerDiameterOrWidth / 2).ToList();
            if (ends.Count > 0) SumpElevation = ends.Min() - SumpDepth;
        }
    }
}

namespace Autodesk.Civil.DDEntityManagement
{
    /// <summary>What the host's rule engine hands a pipe network rule: the part the rule runs on, its parameters, and where it puts results.</summary>
    public partial class PipeNetworkState
    {
        /// <summary>The state of the rule the host runs now (none outside a rule).</summary>
        public static PipeNetworkState Current { get; internal set; }

        private static readonly Dictionary<string, string> ruleStrings = new Dictionary<string, string>
        {
            ["125"] = "Drop Value", ["131"] = "Drop Reference Location", ["133"] = "Maximum Drop Value",
            ["152"] = "The rule applies to junction structures only.", ["153"] = "The maximum drop is exceeded.",
        };

        public ObjectId CurrentStructureId { get; set; }
        public ObjectId CurrentPipeId { get; set; }
        public bool IsInLayoutMode { get; set; }
        public double LastPipeElevation { get; set; }
        public Autodesk.Civil.DatabaseServices.ParamDoubleCollection ParamsDouble { get; set; } = new Autodesk.Civil.DatabaseServices.ParamDoubleCollection();
        public Autodesk.Civil.DatabaseServices.ParamLongCollection ParamsLong { get; set; } = new Autodesk.Civil.DatabaseServices.ParamLongCollection();

        /// <summary>The text of a rule resource id: the parameter names and messages of the host's rule catalog.</summary>
        public string RuleResourceString(string resourceId) => ruleStrings.TryGetValue(resourceId, out var s) ? s : "#" + resourceId;

        private Autodesk.Civil.DatabaseServices.Part CurrentPart
        {
            get { var id = CurrentStructureId.IsNull ? CurrentPipeId : CurrentStructureId; return (Autodesk.Civil.DatabaseServices.Part)id.GetObject(OpenMode.ForWrite); }
        }
        public void SetErrorMsgOnCurrentPart(string paramName, string message) => CurrentPart.RuleMessages[paramName] = message;
        public void SetDoubleOnCurrentPart(string paramName, double value) => CurrentPart.RuleResults[paramName] = value;
    }
}

namespace Autodesk.Civil.Runtime
{
    /// <summary>The host's rule engine: creates a rule class by its name and runs it on a part.</summary>
    public static partial class PipeNetworkRules
    {
        /// <summary>Runs the rule class of the catalog's assembly (a name or a path) on the state's part.</summary>
        public static PipeNetworkState Run(string ruleAssembly, string ruleTypeName, bool apply, PipeNetworkState state)
        {
            var asm = ruleAssembly.EndsWith(".dll", StringComparison.OrdinalIgnoreCase) ? Assembly.LoadFrom(ruleAssembly) : Assembly.Load(ruleAssembly);
            var type = asm.GetType(ruleTypeName, false, true) ?? throw new ArgumentException("No rule class " + ruleTypeName);
            var rule = Activator.CreateInstance(type, true);
            // The messages of the part's earlier runs go: a run reports what it finds now.
            var partId = state.CurrentStructureId.IsNull ? state.CurrentPipeId : state.CurrentStructureId;
            if (!partId.IsNull) ((Autodesk.Civil.DatabaseServices.Part)partId.GetObject(OpenMode.ForWrite)).RuleMessages.Clear();
            PipeNetworkState.Current = state;
            try { type.GetMethod(apply ? "ApplyRule" : "ValidateRule", BindingFlags.Public | BindingFlags.Instance).Invoke(rule, null); }
            catch (TargetInvocationException e) { throw e.InnerException; }
            finally { PipeNetworkState.Current = null; }
            return state;
        }
    }
}
