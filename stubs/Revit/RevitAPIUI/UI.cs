// Stand-in for Revit's RevitAPIUI assembly (Autodesk.Revit.UI): the command and application
// interfaces, UIApplication / UIDocument, the selection (picks are answered from the text input
// the runner or a test gives), task dialogs (printed; a button answer may be given on the input),
// external events (raised events run when the runner lets Revit idle), the ribbon and dockable
// panes (kept so the runner can print them). Only the members the VALRATIA add-in calls.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Autodesk.Revit.DB;

namespace Autodesk.Revit.UI
{
    public enum Result { Failed = -1, Succeeded = 0, Cancelled = 1 }

    public interface IExternalCommand
    {
        Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements);
    }

    public interface IExternalApplication
    {
        Result OnStartup(UIControlledApplication application);
        Result OnShutdown(UIControlledApplication application);
    }

    public interface IExternalCommandAvailability
    {
        bool IsCommandAvailable(UIApplication applicationData, CategorySet selectedCategories);
    }

    public interface IExternalEventHandler
    {
        void Execute(UIApplication app);
        string GetName();
    }

    public class ExternalCommandData
    {
        public ExternalCommandData(UIApplication application) { Application = application; }
        public UIApplication Application { get; }
        public IDictionary<string, string> JournalData { get; } = new Dictionary<string, string>();
        public View View => Application.ActiveUIDocument?.Document.ActiveView;
    }

    /// <summary>
    /// The stand-in's user: answers to picks and dialogs, one a line ('#' starts a comment), and
    /// where the stand-in writes what it shows.
    /// </summary>
    public class UserInput
    {
        private readonly Queue<string> lines = new Queue<string>();
        public UserInput(TextReader reader, TextWriter output)
        {
            Output = output;
            string l;
            while ((l = reader.ReadLine()) != null)
            {
                l = l.Trim();
                if (l.Length > 0 && !l.StartsWith("#")) lines.Enqueue(l);
            }
        }
        public TextWriter Output { get; }
        public int Remaining => lines.Count;
        internal string Peek() => lines.Count > 0 ? lines.Peek() : null;
        internal string Next(string prompt)
        {
            if (lines.Count == 0)
            {
                Output.WriteLine("  [" + prompt + "] no more input: Esc");
                return "esc";
            }
            return lines.Dequeue();
        }
    }

    /// <summary>
    /// Revit's UI. Every UIApplication made over the same Application (the runner's, or one an
    /// add-in makes with new UIApplication(app)) sees the same active document and user.
    /// </summary>
    public class UIApplication
    {
        private class Session
        {
            public UIDocument ActiveUIDocument;
            public UserInput Input = new UserInput(new StringReader(""), Console.Out);
        }
        private static readonly Dictionary<ApplicationServices.Application, Session> sessions = new Dictionary<ApplicationServices.Application, Session>();
        private readonly Session session;

        public UIApplication(ApplicationServices.Application application)
        {
            Application = application;
            if (!sessions.TryGetValue(application, out session))
            {
                session = new Session();
                sessions[application] = session;
            }
        }

        public ApplicationServices.Application Application { get; }
        public UIDocument ActiveUIDocument { get => session.ActiveUIDocument; set => session.ActiveUIDocument = value; }
        /// <summary>The stand-in's user: answers to picks and dialogs.</summary>
        public UserInput Input { get => session.Input; set => session.Input = value; }

        public DockablePane GetDockablePane(DockablePaneId id)
        {
            if (!DockablePane.registered.TryGetValue(id.Guid, out var pane))
                throw new Autodesk.Revit.Exceptions.InvalidOperationException("No dockable pane registered with id " + id.Guid);
            return pane;
        }

        public void RegisterDockablePane(DockablePaneId id, string title, IDockablePaneProvider provider) =>
            DockablePane.Register(id, title, provider);

        public static bool DoesDockablePaneExist(DockablePaneId id) => DockablePane.registered.ContainsKey(id.Guid);
    }

    public class UIDocument
    {
        public UIDocument(Document document, UIApplication application)
        {
            Document = document; Application = application;
            Selection = new Selection.Selection(this);
        }
        public Document Document { get; }
        public UIApplication Application { get; }
        public Selection.Selection Selection { get; }
        /// <summary>
        /// Does nothing in this stub, unlike Revit, which redraws the active view.
        /// </summary>
        public void RefreshActiveView() { }
        /// <summary>
        /// The ids are ignored and nothing is shown in this stub, unlike Revit, which zooms the
        /// view to show the given elements.
        /// </summary>
        public void ShowElements(ICollection<ElementId> ids) { }

        /// <summary>
        /// This stub reads one point, then places exactly one instance there inside a transaction
        /// it opens itself. Revit instead lets the user place instances interactively, one after
        /// another, until the user cancels.
        /// </summary>
        public void PromptForFamilyInstancePlacement(FamilySymbol symbol)
        {
            XYZ p = Selection.PickPoint("Placement de " + symbol.Name);
            using (var t = new Transaction(Document, "Placement"))
            {
                t.Start();
                if (!symbol.IsActive) symbol.Activate();
                Document.Create.NewFamilyInstance(p, symbol, DB.Structure.StructuralType.NonStructural);
                t.Commit();
            }
        }
    }

    public enum TaskDialogResult { None = 0, Ok = 1, Cancel = 2, Retry = 4, Yes = 6, No = 7, Close = 8, CommandLink1 = 1001, CommandLink2 = 1002, CommandLink3 = 1003, CommandLink4 = 1004 }

    [Flags]
    public enum TaskDialogCommonButtons { None = 0, Ok = 1, Yes = 2, No = 4, Cancel = 8, Retry = 16, Close = 32 }

    public enum TaskDialogIcon { TaskDialogIconNone, TaskDialogIconWarning, TaskDialogIconError, TaskDialogIconInformation, TaskDialogIconShield }

    /// <summary>
    /// Printed on the stand-in's output. The user's answer is an input line "answer: BUTTON"
    /// (Ok, Cancel, Yes, No...) when one is next on the input; otherwise the first button, or
    /// Cancel once the input is over.
    /// </summary>
    public class TaskDialog
    {
        /// <summary>Where dialogs go when no document's input is at hand (the runner sets it).</summary>
        public static UserInput CurrentInput { get; set; } = new UserInput(new StringReader(""), Console.Out);

        public TaskDialog(string title) { Title = title; }
        public string Title { get; set; }
        public string MainInstruction { get; set; }
        public string MainContent { get; set; }
        public string ExpandedContent { get; set; }
        public string FooterText { get; set; }
        public TaskDialogCommonButtons CommonButtons { get; set; } = TaskDialogCommonButtons.Ok;
        public TaskDialogResult DefaultButton { get; set; }
        public TaskDialogIcon MainIcon { get; set; }
        public bool AllowCancellation { get; set; }

        public TaskDialogResult Show()
        {
            TextWriter o = CurrentInput.Output;
            o.WriteLine("  [TaskDialog] " + Title + ": " + MainInstruction + (string.IsNullOrEmpty(MainContent) ? "" : " / " + MainContent));
            var offered = Enum.GetValues(typeof(TaskDialogCommonButtons)).Cast<TaskDialogCommonButtons>()
                .Where(b => b != TaskDialogCommonButtons.None && CommonButtons.HasFlag(b)).ToList();
            if (offered.Count == 0) offered.Add(TaskDialogCommonButtons.Ok);
            // A user who has nothing more to answer closes the dialog: Cancel (or Close) where offered.
            TaskDialogCommonButtons chosen = CurrentInput.Remaining == 0 && offered.Count > 1
                ? offered.FirstOrDefault(b => b == TaskDialogCommonButtons.Cancel || b == TaskDialogCommonButtons.Close)
                : offered[0];
            if (chosen == TaskDialogCommonButtons.None) chosen = offered[0];
            string next = CurrentInput.Peek();
            if (next != null && next.StartsWith("answer:", StringComparison.OrdinalIgnoreCase))
            {
                CurrentInput.Next("answer");
                chosen = (TaskDialogCommonButtons)Enum.Parse(typeof(TaskDialogCommonButtons), next.Substring(7).Trim(), true);
            }
            if (offered.Count > 1) o.WriteLine("    -> " + chosen);
            return (TaskDialogResult)Enum.Parse(typeof(TaskDialogResult), chosen.ToString());
        }

        public static TaskDialogResult Show(string title, string mainInstruction) =>
            new TaskDialog(title) { MainInstruction = mainInstruction }.Show();
        public static TaskDialogResult Show(string title, string mainInstruction, TaskDialogCommonButtons buttons) =>
            new TaskDialog(title) { MainInstruction = mainInstruction, CommonButtons = buttons }.Show();
    }

    public enum ExternalEventRequest { Accepted, Pending, Denied, TimedOut }

    /// <summary>
    /// An event the add-in raises from outside a command; its handler runs the next time Revit is
    /// idle, which in the stand-in is when the runner calls RunPending.
    /// </summary>
    public class ExternalEvent : IDisposable
    {
        private static readonly List<ExternalEvent> raised = new List<ExternalEvent>();
        private readonly IExternalEventHandler handler;
        private ExternalEvent(IExternalEventHandler handler) { this.handler = handler; }

        public static ExternalEvent Create(IExternalEventHandler handler) => new ExternalEvent(handler);
        public bool IsPending => raised.Contains(this);

        public ExternalEventRequest Raise()
        {
            if (raised.Contains(this)) return ExternalEventRequest.Pending;
            raised.Add(this);
            return ExternalEventRequest.Accepted;
        }

        /// <summary>Runs the raised events' handlers, in order, until none is raised (the stand-in's idle time). Returns the names run.</summary>
        public static List<string> RunPending(UIApplication app)
        {
            var names = new List<string>();
            for (int guard = 0; raised.Count > 0 && guard < 100; guard++)
            {
                ExternalEvent e = raised[0];
                raised.RemoveAt(0);
                names.Add(e.handler.GetName());
                app.Input.Output.WriteLine("external event: " + e.handler.GetName());
                e.handler.Execute(app);
            }
            // Then Revit is idle: the add-ins' Idling handlers run.
            Idling?.Invoke(app, new Events.IdlingEventArgs());
            return names;
        }

        /// <summary>The handlers of UIControlledApplication.Idling, run at the end of RunPending.</summary>
        internal static EventHandler<Events.IdlingEventArgs> Idling;

        public static void ClearPending() => raised.Clear();
        public void Dispose() => raised.Remove(this);
    }

    // ---- ribbon ----

    public abstract class RibbonItemData
    {
        protected RibbonItemData(string name) { Name = name; }
        public string Name { get; }
        public string Text { get; set; }
        public string ToolTip { get; set; }
        public string LongDescription { get; set; }
    }

    public class ButtonData : RibbonItemData
    {
        protected ButtonData(string name, string text) : base(name) { Text = text; }
        // The images (WPF ImageSources) are kept as objects, so that the ribbon's classes load where
        // WPF does not (Mono).
        public object LargeImage { get; set; }
        public object Image { get; set; }
        public object ToolTipImage { get; set; }
    }

    public class PushButtonData : ButtonData
    {
        public PushButtonData(string name, string text, string assemblyName, string className) : base(name, text)
        {
            AssemblyName = assemblyName; ClassName = className;
        }
        public string AssemblyName { get; set; }
        public string ClassName { get; set; }
        public string AvailabilityClassName { get; set; }
    }

    public abstract class RibbonItem
    {
        public string Name { get; internal set; }
        public string ItemText { get; set; }
        public string ToolTip { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
    }

    public class PushButton : RibbonItem
    {
        internal PushButton(PushButtonData d)
        {
            Name = d.Name; ItemText = d.Text; ToolTip = d.ToolTip; ClassName = d.ClassName; AssemblyName = d.AssemblyName;
            AvailabilityClassName = d.AvailabilityClassName; LargeImage = d.LargeImage; Image = d.Image;
        }
        public string ClassName { get; }
        public string AssemblyName { get; }
        public string AvailabilityClassName { get; set; }
        public object LargeImage { get; set; }
        public object Image { get; set; }
    }

    public class RibbonPanel
    {
        internal RibbonPanel(string tab, string name) { Tab = tab; Name = name; }
        public string Name { get; }
        public string Title { get => Name; }
        public string Tab { get; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        internal readonly List<RibbonItem> items = new List<RibbonItem>();

        public RibbonItem AddItem(RibbonItemData data)
        {
            // This stub accepts only PushButtonData and throws for any other item data. Revit's
            // AddItem also takes other kinds of ribbon item data, such as pulldown buttons.
            if (!(data is PushButtonData pb)) throw new Autodesk.Revit.Exceptions.ArgumentException("The stand-in has push buttons only.");
            if (items.Any(i => i.Name == data.Name)) throw new Autodesk.Revit.Exceptions.ArgumentException("An item named " + data.Name + " is already in the panel.");
            var b = new PushButton(pb);
            items.Add(b);
            return b;
        }
        public IList<RibbonItem> AddStackedItems(RibbonItemData a, RibbonItemData b) => new List<RibbonItem> { AddItem(a), AddItem(b) };
        public IList<RibbonItem> AddStackedItems(RibbonItemData a, RibbonItemData b, RibbonItemData c) => new List<RibbonItem> { AddItem(a), AddItem(b), AddItem(c) };
        /// <summary>
        /// Adds nothing in this stub, so GetItems never lists a separator. In Revit a separator is
        /// added to the panel.
        /// </summary>
        public void AddSeparator() { }
        public IList<RibbonItem> GetItems() => items.ToList();
    }

    // ---- dockable panes ----

    public class DockablePaneId
    {
        public DockablePaneId(Guid guid) { Guid = guid; }
        public Guid Guid { get; }
    }

    public enum DockPosition { Floating, Left, Right, Top, Bottom, Tabbed }

    public class DockablePaneState
    {
        public DockPosition DockPosition { get; set; } = DockPosition.Right;
        public DockablePaneId TabBehind { get; set; }
    }

    public class DockablePaneProviderData
    {
        /// <summary>The pane's content, a WPF FrameworkElement (kept as an object, see ButtonData).</summary>
        public object FrameworkElement { get; set; }
        public DockablePaneState InitialState { get; set; } = new DockablePaneState();
        public bool VisibleByDefault { get; set; } = true;
    }

    public interface IDockablePaneProvider
    {
        void SetupDockablePane(DockablePaneProviderData data);
    }

    public class DockablePane
    {
        internal static readonly Dictionary<Guid, DockablePane> registered = new Dictionary<Guid, DockablePane>();
        internal DockablePane(DockablePaneId id, string title, IDockablePaneProvider provider) { Id = id; Title = title; Provider = provider; }
        public DockablePaneId Id { get; }
        internal string Title { get; }
        internal IDockablePaneProvider Provider { get; }
        internal bool shown;
        public string GetTitle() => Title;
        public bool IsShown() => shown;
        public void Show() { shown = true; TaskDialog.CurrentInput.Output.WriteLine("  [pane] show " + Title); }
        public void Hide() { shown = false; TaskDialog.CurrentInput.Output.WriteLine("  [pane] hide " + Title); }
        public static bool PaneExists(DockablePaneId id) => registered.ContainsKey(id.Guid);

        internal static void Register(DockablePaneId id, string title, IDockablePaneProvider provider)
        {
            if (registered.ContainsKey(id.Guid)) throw new Autodesk.Revit.Exceptions.ArgumentException("The pane " + title + " is registered.");
            var data = new DockablePaneProviderData();
            provider.SetupDockablePane(data);
            registered[id.Guid] = new DockablePane(id, title, provider) { shown = data.VisibleByDefault };
        }

        /// <summary>The panes registered, by title, and whether each is shown (for the runner).</summary>
        public static IEnumerable<KeyValuePair<string, bool>> Registered => registered.Values.Select(p => new KeyValuePair<string, bool>(p.Title, p.shown));
    }

    /// <summary>What Revit hands an IExternalApplication at start-up: the ribbon and the panes.</summary>
    public class UIControlledApplication
    {
        public UIControlledApplication(ApplicationServices.Application application) { ControlledApplication = new ApplicationServices.ControlledApplication(application); }
        public ApplicationServices.ControlledApplication ControlledApplication { get; }
        /// <summary>Raised when Revit is idle (in the stand-in, after RunPending).</summary>
        public event EventHandler<Events.IdlingEventArgs> Idling { add => ExternalEvent.Idling += value; remove => ExternalEvent.Idling -= value; }
        public readonly List<string> Tabs = new List<string>();
        public readonly List<RibbonPanel> Panels = new List<RibbonPanel>();

        public void CreateRibbonTab(string tabName)
        {
            if (Tabs.Contains(tabName)) throw new Autodesk.Revit.Exceptions.ArgumentException("The tab " + tabName + " exists.");
            Tabs.Add(tabName);
        }
        public RibbonPanel CreateRibbonPanel(string panelName) => CreateRibbonPanel("Compléments", panelName);
        public RibbonPanel CreateRibbonPanel(string tabName, string panelName)
        {
            if (tabName != "Compléments" && !Tabs.Contains(tabName)) throw new Autodesk.Revit.Exceptions.ArgumentException("No tab " + tabName);
            if (Panels.Any(p => p.Tab == tabName && p.Name == panelName)) throw new Autodesk.Revit.Exceptions.ArgumentException("The panel " + panelName + " exists.");
            var p = new RibbonPanel(tabName, panelName);
            Panels.Add(p);
            return p;
        }
        public List<RibbonPanel> GetRibbonPanels(string tabName) => Panels.Where(p => p.Tab == tabName).ToList();

        public void RegisterDockablePane(DockablePaneId id, string title, IDockablePaneProvider provider) =>
            DockablePane.Register(id, title, provider);
    }
}

namespace Autodesk.Revit.UI.Events
{
    public class IdlingEventArgs : EventArgs { }
}

namespace Autodesk.Revit.UI.Selection
{
    using Autodesk.Revit.UI;

    public enum ObjectType { Nothing, Element, PointOnElement, Edge, Face, LinkedElement, Subelement }

    [Flags]
    public enum ObjectSnapTypes { None = 0, Endpoints = 1, Midpoints = 2, Nearest = 4, Intersections = 32 }

    public interface ISelectionFilter
    {
        bool AllowElement(Element elem);
        bool AllowReference(Reference reference, XYZ position);
    }

    /// <summary>
    /// Picks answered from the input: a point is "X Y Z" (feet), an element "ID" or "ID X Y Z"
    /// (the point picked on it), a rectangle "X1 Y1 X2 Y2" (plan, feet); "esc" cancels. An element
    /// the filter refuses cannot be picked: it is reported and the next line is read.
    /// </summary>
    public class Selection
    {
        private readonly UIDocument uidoc;
        private List<ElementId> selected = new List<ElementId>();
        internal Selection(UIDocument uidoc) { this.uidoc = uidoc; }

        private TextWriter Out => uidoc.Application.Input.Output;

        private string Next(string prompt)
        {
            string line = uidoc.Application.Input.Next(prompt);
            if (line.Equals("esc", StringComparison.OrdinalIgnoreCase))
            {
                Out.WriteLine("  [" + prompt + "] Esc");
                throw new Autodesk.Revit.Exceptions.OperationCanceledException();
            }
            return line;
        }

        private static double[] Numbers(string line) =>
            line.Split(new[] { ' ', ';', ',', '\t' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray();

        public ICollection<ElementId> GetElementIds() => selected.ToList();
        public void SetElementIds(ICollection<ElementId> ids)
        {
            selected = ids.ToList();
            Out.WriteLine("  [selection] " + string.Join(",", selected));
        }

        public XYZ PickPoint() => PickPoint("Pick a point");
        /// <summary>
        /// The snap settings are ignored in this stub, and the point is read from the input exactly
        /// as in the prompt-only overload. In Revit the settings limit which snaps the user gets
        /// while picking.
        /// </summary>
        public XYZ PickPoint(ObjectSnapTypes snapSettings, string statusPrompt) => PickPoint(statusPrompt);
        public XYZ PickPoint(string statusPrompt)
        {
            double[] v = Numbers(Next(statusPrompt));
            var p = new XYZ(v[0], v[1], v.Length > 2 ? v[2] : 0);
            Out.WriteLine("  [" + statusPrompt + "] point " + p);
            return p;
        }

        public Reference PickObject(ObjectType objectType) => PickObject(objectType, null, "Pick an object");
        public Reference PickObject(ObjectType objectType, string statusPrompt) => PickObject(objectType, null, statusPrompt);
        public Reference PickObject(ObjectType objectType, ISelectionFilter filter) => PickObject(objectType, filter, "Pick an object");
        public Reference PickObject(ObjectType objectType, ISelectionFilter filter, string statusPrompt)
        {
            while (true)
            {
                double[] v = Numbers(Next(statusPrompt));
                Element e = uidoc.Document.GetElement(new ElementId((long)v[0]));
                if (e == null) { Out.WriteLine("  [" + statusPrompt + "] no element " + (long)v[0]); continue; }
                XYZ point = v.Length >= 4 ? new XYZ(v[1], v[2], v[3]) : (e.Location as LocationPoint)?.Point ?? XYZ.Zero;
                var reference = new Reference(e.Id, point);
                // An element pick asks the filter about the element; a face, edge or point pick about the reference too.
                if (filter != null && (!filter.AllowElement(e) || (objectType != ObjectType.Element && !filter.AllowReference(reference, point))))
                {
                    Out.WriteLine("  [" + statusPrompt + "] " + e + " refused by the filter");
                    continue;
                }
                Out.WriteLine("  [" + statusPrompt + "] picked " + e + " at " + point);
                return reference;
            }
        }

        public IList<Reference> PickObjects(ObjectType objectType, string statusPrompt) => PickObjects(objectType, null, statusPrompt);
        /// <summary>
        /// The object type is ignored in this stub, and the picks are answered by one rectangle
        /// through PickElementsByRectangle, each element wrapped in a whole-element Reference. In
        /// Revit the user clicks objects of the given type one by one, then finishes.
        /// </summary>
        public IList<Reference> PickObjects(ObjectType objectType, ISelectionFilter filter, string statusPrompt) =>
            PickElementsByRectangle(filter, statusPrompt).Select(e => new Reference(e)).ToList();

        public IList<Element> PickElementsByRectangle(string statusPrompt) => PickElementsByRectangle(null, statusPrompt);
        public IList<Element> PickElementsByRectangle(ISelectionFilter filter, string statusPrompt)
        {
            double[] v = Numbers(Next(statusPrompt));
            double x1 = Math.Min(v[0], v[2]), x2 = Math.Max(v[0], v[2]), y1 = Math.Min(v[1], v[3]), y2 = Math.Max(v[1], v[3]);
            // Only placed model elements can be picked; members of assemblies are picked through their assembly.
            var picked = uidoc.Document.AllElements
                .Where(e => (e is FamilyInstance || e is AssemblyInstance || e is Group)
                    && e.AssemblyInstanceId == ElementId.InvalidElementId
                    && !(e is FamilyInstance fi && fi.SuperComponent != null))
                .Where(e => e.Location is LocationPoint lp && lp.Point.X >= x1 && lp.Point.X <= x2 && lp.Point.Y >= y1 && lp.Point.Y <= y2)
                .Where(e => filter == null || filter.AllowElement(e))
                .ToList();
            Out.WriteLine("  [" + statusPrompt + "] rectangle picked " + picked.Count + " element(s): " + string.Join(",", picked.Select(e => e.Id)));
            return picked;
        }
    }
}
