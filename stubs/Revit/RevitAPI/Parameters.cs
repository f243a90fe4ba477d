// Stand-in for part of Revit's RevitAPI assembly: parameters, definitions, the shared parameters
// file (read and written in the plain tab-separated layout Revit uses), bindings, units, and
// Autodesk.Revit.ApplicationServices.Application. Only the members the VALRATIA add-in calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace Autodesk.Revit.DB
{
    public class ForgeTypeId : IEquatable<ForgeTypeId>
    {
        public ForgeTypeId(string typeId) { TypeId = typeId; }
        public string TypeId { get; }
        public bool Equals(ForgeTypeId other) => !(other is null) && other.TypeId == TypeId;
        public override bool Equals(object obj) => Equals(obj as ForgeTypeId);
        public override int GetHashCode() => TypeId.GetHashCode();
        public static bool operator ==(ForgeTypeId a, ForgeTypeId b) => a is null ? b is null : a.Equals(b);
        public static bool operator !=(ForgeTypeId a, ForgeTypeId b) => !(a == b);
        public override string ToString() => TypeId;
    }

    public static class SpecTypeId
    {
        public static ForgeTypeId Length { get; } = new ForgeTypeId("autodesk.spec.aec:length-2.0.0");
        public static ForgeTypeId Area { get; } = new ForgeTypeId("autodesk.spec.aec:area-2.0.0");
        public static ForgeTypeId Volume { get; } = new ForgeTypeId("autodesk.spec.aec:volume-2.0.0");
        public static ForgeTypeId Angle { get; } = new ForgeTypeId("autodesk.spec.aec:angle-2.0.0");
        public static ForgeTypeId Number { get; } = new ForgeTypeId("autodesk.spec.aec:number-2.0.0");
        public static ForgeTypeId Currency { get; } = new ForgeTypeId("autodesk.spec.aec:currency-2.0.0");
        public static ForgeTypeId Int { get; } = new ForgeTypeId("autodesk.spec:int64-2.0.0");
        public static ForgeTypeId Boolean { get; } = new ForgeTypeId("autodesk.spec:bool-1.0.0");

        public static class String
        {
            public static ForgeTypeId Text { get; } = new ForgeTypeId("autodesk.spec:string-2.0.0");
        }

        /// <summary>The stand-in's names of specs, as written in its family files and shared parameters files.</summary>
        internal static ForgeTypeId FromName(string name)
        {
            switch (name.ToUpperInvariant())
            {
                case "LENGTH": return Length;
                case "AREA": return Area;
                case "VOLUME": return Volume;
                case "ANGLE": return Angle;
                case "NUMBER": return Number;
                case "CURRENCY": return Currency;
                case "INTEGER": return Int;
                case "YESNO": return Boolean;
                default: return String.Text;
            }
        }

        internal static string ToName(ForgeTypeId id)
        {
            if (id == Length) return "LENGTH";
            if (id == Area) return "AREA";
            if (id == Volume) return "VOLUME";
            if (id == Angle) return "ANGLE";
            if (id == Number) return "NUMBER";
            if (id == Currency) return "CURRENCY";
            if (id == Int) return "INTEGER";
            if (id == Boolean) return "YESNO";
            return "TEXT";
        }
    }

    public static class GroupTypeId
    {
        public static ForgeTypeId Data { get; } = new ForgeTypeId("autodesk.parameter.group:data-1.0.0");
    }

    public static class UnitTypeId
    {
        public static ForgeTypeId Meters { get; } = new ForgeTypeId("autodesk.unit.unit:meters-1.0.1");
        public static ForgeTypeId Centimeters { get; } = new ForgeTypeId("autodesk.unit.unit:centimeters-1.0.1");
        public static ForgeTypeId Millimeters { get; } = new ForgeTypeId("autodesk.unit.unit:millimeters-1.0.1");
        public static ForgeTypeId Feet { get; } = new ForgeTypeId("autodesk.unit.unit:feet-1.0.1");
        public static ForgeTypeId SquareMeters { get; } = new ForgeTypeId("autodesk.unit.unit:squareMeters-1.0.1");
        public static ForgeTypeId CubicMeters { get; } = new ForgeTypeId("autodesk.unit.unit:cubicMeters-1.0.1");
        public static ForgeTypeId Degrees { get; } = new ForgeTypeId("autodesk.unit.unit:degrees-1.0.1");
    }

    public static class UnitUtils
    {
        private static double Feet(ForgeTypeId unit)
        {
            if (unit == UnitTypeId.Meters) return 0.3048;
            if (unit == UnitTypeId.Centimeters) return 30.48;
            if (unit == UnitTypeId.Millimeters) return 304.8;
            if (unit == UnitTypeId.Feet) return 1;
            if (unit == UnitTypeId.SquareMeters) return 0.3048 * 0.3048;
            if (unit == UnitTypeId.CubicMeters) return 0.3048 * 0.3048 * 0.3048;
            if (unit == UnitTypeId.Degrees) return 180 / Math.PI;
            throw new Autodesk.Revit.Exceptions.ArgumentException("Unit not known to the stand-in: " + unit);
        }
        /// <summary>From the unit to Revit's internal units (feet, radians).</summary>
        public static double ConvertToInternalUnits(double value, ForgeTypeId unit) => value / Feet(unit);
        public static double ConvertFromInternalUnits(double value, ForgeTypeId unit) => value * Feet(unit);
    }

    public static class LabelUtils
    {
        public static string GetLabelForSpec(ForgeTypeId spec) => SpecTypeId.ToName(spec).ToLowerInvariant();
        public static string GetLabelFor(BuiltInParameter p) => p.ToString();
    }

    public enum StorageType { None, Integer, Double, String, ElementId }

    public abstract class Definition
    {
        protected Definition(string name, ForgeTypeId spec) { Name = name; Spec = spec; }
        public string Name { get; }
        internal ForgeTypeId Spec { get; }
        public ForgeTypeId GetDataType() => Spec;
        public ForgeTypeId GetGroupTypeId() => GroupTypeId.Data;
    }

    public class InternalDefinition : Definition
    {
        private static int nextId = 500000;
        internal InternalDefinition(string name, ForgeTypeId spec) : base(name, spec) { Id = new ElementId(nextId++); }
        public ElementId Id { get; }
        public BuiltInParameter BuiltInParameter => BuiltInParameter.INVALID;
        public bool Visible => true;
    }

    public class ExternalDefinition : Definition
    {
        internal ExternalDefinition(string name, ForgeTypeId spec, Guid guid, DefinitionGroup group) : base(name, spec) { GUID = guid; OwnerGroup = group; }
        public Guid GUID { get; }
        public DefinitionGroup OwnerGroup { get; }
        public string Description { get; internal set; } = "";
        public bool Visible => true;
    }

    public class ExternalDefinitionCreationOptions
    {
        public ExternalDefinitionCreationOptions(string name, ForgeTypeId dataType) { Name = name; Type = dataType; }
        public string Name { get; set; }
        public ForgeTypeId Type { get; set; }
        public Guid GUID { get; set; } = Guid.Empty;
        public string Description { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool UserModifiable { get; set; } = true;

        /// <summary>The stand-in's project parameter made from these options without a shared parameters file (the runner's projects use it).</summary>
        public Definition AsDefinition() => new InternalDefinition(Name, Type);
    }

    public class Parameter
    {
        private readonly Element owner;
        internal object value;

        internal Parameter(Element owner, Definition definition) { this.owner = owner; Definition = definition; }

        public Definition Definition { get; }
        public ElementId Id => (Definition as InternalDefinition)?.Id ?? ElementId.InvalidElementId;
        public bool IsShared => Definition is ExternalDefinition;
        public bool IsReadOnly => false;
        public bool HasValue => value != null;
        public Element Element => owner;

        public StorageType StorageType
        {
            get
            {
                ForgeTypeId s = Definition.GetDataType();
                if (s == SpecTypeId.String.Text) return StorageType.String;
                if (s == SpecTypeId.Int || s == SpecTypeId.Boolean) return StorageType.Integer;
                return StorageType.Double;
            }
        }

        internal static object Parse(ForgeTypeId spec, string text)
        {
            var p = new Parameter(null, new InternalDefinition("", spec));
            switch (p.StorageType)
            {
                case StorageType.Integer: return int.Parse(text, CultureInfo.InvariantCulture);
                case StorageType.Double: return double.Parse(text, CultureInfo.InvariantCulture);
                default: return text;
            }
        }

        private bool SetValue(object v)
        {
            owner?.Document?.CheckModifiable();
            object old = value;
            owner?.Document?.Record(() => value = old);
            value = v;
            return true;
        }

        public bool Set(string v) => StorageType == StorageType.String && SetValue(v);
        public bool Set(double v) => StorageType == StorageType.Double && SetValue(v);
        public bool Set(int v) => (StorageType == StorageType.Integer || StorageType == StorageType.Double) && SetValue(StorageType == StorageType.Double ? (object)(double)v : v);
        public bool Set(ElementId v) => SetValue(v);

        public double AsDouble() => value is double d ? d : value is int i ? i : 0;
        public int AsInteger() => value is int i ? i : 0;
        public string AsString() => StorageType == StorageType.String ? value as string : null;
        public ElementId AsElementId() => value as ElementId ?? ElementId.InvalidElementId;
        public string AsValueString() =>
            value == null ? null :
            value is double d ? (Definition.GetDataType() == SpecTypeId.Length ? (d * 0.3048).ToString("0.###", CultureInfo.InvariantCulture) + " m" : d.ToString(CultureInfo.InvariantCulture)) :
            value.ToString();

        public override string ToString() => Definition.Name + "=" + (AsValueString() ?? "<none>");
    }

    public class CategorySet : IEnumerable<Category>
    {
        private readonly List<Category> items = new List<Category>();
        public bool Insert(Category c) { if (c == null || items.Contains(c)) return false; items.Add(c); return true; }
        public bool Contains(Category c) => items.Contains(c);
        public int Size => items.Count;
        public bool IsEmpty => items.Count == 0;
        public IEnumerator<Category> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class Binding { }

    public abstract class ElementBinding : Binding
    {
        protected ElementBinding(CategorySet categories) { Categories = categories; }
        public CategorySet Categories { get; set; }
    }

    public class InstanceBinding : ElementBinding { public InstanceBinding(CategorySet categories) : base(categories) { } }
    public class TypeBinding : ElementBinding { public TypeBinding(CategorySet categories) : base(categories) { } }

    /// <summary>
    /// The project parameters. An instance binding gives the parameter to every family instance and
    /// assembly of its categories, present and future.
    /// </summary>
    public class BindingMap
    {
        private readonly List<KeyValuePair<Definition, Binding>> map = new List<KeyValuePair<Definition, Binding>>();
        private Document document;
        internal void Attach(Document d) { document = d; }

        public int Size => map.Count;
        public bool Contains(Definition key) => map.Any(p => p.Key.Name == key.Name);
        public Binding get_Item(Definition key) => map.FirstOrDefault(p => p.Key.Name == key.Name).Value;

        public bool Insert(Definition key, Binding item) => Insert(key, item, GroupTypeId.Data);
        public bool Insert(Definition key, Binding item, ForgeTypeId groupTypeId)
        {
            if (Contains(key)) return false;
            // In the project the parameter is an internal definition of the same name and spec.
            var internalDefinition = new InternalDefinition(key.Name, key.GetDataType());
            map.Add(new KeyValuePair<Definition, Binding>(internalDefinition, item));
            if (document != null)
            {
                document.Record(() => map.RemoveAll(p => p.Key == internalDefinition));
                foreach (Element e in document.AllElements) ApplyTo(e);
                document.Application.log.Add("bind parameter " + key.Name);
            }
            return true;
        }

        public bool ReInsert(Definition key, Binding item) { map.RemoveAll(p => p.Key.Name == key.Name); return Insert(key, item); }

        internal void ApplyTo(Element e)
        {
            if (!(e is FamilyInstance) && !(e is AssemblyInstance)) return;
            foreach (var p in map)
                if (p.Value is InstanceBinding ib && e.Category != null && ib.Categories.Any(c => c.Id == e.Category.Id) && e.LookupParameter(p.Key.Name) == null)
                    e.AddParameter(p.Key);
        }

        public DefinitionBindingMapIterator ForwardIterator() => new DefinitionBindingMapIterator(map);
    }

    public class DefinitionBindingMapIterator : IDisposable
    {
        private readonly List<KeyValuePair<Definition, Binding>> items;
        private int index = -1;
        internal DefinitionBindingMapIterator(List<KeyValuePair<Definition, Binding>> map) { items = map.ToList(); }
        public bool MoveNext() => ++index < items.Count;
        public void Reset() => index = -1;
        public Definition Key => items[index].Key;
        public object Current => items[index].Value;
        public void Dispose() { }
    }

    /// <summary>
    /// A shared parameters file, in the tab-separated text layout: "*GROUP ID NAME" and
    /// "*PARAM GUID NAME DATATYPE DATACATEGORY GROUP VISIBLE DESCRIPTION USERMODIFIABLE" headers,
    /// then GROUP and PARAM rows. New groups and definitions are written back to the file.
    /// </summary>
    public class DefinitionFile
    {
        internal DefinitionFile(string filename) { Filename = filename; Groups = new DefinitionGroups(this); Read(); }
        public string Filename { get; }
        public DefinitionGroups Groups { get; }

        private void Read()
        {
            var groupNames = new Dictionary<string, string>();
            foreach (string line in File.ReadAllLines(Filename))
            {
                string[] f = line.Split('\t');
                if (f[0] == "GROUP" && f.Length >= 3) { groupNames[f[1]] = f[2]; Groups.Add(new DefinitionGroup(this, f[2], int.Parse(f[1]))); }
                else if (f[0] == "PARAM" && f.Length >= 6)
                {
                    DefinitionGroup g = Groups.get_Item(groupNames[f[5]]);
                    g.Definitions.Add(new ExternalDefinition(f[2], SpecTypeId.FromName(f[3]), new Guid(f[1]), g));
                }
                else if (line.Length > 0 && !line.StartsWith("#") && !line.StartsWith("*") && f[0] != "META")
                    throw new Autodesk.Revit.Exceptions.InvalidOperationException("Not a shared parameters file: " + Filename);
            }
        }

        internal void Write()
        {
            using (var w = new StreamWriter(Filename))
            {
                w.WriteLine("# This is a Revit shared parameter file.");
                w.WriteLine("# Do not edit manually.");
                w.WriteLine("*META\tVERSION\tMINVERSION");
                w.WriteLine("META\t2\t1");
                w.WriteLine("*GROUP\tID\tNAME");
                foreach (DefinitionGroup g in Groups) w.WriteLine("GROUP\t" + g.Id + "\t" + g.Name);
                w.WriteLine("*PARAM\tGUID\tNAME\tDATATYPE\tDATACATEGORY\tGROUP\tVISIBLE\tDESCRIPTION\tUSERMODIFIABLE");
                foreach (DefinitionGroup g in Groups)
                    foreach (ExternalDefinition d in g.Definitions)
                        w.WriteLine("PARAM\t" + d.GUID + "\t" + d.Name + "\t" + SpecTypeId.ToName(d.GetDataType()) + "\t\t" + g.Id + "\t1\t" + d.Description + "\t1");
            }
        }
    }

    public class DefinitionGroups : IEnumerable<DefinitionGroup>
    {
        private readonly DefinitionFile file;
        private readonly List<DefinitionGroup> groups = new List<DefinitionGroup>();
        internal DefinitionGroups(DefinitionFile file) { this.file = file; }
        internal void Add(DefinitionGroup g) => groups.Add(g);
        public int Size => groups.Count;
        public DefinitionGroup get_Item(string name) => groups.FirstOrDefault(g => g.Name == name);
        public DefinitionGroup Create(string name)
        {
            var g = new DefinitionGroup(file, name, groups.Count == 0 ? 1 : groups.Max(x => x.Id) + 1);
            groups.Add(g);
            file.Write();
            return g;
        }
        public IEnumerator<DefinitionGroup> GetEnumerator() => groups.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class DefinitionGroup
    {
        internal DefinitionGroup(DefinitionFile file, string name, int id) { Name = name; Id = id; Definitions = new Definitions(file, this); }
        public string Name { get; }
        internal int Id { get; }
        public Definitions Definitions { get; }
    }

    public class Definitions : IEnumerable<Definition>
    {
        private readonly DefinitionFile file;
        private readonly DefinitionGroup group;
        private readonly List<Definition> items = new List<Definition>();
        internal Definitions(DefinitionFile file, DefinitionGroup group) { this.file = file; this.group = group; }
        internal void Add(Definition d) => items.Add(d);
        public int Size => items.Count;
        public Definition get_Item(string name) => items.FirstOrDefault(d => d.Name == name);
        public Definition Create(ExternalDefinitionCreationOptions options)
        {
            var d = new ExternalDefinition(options.Name, options.Type, options.GUID == Guid.Empty ? Guid.NewGuid() : options.GUID, group) { Description = options.Description };
            items.Add(d);
            file.Write();
            return d;
        }
        public IEnumerator<Definition> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}

namespace Autodesk.Revit.ApplicationServices
{
    using Autodesk.Revit.DB;

    /// <summary>The application as an add-in sees it at start-up.</summary>
    public class ControlledApplication
    {
        private readonly Application application;
        public ControlledApplication(Application application) { this.application = application; }
        public string VersionNumber => application.VersionNumber;
        public string VersionName => application.VersionName;
        public event EventHandler<DB.Events.ApplicationInitializedEventArgs> ApplicationInitialized;

        /// <summary>The stand-in's host calls this when start-up is over: ApplicationInitialized is raised with the Application as sender.</summary>
        public void RaiseApplicationInitialized() => ApplicationInitialized?.Invoke(application, new DB.Events.ApplicationInitializedEventArgs());
    }

    /// <summary>The Revit application: settings, shared parameters file, new family documents, and the stand-in's log of what was done.</summary>
    public class Application
    {
        /// <summary>What the add-in asked of the stand-in (families loaded, instances made, transactions), in order.</summary>
        public readonly List<string> log = new List<string>();

        public Creation.Application Create { get; } = new Creation.Application();
        public string SharedParametersFilename { get; set; } = "";
        public string VersionNumber => "2022";
        public string VersionName => "Revit 2022 (stand-in)";
        public string Language => "French";
        public string Username => Environment.UserName;

        public DefinitionFile OpenSharedParameterFile()
        {
            if (string.IsNullOrEmpty(SharedParametersFilename) || !File.Exists(SharedParametersFilename)) return null;
            return new DefinitionFile(SharedParametersFilename);
        }

        /// <summary>A new family document from a template (a stand-in .rft file, which must exist).</summary>
        public Document NewFamilyDocument(string templateFileName)
        {
            if (!File.Exists(templateFileName))
                throw new Autodesk.Revit.Exceptions.FileNotFoundException("The template " + templateFileName + " does not exist.");
            var d = new Document(this, "", true);
            // The template's family lines (its types and parameters) are those of the family saved from it.
            d.templateLines = File.ReadAllLines(templateFileName);
            log.Add("new family document from " + Path.GetFileName(templateFileName));
            return d;
        }

        public Document NewProjectDocument(string templateFileName) => new Document(this);
    }
}
