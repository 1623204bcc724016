// Stand-in for the civil host's survey automation (Autodesk.AECC.Interop.Survey, .UiSurvey): survey
// databases (projects) with their figures, the figures inserted into drawings, and the survey document
// of the active drawing. Plain holders: projects, figures and their vertices are what was put in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.AECC.Interop.Survey
{
    public partial interface IAeccSurveyFigure
    {
        string Name { get; }
        bool IsBreakline { get; }
        bool IsInDrawing(object database);
        /// <summary>The figure's vertices as x, y, z triples.</summary>
        double[] Vertices { get; }
    }

    public partial class AeccSurveyFigure : IAeccSurveyFigure
    {
        internal readonly List<Point3d> Points = new List<Point3d>();
        internal readonly HashSet<Database> Drawings = new HashSet<Database>();
        public string Name { get; set; }
        public bool IsBreakline { get; set; }
        public double[] Vertices => Points.SelectMany(p => new[] { p.X, p.Y, p.Z }).ToArray();
        public bool IsInDrawing(object database) => Drawings.Contains(DatabaseOf(database));
        /// <summary>Inserts the figure into a drawing (the active one when none is given).</summary>
        public void InsertIntoDrawing(Database db = null) => Drawings.Add(db ?? CoreApp.DocumentManager.MdiActiveDocument.Database);
        internal static Database DatabaseOf(object database)
        {
            switch (database)
            {
                case Database db: return db;
                case Autodesk.AECC.Interop.UiLand.AeccDocument d: return d.Document.Database;
                default: return CoreApp.DocumentManager.MdiActiveDocument?.Database;
            }
        }
    }

    public partial interface IAeccSurveyProject
    {
        string Name { get; }
        string Path { get; }
        string ProjectGUID { get; }
        void OpenEx(bool readOnly);
        void Close();
        AeccSurveyFigures Figures { get; }
    }

    /// <summary>A survey database; its figures are reachable only while it is open.</summary>
    public partial class AeccSurveyProject : IAeccSurveyProject
    {
        internal readonly List<AeccSurveyFigure> FigureList = new List<AeccSurveyFigure>();
        public string Name { get; set; }
        public string Path { get; set; }
        public string ProjectGUID { get; set; } = Guid.NewGuid().ToString("B").ToUpperInvariant();
        public bool IsOpen { get; private set; }
        /// <summary>
        /// In this stub readOnly is ignored and nothing at Path is read: opening only sets IsOpen,
        /// which the Figures getter checks, while the host opens the survey database itself,
        /// read-only when asked.
        /// </summary>
        public void OpenEx(bool readOnly) => IsOpen = true;
        public void Close() => IsOpen = false;
        public AeccSurveyFigures Figures
        {
            get
            {
                if (!IsOpen) throw new COMException("The survey database is not open: " + Name);
                return new AeccSurveyFigures(FigureList);
            }
        }
        /// <summary>Adds a figure from x, y, z triples.</summary>
        public AeccSurveyFigure AddFigure(string name, bool isBreakline, params double[] xyz)
        {
            var f = new AeccSurveyFigure { Name = name, IsBreakline = isBreakline };
            for (int i = 0; i + 2 < xyz.Length; i += 3) f.Points.Add(new Point3d(xyz[i], xyz[i + 1], xyz[i + 2]));
            FigureList.Add(f);
            return f;
        }
    }

    public partial class AeccSurveyFigures : IEnumerable
    {
        private readonly List<AeccSurveyFigure> list;
        internal AeccSurveyFigures(List<AeccSurveyFigure> list) { this.list = list; }
        public int Count => list.Count;
        public AeccSurveyFigure Item(object index) => index is string s ? list.First(f => f.Name == s) : list[Convert.ToInt32(index)];
        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>The survey databases of the host's working folder.</summary>
    public partial class AeccSurveyProjects : IEnumerable
    {
        internal static readonly List<AeccSurveyProject> All = new List<AeccSurveyProject>();
        public int Count => All.Count;
        public AeccSurveyProject Item(object index) => index is string s ? All.First(p => p.Name == s) : All[Convert.ToInt32(index)];
        public AeccSurveyProject Create(string name, string path = null)
        {
            var p = new AeccSurveyProject { Name = name, Path = path ?? System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Survey Databases", name) };
            All.Add(p);
            return p;
        }
        public void Remove(object index) => All.Remove(Item(index));
        public IEnumerator GetEnumerator() => All.ToList().GetEnumerator();
    }
}

namespace Autodesk.AECC.Interop.UiSurvey
{
    using Autodesk.AECC.Interop.Survey;

    public partial interface IAeccSurveyDocument
    {
        AeccSurveyProjects Projects { get; }
        IAeccSurveyProject CurrentProject { get; set; }
    }

    public partial class AeccSurveyDocument : IAeccSurveyDocument
    {
        private static IAeccSurveyProject current;
        /// <summary>
        /// Each call wraps one static list that is shared by every document and application in the
        /// process. That list holds only the projects added through Create, and nothing is read
        /// from the host's working folder.
        /// </summary>
        public AeccSurveyProjects Projects => new AeccSurveyProjects();
        public IAeccSurveyProject CurrentProject { get => current; set => current = value; }
    }

    public partial interface IAeccSurveyApplication
    {
        IAeccSurveyDocument ActiveDocument { get; }
        void Init(object acadApplication);
    }

    public partial class AeccSurveyApplication : IAeccSurveyApplication
    {
        public void Init(object acadApplication) { }
        public IAeccSurveyDocument ActiveDocument => new AeccSurveyDocument();
    }

    public partial class AeccSurveyApplicationClass : AeccSurveyApplication { }
}
