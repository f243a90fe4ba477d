// Stand-in for part of Revit's RevitAPI assembly (Autodesk.Revit.DB): elements, ids, categories,
// locations, families, family instances, assemblies, levels and views, kept in memory by Document.
// Only the members the VALRATIA add-in calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB.ExtensibleStorage;

namespace Autodesk.Revit.DB
{
    public class ElementId : IComparable<ElementId>, IEquatable<ElementId>
    {
        public ElementId(int id) { Value = id; }
        public ElementId(long id) { Value = id; }
        public ElementId(BuiltInCategory category) { Value = (long)category; }
        public ElementId(BuiltInParameter parameter) { Value = (long)parameter; }

        public long Value { get; }
        public int IntegerValue => (int)Value;
        public static ElementId InvalidElementId => new ElementId(-1);

        public int CompareTo(ElementId other) => Value.CompareTo(other.Value);
        public bool Equals(ElementId other) => !(other is null) && other.Value == Value;
        public override bool Equals(object obj) => Equals(obj as ElementId);
        public override int GetHashCode() => Value.GetHashCode();
        public static bool operator ==(ElementId a, ElementId b) => a is null ? b is null : a.Equals(b);
        public static bool operator !=(ElementId a, ElementId b) => !(a == b);
        public override string ToString() => Value.ToString();
    }

    public enum BuiltInCategory
    {
        INVALID = -1,
        OST_GenericModel = -2000151,
        OST_SpecialityEquipment = -2001350,
        OST_StructuralFraming = -2001320,
        OST_StructuralColumns = -2001330,
        OST_ProjectBasePoint = -2001271,
        OST_Levels = -2000240,
        OST_Views = -2000279,
        OST_Assemblies = -2000267,
        OST_IOSModelGroups = -2000095,
    }

    public enum BuiltInParameter
    {
        INVALID = -1,
        ELEM_FAMILY_AND_TYPE_PARAM = -1002052,
        ELEM_FAMILY_PARAM = -1002051,
        ELEM_TYPE_PARAM = -1002050,
        ALL_MODEL_INSTANCE_COMMENTS = -1010106,
    }

    public class Category
    {
        internal Category(BuiltInCategory bic, string name) { Id = new ElementId(bic); Name = name; BuiltInCategory = bic; }
        public ElementId Id { get; }
        public string Name { get; }
        public BuiltInCategory BuiltInCategory { get; }
        /// <summary>
        /// Fixed values for every category in this stub, while Revit reports whether a category
        /// allows bound parameters and which category type it has case by case.
        /// </summary>
        public bool AllowsBoundParameters => true;
        public CategoryType CategoryType => CategoryType.Model;

        /// <summary>
        /// Names are always these French labels here; Revit gives category names in the language of
        /// its user interface.
        /// </summary>
        internal static readonly Dictionary<BuiltInCategory, string> Names = new Dictionary<BuiltInCategory, string>
        {
            { BuiltInCategory.OST_GenericModel, "Modèles génériques" },
            { BuiltInCategory.OST_SpecialityEquipment, "Equipement spécialisé" },
            { BuiltInCategory.OST_StructuralFraming, "Ossature" },
            { BuiltInCategory.OST_StructuralColumns, "Poteaux porteurs" },
            { BuiltInCategory.OST_ProjectBasePoint, "Point de base du projet" },
            { BuiltInCategory.OST_Levels, "Niveaux" },
            { BuiltInCategory.OST_Views, "Vues" },
            { BuiltInCategory.OST_Assemblies, "Assemblages" },
            { BuiltInCategory.OST_IOSModelGroups, "Groupes de modèles" },
        };
    }

    public enum CategoryType { Invalid, Model, Annotation, Internal, AnalyticalModel }

    public class Categories : IEnumerable<Category>
    {
        private readonly Dictionary<BuiltInCategory, Category> categories =
            Category.Names.ToDictionary(p => p.Key, p => new Category(p.Key, p.Value));
        public Category get_Item(BuiltInCategory bic) => categories.TryGetValue(bic, out var c) ? c : null;
        public Category get_Item(string name) => categories.Values.FirstOrDefault(c => c.Name == name);
        public IEnumerator<Category> GetEnumerator() => categories.Values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Settings
    {
        public Categories Categories { get; } = new Categories();
    }

    public class Element : IDisposable
    {
        internal readonly Dictionary<string, Parameter> parameters = new Dictionary<string, Parameter>();
        internal readonly Dictionary<Guid, Entity> entities = new Dictionary<Guid, Entity>();
        private string name;

        protected Element(Document document) { Document = document; }

        public Document Document { get; }
        public ElementId Id { get; internal set; }
        /// <summary>
        /// The setter records an undo step but has no transaction check, unlike Revit, which
        /// refuses to change an element outside an open transaction.
        /// </summary>
        public virtual string Name { get => name; set { string old = name; Document?.Record(() => name = old); name = value; } }
        public Category Category { get; internal set; }
        public virtual Location Location { get; internal set; }
        public ElementId LevelId { get; internal set; } = ElementId.InvalidElementId;
        public ElementId AssemblyInstanceId { get; internal set; } = ElementId.InvalidElementId;
        public ElementId GroupId { get; internal set; } = ElementId.InvalidElementId;
        public bool Pinned { get; set; }
        public bool IsValidObject => Document != null && Document.Contains(Id);
        /// <summary>
        /// Built from the id in this stub, unlike Revit, whose unique id is a GUID-based string.
        /// </summary>
        public string UniqueId => "stand-in-" + Id;

        public IEnumerable<Parameter> Parameters => parameters.Values;
        public virtual Parameter LookupParameter(string name) => parameters.TryGetValue(name, out var p) ? p : null;
        public IList<Parameter> GetParameters(string name) => parameters.TryGetValue(name, out var p) ? new List<Parameter> { p } : new List<Parameter>();
        /// <summary>
        /// Only the comments parameter is found here; every other built-in parameter gives null,
        /// while Revit looks up whichever built-in parameter the element has.
        /// </summary>
        public Parameter get_Parameter(BuiltInParameter bip)
        {
            if (bip == BuiltInParameter.ALL_MODEL_INSTANCE_COMMENTS) return LookupParameter("Commentaires");
            return null;
        }

        public virtual ElementId GetTypeId() => ElementId.InvalidElementId;

        public virtual BoundingBoxXYZ get_BoundingBox(View view) => null;
        public virtual GeometryElement get_Geometry(Options options) => new GeometryElement(new GeometryObject[0]);

        public Entity GetEntity(Schema schema) => entities.TryGetValue(schema.GUID, out var e) ? e : new Entity();
        public void SetEntity(Entity entity)
        {
            Document.CheckModifiable();
            Guid g = entity.SchemaGUID;
            bool had = entities.TryGetValue(g, out var old);
            Document.Record(() => { if (had) entities[g] = old; else entities.Remove(g); });
            entities[g] = entity;
        }
        /// <summary>
        /// No transaction check and no undo record here, unlike SetEntity and unlike Revit, which
        /// requires an open transaction to delete an entity.
        /// </summary>
        public bool DeleteEntity(Schema schema) => entities.Remove(schema.GUID);

        internal Parameter AddParameter(Definition definition, object value = null)
        {
            var p = new Parameter(this, definition);
            if (value != null) p.value = value;
            parameters[definition.Name] = p;
            return p;
        }

        /// <summary>
        /// Empty in this stub; in Revit, Dispose releases the managed wrapper's native object.
        /// </summary>
        public void Dispose() { }
        public override string ToString() => GetType().Name + " " + Id + " \"" + Name + "\"";
    }

    public class ElementType : Element
    {
        protected ElementType(Document document) : base(document) { }
        public string FamilyName { get; internal set; }
    }

    public abstract class Location : IDisposable
    {
        internal Element owner;
        public virtual bool Move(XYZ translation) { ElementTransformUtils.MoveElement(owner.Document, owner.Id, translation); return true; }
        public virtual bool Rotate(Line axis, double angle) { ElementTransformUtils.RotateElement(owner.Document, owner.Id, axis, angle); return true; }
        public void Dispose() { }
    }

    public class LocationPoint : Location
    {
        internal XYZ point = XYZ.Zero;
        internal double rotation;
        public XYZ Point
        {
            get => point;
            set { owner.Document.CheckModifiable(); var old = point; owner.Document.Record(() => point = old); point = value; }
        }
        public double Rotation => rotation;
    }

    public class LocationCurve : Location
    {
        /// <summary>
        /// Set with no transaction check or undo record, unlike Revit.
        /// </summary>
        public Curve Curve { get; set; }
    }

    /// <summary>A family loaded into a project, with its types.</summary>
    public class Family : Element
    {
        internal Family(Document document) : base(document) { Category = document.Settings.Categories.get_Item(BuiltInCategory.OST_GenericModel); }
        internal readonly List<ElementId> symbolIds = new List<ElementId>();
        internal string path;
        internal List<FamilyParameterSpec> instanceParameters = new List<FamilyParameterSpec>();
        public ISet<ElementId> GetFamilySymbolIds() => new HashSet<ElementId>(symbolIds);
        public bool IsEditable => true;
        public bool IsInPlace => false;
        public Category FamilyCategory => Category;
    }

    internal class FamilyParameterSpec
    {
        public string Name;
        public ForgeTypeId Spec;
        public object Default;
    }

    public class FamilySymbol : ElementType
    {
        internal FamilySymbol(Document document, Family family) : base(document) { Family = family; Category = family.Category; FamilyName = family.Name; }
        public Family Family { get; }
        public bool IsActive { get; private set; }
        public void Activate() { Document.CheckModifiable(); IsActive = true; Document.Record(() => IsActive = false); }
        internal BoundingBoxXYZ box;
    }

    public class FamilyInstance : Element
    {
        internal FamilyInstance(Document document, FamilySymbol symbol) : base(document)
        {
            Symbol = symbol;
            Category = symbol.Category;
            Location = new LocationPoint { owner = this };
        }

        /// <summary>Placement: origin and basis; kept in step with the LocationPoint.</summary>
        internal Transform transform = Transform.Identity;
        internal readonly List<ElementId> subComponentIds = new List<ElementId>();

        public FamilySymbol Symbol { get; internal set; }
        public override string Name { get => Symbol.Name; set { } }
        public override ElementId GetTypeId() => Symbol.Id;
        public Element Host { get; internal set; }
        public Element SuperComponent { get; internal set; }
        public Structure.StructuralType StructuralType { get; internal set; }
        public bool Mirrored => transform.HasReflection;
        /// <summary>
        /// Always true here, while Revit answers from the family's flip settings.
        /// </summary>
        public bool CanFlipHand => true;
        public bool CanFlipFacing => true;
        public XYZ HandOrientation => transform.BasisX;
        public XYZ FacingOrientation => transform.BasisY;

        public Transform GetTransform() => new Transform(transform);
        public Transform GetTotalTransform() => new Transform(transform);
        public ICollection<ElementId> GetSubComponentIds() => new List<ElementId>(subComponentIds);

        public override Parameter LookupParameter(string name) => base.LookupParameter(name);

        public override BoundingBoxXYZ get_BoundingBox(View view)
        {
            BoundingBoxXYZ local = Symbol.box ?? new BoundingBoxXYZ { Min = XYZ.Zero, Max = XYZ.Zero };
            var corners = new List<XYZ>();
            foreach (double x in new[] { local.Min.X, local.Max.X })
                foreach (double y in new[] { local.Min.Y, local.Max.Y })
                    foreach (double z in new[] { local.Min.Z, local.Max.Z })
                        corners.Add(transform.OfPoint(new XYZ(x, y, z)));
            return new BoundingBoxXYZ
            {
                Min = new XYZ(corners.Min(c => c.X), corners.Min(c => c.Y), corners.Min(c => c.Z)),
                Max = new XYZ(corners.Max(c => c.X), corners.Max(c => c.Y), corners.Max(c => c.Z))
            };
        }

        /// <summary>
        /// Returns only one GeometryInstance with no symbol geometry, unlike Revit, which gives the
        /// family's actual solids and curves.
        /// </summary>
        public override GeometryElement get_Geometry(Options options) =>
            new GeometryElement(new GeometryObject[] { new GeometryInstance(GetTransform()) });
    }

    public class AssemblyInstance : Element
    {
        internal AssemblyInstance(Document document) : base(document) { Location = new LocationPoint { owner = this }; }
        internal readonly List<ElementId> memberIds = new List<ElementId>();
        internal string typeName;

        public string AssemblyTypeName
        {
            get => typeName;
            set { Document.CheckModifiable(); var old = typeName; Document.Record(() => typeName = old); typeName = value; }
        }
        public override string Name { get => typeName; set => AssemblyTypeName = value; }
        public ElementId NamingCategoryId { get; internal set; }
        public ICollection<ElementId> GetMemberIds() => new List<ElementId>(memberIds);

        public static AssemblyInstance Create(Document document, ICollection<ElementId> assemblyMemberIds, ElementId namingCategoryId)
        {
            document.CheckModifiable();
            if (assemblyMemberIds == null || assemblyMemberIds.Count == 0)
                throw new Autodesk.Revit.Exceptions.ArgumentException("assemblyMemberIds is empty.");
            var a = new AssemblyInstance(document) { NamingCategoryId = namingCategoryId };
            a.Category = document.Settings.Categories.get_Item(BuiltInCategory.OST_Assemblies);
            document.Add(a);
            a.typeName = "Assemblage " + a.Id;
            foreach (ElementId id in assemblyMemberIds)
            {
                Element e = document.GetElement(id) ?? throw new Autodesk.Revit.Exceptions.ArgumentException("No element " + id);
                if (e.AssemblyInstanceId != ElementId.InvalidElementId)
                    throw new Autodesk.Revit.Exceptions.ArgumentException("Element " + id + " is already in an assembly.");
                a.memberIds.Add(id);
                e.AssemblyInstanceId = a.Id;
            }
            // The assembly's origin is the centre of its members' points, at the lowest level.
            var pts = assemblyMemberIds.Select(id => (document.GetElement(id).Location as LocationPoint)?.Point).Where(p => p != null).ToList();
            if (pts.Count > 0)
                ((LocationPoint)a.Location).point = new XYZ(pts.Average(p => p.X), pts.Average(p => p.Y), pts.Min(p => p.Z));
            return a;
        }

        /// <summary>Two assemblies are the same when their members have the same types at the same places relative to the assembly.</summary>
        public static AssemblyDifference CompareAssemblyInstances(AssemblyInstance a, AssemblyInstance b)
        {
            Func<AssemblyInstance, List<string>> sig = ai =>
            {
                XYZ o = ((LocationPoint)ai.Location).Point;
                return ai.memberIds.Select(id => ai.Document.GetElement(id))
                    .Select(e => e.Name + "@" + ((e.Location as LocationPoint)?.Point - o)?.ToString())
                    .OrderBy(s => s).ToList();
            };
            // Any mismatch yields AssemblyDifferenceMemberCount here, while Revit picks the
            // difference class by the kind of difference found.
            return sig(a).SequenceEqual(sig(b)) ? (AssemblyDifference)new AssemblyDifferenceNone() : new AssemblyDifferenceMemberCount();
        }
    }

    public class AssemblyDifference { }
    public class AssemblyDifferenceNone : AssemblyDifference { }
    public class AssemblyDifferenceMemberCount : AssemblyDifference { }

    public class Group : Element
    {
        internal Group(Document document) : base(document) { }
        internal readonly List<ElementId> memberIds = new List<ElementId>();
        public IList<ElementId> GetMemberIds() => new List<ElementId>(memberIds);
    }

    public class Level : Element
    {
        /// <summary>
        /// A public constructor in this stub; Revit creates levels through Level.Create.
        /// </summary>
        public Level(Document document, string name, double elevation) : base(document)
        {
            Name = name; Elevation = elevation;
            Category = document.Settings.Categories.get_Item(BuiltInCategory.OST_Levels);
        }
        public double Elevation { get; set; }
        /// <summary>
        /// Equal to Elevation here, while Revit measures it from the project base point.
        /// </summary>
        public double ProjectElevation => Elevation;
    }

    public class BasePoint : Element
    {
        internal BasePoint(Document document) : base(document)
        {
            Category = document.Settings.Categories.get_Item(BuiltInCategory.OST_ProjectBasePoint);
        }
        public XYZ Position { get; internal set; } = XYZ.Zero;
        public XYZ SharedPosition { get; internal set; } = XYZ.Zero;
        public bool IsShared { get; internal set; }
    }

    public class ProjectLocation : Element
    {
        internal ProjectLocation(Document document) : base(document) { Name = "Interne"; }
        public Transform GetTransform() => Transform.Identity;
        /// <summary>
        /// Returns zeros whatever the point, and GetTransform is always the identity, unlike Revit,
        /// which applies the project's stored coordinates.
        /// </summary>
        public ProjectPosition GetProjectPosition(XYZ point) => new ProjectPosition(0, 0, 0, 0);
    }

    public class ProjectPosition
    {
        public ProjectPosition(double ew, double ns, double elevation, double angle) { EastWest = ew; NorthSouth = ns; Elevation = elevation; Angle = angle; }
        public double EastWest { get; set; }
        public double NorthSouth { get; set; }
        public double Elevation { get; set; }
        public double Angle { get; set; }
    }

    /// <summary>The set of elements handed to a command (Revit passes an empty one).</summary>
    public class ElementSet : IEnumerable
    {
        private readonly List<Element> items = new List<Element>();
        public void Insert(Element e) => items.Add(e);
        public int Size => items.Count;
        public bool IsEmpty => items.Count == 0;
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
}
