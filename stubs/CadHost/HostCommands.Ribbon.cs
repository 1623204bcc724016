// The host runner's part of the ribbon: SELECT picks objects with no command running (they become the
// current, pickfirst selection), and RIBBONRULE evaluates a contextual-tab rule as the ribbon does: the
// rule's assembly (a path) and its name, the current selection as its Selection, and a line for each
// other argument (text, true/false; a list of texts ends with an empty line). It prints the answer.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Windows.Data;
using CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace CadHost
{
    internal static partial class HostCommands
    {
        private static string ruleFolder;

        private static void Select()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var r = ed.GetSelection();
            ed.SetImpliedSelection(r.Status == PromptStatus.OK ? r.Value.GetObjectIds() : null);
        }

        private static void RibbonRule()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var path = ed.GetString("Rule assembly: "); if (path.Status != PromptStatus.OK) return;
            var name = ed.GetString("Rule: "); if (name.Status != PromptStatus.OK) return;
            var full = Path.GetFullPath(path.StringResult.Trim('"'));
            if (ruleFolder == null)
                AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
                {
                    var file = Path.Combine(ruleFolder, new AssemblyName(e.Name).Name + ".dll");
                    return File.Exists(file) ? Assembly.LoadFrom(file) : null;
                };
            ruleFolder = Path.GetDirectoryName(full);
            var rule = Assembly.LoadFrom(full).GetTypes().SelectMany(t => t.GetMethods(BindingFlags.Public | BindingFlags.Static))
                .FirstOrDefault(m => m.Name == name.StringResult && m.ReturnType == typeof(bool));
            if (rule == null) { Console.WriteLine("No rule " + name.StringResult); return; }
            var implied = ed.SelectImplied();
            var selection = new Selection(implied.Status == PromptStatus.OK ? implied.Value.GetObjectIds() : new Autodesk.AutoCAD.DatabaseServices.ObjectId[0]);
            var args = rule.GetParameters().Select(p =>
            {
                if (p.ParameterType == typeof(Selection)) return selection;
                if (p.ParameterType == typeof(object)) return selection.FirstOrDefault();
                if (p.ParameterType == typeof(string[]))
                    return Enumerable.Range(0, int.MaxValue).Select(i => ed.GetString(new PromptStringOptions(p.Name + ": ") { AllowSpaces = true }))
                        .TakeWhile(r => r.Status == PromptStatus.OK && r.StringResult.Trim().Length > 0).Select(r => r.StringResult.Trim()).ToArray();
                var line = ed.GetString(new PromptStringOptions(p.Name + ": ") { AllowSpaces = true }).StringResult;
                return p.ParameterType == typeof(bool) ? (object)bool.Parse(line) : line;
            }).ToArray();
            try { Console.WriteLine(rule.Name + ": " + rule.Invoke(null, args)); }
            catch (TargetInvocationException e) { Console.WriteLine("; error: " + e.InnerException.GetType().Name + ": " + e.InnerException.Message); }
        }
    }
}
