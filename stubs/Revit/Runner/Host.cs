// The Revit stand-in's host: what Revit does for an add-in and no more. It reads the .addin
// manifest, loads the add-in's assembly, calls its IExternalApplication.OnStartup and prints the
// ribbon, opens a stand-in project, runs commands by class name (picks and dialog answers come
// from the user input), lets the raised external events run, and prints what each command did to
// the document.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

namespace RevitRunner
{
    public class Host
    {
        public readonly Autodesk.Revit.ApplicationServices.Application Application = new Autodesk.Revit.ApplicationServices.Application();
        public readonly UIControlledApplication ControlledApplication;
        public readonly UIApplication UIApplication;
        public Assembly AddIn { get; private set; }
        public IExternalApplication ExternalApplication { get; private set; }
        private readonly TextWriter output;

        public Host(TextWriter output)
        {
            this.output = output;
            ControlledApplication = new UIControlledApplication(Application);
            UIApplication = new UIApplication(Application);
            UseInput(new StringReader(""));
        }

        public Document Document => UIApplication.ActiveUIDocument?.Document;

        /// <summary>The user's answers to picks and dialogs, one a line.</summary>
        public void UseInput(TextReader reader)
        {
            var input = new UserInput(reader, output);
            UIApplication.Input = input;
            TaskDialog.CurrentInput = input;
        }

        /// <summary>
        /// Reads the manifest (RevitAddIns/AddIn Type="Application": Assembly, FullClassName),
        /// loads the assembly and calls OnStartup, then ends start-up (ApplicationInitialized).
        /// </summary>
        public Result Start(string addinManifest)
        {
            // Revit loads every AddIn entry of a manifest, commands as well as applications; this
            // host takes only the first entry whose Type is "Application", and First throws when
            // there is none, which Main then prints as a failed start-up.
            XElement addIn = XDocument.Load(addinManifest).Root.Elements("AddIn").First(e => (string)e.Attribute("Type") == "Application");
            string assemblyPath = (string)addIn.Element("Assembly");
            if (!Path.IsPathRooted(assemblyPath))
                assemblyPath = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(addinManifest)), assemblyPath);
            string className = (string)addIn.Element("FullClassName");
            output.WriteLine("add-in " + (string)addIn.Element("Name") + ": " + className + " from " + assemblyPath);
            AddIn = Assembly.LoadFrom(assemblyPath);
            ExternalApplication = (IExternalApplication)Activator.CreateInstance(AddIn.GetType(className, true));
            Result result;
            try
            {
                result = ExternalApplication.OnStartup(ControlledApplication);
            }
            catch (Exception e)
            {
                output.WriteLine("OnStartup threw " + e.GetType().Name + ": " + e.Message);
                result = Result.Failed;
            }
            output.WriteLine("OnStartup: " + result);
            PrintRibbon();
            try
            {
                ControlledApplication.ControlledApplication.RaiseApplicationInitialized();
            }
            catch (Exception e)
            {
                output.WriteLine("ApplicationInitialized threw " + e.GetType().Name + ": " + e.Message);
            }
            foreach (var pane in DockablePane.Registered)
                output.WriteLine("dockable pane: " + pane.Key + (pane.Value ? " (shown)" : " (hidden)"));
            return result;
        }

        public void PrintRibbon()
        {
            foreach (string tab in ControlledApplication.Tabs)
            {
                output.WriteLine("tab " + tab);
                foreach (RibbonPanel panel in ControlledApplication.GetRibbonPanels(tab))
                {
                    output.WriteLine("  panel " + panel.Name);
                    foreach (PushButton b in panel.GetItems().OfType<PushButton>())
                        output.WriteLine("    button \"" + b.ItemText + "\" -> " + b.ClassName
                            + (b.AvailabilityClassName != null ? " [available: " + b.AvailabilityClassName + "]" : "")
                            + (string.IsNullOrEmpty(b.ToolTip) ? "" : " (" + b.ToolTip + ")"));
                }
            }
        }

        /// <summary>
        /// Opens a new project, built from a stand-in project file when one is given: lines
        /// "family PATH.rfa", "instance FAMILY TYPE X Y Z [ANGLE_DEGREES]" (feet),
        /// "parameter NAME" (a text project parameter on the model categories the add-in uses),
        /// "param ID NAME VALUE", "pin ID", "select ID ID..." or "select all" (every placed instance).
        /// </summary>
        public Document Open(string projectFile)
        {
            var doc = new Document(Application, projectFile ?? "");
            UIApplication.ActiveUIDocument = new UIDocument(doc, UIApplication);
            if (projectFile == null) return doc;
            string dir = Path.GetDirectoryName(Path.GetFullPath(projectFile));
            var selection = new List<ElementId>();
            using (var t = new Transaction(doc, "Ouverture"))
            {
                t.Start();
                foreach (string raw in File.ReadAllLines(projectFile))
                {
                    string line = raw.Trim();
                    if (line.Length == 0 || line.StartsWith("#")) continue;
                    string[] f = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                    switch (f[0])
                    {
                        case "family":
                            doc.LoadFamily(Path.Combine(dir, line.Substring(7).Trim()), out Family _);
                            break;
                        case "instance":
                            FamilySymbol symbol = new FilteredElementCollector(doc).OfClass(typeof(FamilySymbol)).Cast<FamilySymbol>()
                                .First(s => s.Family.Name == f[1] && s.Name == f[2]);
                            if (!symbol.IsActive) symbol.Activate();
                            var p = new XYZ(D(f[3]), D(f[4]), D(f[5]));
                            FamilyInstance fi = doc.Create.NewFamilyInstance(p, symbol, Autodesk.Revit.DB.Structure.StructuralType.NonStructural);
                            if (f.Length > 6 && D(f[6]) != 0)
                                ElementTransformUtils.RotateElement(doc, fi.Id, Line.CreateUnbound(p, XYZ.BasisZ), D(f[6]) * Math.PI / 180);
                            break;
                        case "parameter":
                            CategorySet categories = Application.Create.NewCategorySet();
                            foreach (BuiltInCategory bic in new[] { BuiltInCategory.OST_GenericModel, BuiltInCategory.OST_SpecialityEquipment, BuiltInCategory.OST_StructuralFraming, BuiltInCategory.OST_StructuralColumns })
                                categories.Insert(doc.Settings.Categories.get_Item(bic));
                            doc.ParameterBindings.Insert(new ExternalDefinitionCreationOptions(f[1], SpecTypeId.String.Text).AsDefinition(), Application.Create.NewInstanceBinding(categories));
                            break;
                        case "param":
                            Parameter param = doc.GetElement(new ElementId(long.Parse(f[1])))?.LookupParameter(f[2])
                                ?? throw new InvalidDataException("No element " + f[1] + " with a parameter " + f[2] + " for this line of " + projectFile + ": " + line);
                            string value = string.Join(" ", f.Skip(3));
                            if (param.StorageType == StorageType.String) param.Set(value);
                            else if (param.StorageType == StorageType.Integer) param.Set(int.Parse(value));
                            else param.Set(D(value));
                            break;
                        case "pin":
                            doc.GetElement(new ElementId(long.Parse(f[1]))).Pinned = true;
                            break;
                        case "select":
                            if (f.Length == 2 && f[1] == "all")
                                selection.AddRange(doc.AllElements.Where(e => e is FamilyInstance || e is AssemblyInstance).Select(e => e.Id));
                            else
                                selection.AddRange(f.Skip(1).Select(s => new ElementId(long.Parse(s))));
                            break;
                        default:
                            throw new InvalidDataException("Unknown line in " + projectFile + ": " + line);
                    }
                }
                t.Commit();
            }
            Application.log.Clear();
            foreach (Element e in doc.AllElements.Where(e => e is FamilyInstance || e is AssemblyInstance))
                output.WriteLine("  " + Describe(e));
            if (selection.Count > 0) UIApplication.ActiveUIDocument.Selection.SetElementIds(selection);
            return doc;
        }

        private static double D(string s) => double.Parse(s, CultureInfo.InvariantCulture);

        /// <summary>
        /// The command class of that full name, as Revit finds it (the manifest's and the ribbon's
        /// FullClassName), or of that short name. Only that class is loaded: under Mono, loading
        /// every class of the add-in stops at the first that holds a WPF field.
        /// </summary>
        public Type FindCommand(string name)
        {
            Type type = AddIn.GetType(name, false) ?? AddIn.GetTypes().FirstOrDefault(t => t.Name == name);
            if (type == null || !typeof(IExternalCommand).IsAssignableFrom(type))
                throw new ArgumentException("No command " + name + " in " + AddIn.GetName().Name);
            return type;
        }

        /// <summary>Runs a command as Revit does, lets the external events it raised run, and prints what changed.</summary>
        public Result Run(string commandName)
        {
            Type type = FindCommand(commandName);
            output.WriteLine("== " + type.FullName);
            var before = Snapshot(Document);
            int logStart = Application.log.Count;
            // Revit creates the command object for each run.
            var command = (IExternalCommand)Activator.CreateInstance(type, true);
            string message = "";
            Result result;
            try
            {
                // Revit catches an exception thrown by a command and reports it in a dialog; here
                // it is printed and the run counts as Failed, and the ElementSet passed in is not
                // kept, so elements a failing command puts in it are not highlighted as Revit
                // would.
                result = command.Execute(new ExternalCommandData(UIApplication), ref message, new ElementSet());
            }
            catch (Exception e)
            {
                output.WriteLine("  command threw " + e.GetType().Name + ": " + e.Message);
                result = Result.Failed;
            }
            // Revit shows the message only when the command returns Failed; here it is printed
            // after any result.
            output.WriteLine("  result: " + result + (string.IsNullOrEmpty(message) ? "" : " (" + message + ")"));
            try
            {
                // Revit runs a raised external event later, when it is next idle; here pending
                // events are run straight after the command, so what they change is part of this
                // command's printed changes.
                ExternalEvent.RunPending(UIApplication);
            }
            catch (Exception e)
            {
                output.WriteLine("  external event threw " + e.GetType().Name + ": " + e.Message);
            }
            foreach (string entry in Application.log.Skip(logStart))
                output.WriteLine("  " + entry);
            PrintChanges(before, Snapshot(Document));
            return result;
        }

        public static Dictionary<ElementId, string> Snapshot(Document doc) =>
            doc.AllElements.ToDictionary(e => e.Id, Describe);

        public static string Describe(Element e)
        {
            string s = e.GetType().Name + " #" + e.Id + " \"" + e.Name + "\"";
            if (e is FamilyInstance fi) s += " (" + fi.Symbol.Family.Name + ")";
            if (e.Location is LocationPoint lp) s += " at " + lp.Point + " rot " + (lp.Rotation * 180 / Math.PI).ToString("0.##", CultureInfo.InvariantCulture) + "°";
            if (e is FamilyInstance m && m.Mirrored) s += " mirrored";
            if (e is AssemblyInstance a) s += " members " + string.Join(",", a.GetMemberIds());
            if (e is View v && v.GetFilters().Count > 0) s += " filters " + string.Join(",", v.GetFilters().Select(id => e.Document.GetElement(id)?.Name + " " + v.GetFilterOverrides(id).ProjectionLineColor));
            if (e is View hv && hv.HiddenElementIds.Count > 0) s += " hidden " + string.Join(",", hv.HiddenElementIds);
            var values = e.Parameters.Where(p => p.HasValue).Select(p => p.ToString()).ToList();
            if (values.Count > 0) s += " [" + string.Join("; ", values) + "]";
            return s;
        }

        private void PrintChanges(Dictionary<ElementId, string> before, Dictionary<ElementId, string> after)
        {
            foreach (var p in after.Where(p => !before.ContainsKey(p.Key)))
                output.WriteLine("  + " + p.Value);
            foreach (var p in before.Where(p => !after.ContainsKey(p.Key)))
                output.WriteLine("  - " + p.Value);
            foreach (var p in after.Where(p => before.ContainsKey(p.Key) && before[p.Key] != p.Value))
                output.WriteLine("  ~ " + p.Value);
        }
    }

    public static class Program
    {
        public static int Main(string[] args)
        {
            string addin = null, project = null, input = null, install = null;
            var commands = new List<string>();
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--addin": addin = args[++i]; break;
                    case "--doc": project = args[++i]; break;
                    case "--input": input = args[++i]; break;
                    case "--install": install = args[++i]; break;
                    default: commands.Add(args[i]); break;
                }
            }
            if (addin == null)
            {
                Console.Error.WriteLine("usage: Runner.exe --addin FILE.addin [--install NOEMI_DIR] [--doc PROJECT.txt] [--input ANSWERS.txt] COMMAND...");
                return 2;
            }
            if (install != null)
            {
                // What NOEMI's installer leaves for its add-ins: the installation folder.
                using (var key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"Software\NOEMI\TELTARIX"))
                    key.SetValue("Path", Path.GetFullPath(install) + Path.DirectorySeparatorChar);
            }
            var host = new Host(Console.Out);
            try { host.Start(addin); }
            catch (Exception e) { Console.WriteLine("start-up failed: " + e.GetType().Name + ": " + e.Message); }
            try { host.Open(project); }
            catch (InvalidDataException e) { Console.WriteLine(e.Message); return 2; }
            if (input != null) host.UseInput(new StreamReader(input));
            Result last = Result.Succeeded;
            foreach (string c in commands) last = host.Run(c);
            return last == Result.Failed ? 1 : 0;
        }
    }
}
