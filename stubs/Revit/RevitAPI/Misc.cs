// Stand-in for part of Revit's RevitAPI assembly: references (what a pick returns), extensible
// storage (schemas and entities kept on elements), the exceptions, the command attributes and the
// events namespaces the add-in imports. Only the members the VALRATIA add-in calls.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.Revit.DB
{
    /// <summary>What a pick returns: the element and the point picked on it.</summary>
    public class Reference
    {
        public Reference(Element element) { ElementId = element.Id; GlobalPoint = (element.Location as LocationPoint)?.Point; }
        public Reference(ElementId elementId, XYZ globalPoint) { ElementId = elementId; GlobalPoint = globalPoint; }
        public ElementId ElementId { get; }
        /// <summary>
        /// Always the invalid id in this stub, whereas Revit gives the element's id inside the
        /// linked model when the reference points into a link.
        /// </summary>
        public ElementId LinkedElementId => ElementId.InvalidElementId;
        public XYZ GlobalPoint { get; }
        public UV UVPoint => null;
    }

    /// <summary>The project's units (the add-in only names the type).</summary>
    public class Units { }

    /// <summary>Something that can be hidden or disposed (for `using`).</summary>
    public abstract class APIObject : IDisposable
    {
        public bool IsReadOnly => false;
        /// <summary>
        /// Does nothing in this stub, whereas Revit's Dispose releases the object it wraps.
        /// </summary>
        public void Dispose() { }
    }
}

namespace Autodesk.Revit.DB.ExtensibleStorage
{
    public enum AccessLevel { Public, Vendor, Application }

    public class Schema
    {
        private static readonly Dictionary<Guid, Schema> schemas = new Dictionary<Guid, Schema>();
        internal readonly Dictionary<string, Field> fields = new Dictionary<string, Field>();

        internal Schema(Guid guid, string name) { GUID = guid; SchemaName = name; }
        public Guid GUID { get; }
        public string SchemaName { get; }
        public string VendorId { get; internal set; }
        public AccessLevel ReadAccessLevel { get; internal set; }
        public AccessLevel WriteAccessLevel { get; internal set; }

        public static Schema Lookup(Guid guid) => schemas.TryGetValue(guid, out var s) ? s : null;
        internal static void Register(Schema s) => schemas[s.GUID] = s;
        public Field GetField(string name) => fields.TryGetValue(name, out var f) ? f : null;
        public IList<Field> ListFields() => fields.Values.ToList();
        public static IList<Schema> ListSchemas() => schemas.Values.ToList();
        /// <summary>
        /// Always true in this stub, unlike Revit, which reports false once the schema object is no
        /// longer valid.
        /// </summary>
        public bool IsValidObject => true;
    }

    public class Field
    {
        internal Field(Schema schema, string name, Type valueType, Type keyType) { Schema = schema; FieldName = name; ValueType = valueType; KeyType = keyType; }
        public Schema Schema { get; }
        public string FieldName { get; }
        public Type ValueType { get; }
        public Type KeyType { get; }
        public string Documentation { get; internal set; }
    }

    public class FieldBuilder
    {
        private readonly Field field;
        internal FieldBuilder(Field field) { this.field = field; }
        public FieldBuilder SetDocumentation(string text) { field.Documentation = text; return this; }
        /// <summary>
        /// The spec is ignored in this stub, whereas Revit records it as the unit spec of the
        /// field.
        /// </summary>
        public FieldBuilder SetSpec(ForgeTypeId spec) => this;
    }

    public class SchemaBuilder
    {
        private readonly Guid guid;
        private readonly List<Field> fields = new List<Field>();
        private string name, vendor;
        private AccessLevel read, write;
        private Schema schema;

        public SchemaBuilder(Guid guid) { this.guid = guid; }
        public SchemaBuilder SetReadAccessLevel(AccessLevel a) { read = a; return this; }
        public SchemaBuilder SetWriteAccessLevel(AccessLevel a) { write = a; return this; }
        public SchemaBuilder SetVendorId(string v) { vendor = v; return this; }
        public SchemaBuilder SetSchemaName(string n) { name = n; return this; }
        /// <summary>
        /// Ignored in this stub, whereas Revit keeps the text as the schema's documentation.
        /// </summary>
        public SchemaBuilder SetDocumentation(string d) => this;
        public FieldBuilder AddSimpleField(string fieldName, Type fieldType) => Add(fieldName, fieldType, null);
        public FieldBuilder AddMapField(string fieldName, Type keyType, Type valueType) => Add(fieldName, valueType, keyType);
        public FieldBuilder AddArrayField(string fieldName, Type fieldType) => Add(fieldName, fieldType, null);

        private FieldBuilder Add(string fieldName, Type valueType, Type keyType)
        {
            schema = schema ?? new Schema(guid, name);
            var f = new Field(schema, fieldName, valueType, keyType);
            fields.Add(f);
            return new FieldBuilder(f);
        }

        public Schema Finish()
        {
            if (string.IsNullOrEmpty(name)) throw new Autodesk.Revit.Exceptions.InvalidOperationException("The schema has no name.");
            if (Schema.Lookup(guid) != null) throw new Autodesk.Revit.Exceptions.InvalidOperationException("A schema with this GUID exists.");
            schema = schema ?? new Schema(guid, name);
            var s = new Schema(guid, name) { VendorId = vendor, ReadAccessLevel = read, WriteAccessLevel = write };
            foreach (var f in fields) s.fields[f.FieldName] = new Field(s, f.FieldName, f.ValueType, f.KeyType) { Documentation = f.Documentation };
            Schema.Register(s);
            return s;
        }
    }

    /// <summary>Values of a schema's fields; an entity read from an element with none stored has an empty GUID.</summary>
    public class Entity
    {
        private readonly Dictionary<string, object> values = new Dictionary<string, object>();
        public Entity() { SchemaGUID = Guid.Empty; }
        public Entity(Schema schema) { Schema = schema; SchemaGUID = schema.GUID; }
        public Entity(Guid guid) { SchemaGUID = guid; Schema = Schema.Lookup(guid); }

        public Guid SchemaGUID { get; }
        public Schema Schema { get; }
        public bool IsValid() => SchemaGUID != Guid.Empty;

        /// <summary>
        /// Neither Set overload here checks the value's type against the field's type, which Revit
        /// does before storing the value.
        /// </summary>
        public void Set<T>(Field field, T value) => values[field.FieldName] = value;
        public void Set<T>(string fieldName, T value) => values[fieldName] = value;
        public T Get<T>(Field field) => Get<T>(field.FieldName);
        public T Get<T>(string fieldName)
        {
            if (!IsValid()) throw new Autodesk.Revit.Exceptions.InvalidOperationException("The entity is not valid.");
            return values.TryGetValue(fieldName, out var v) ? (T)v : default(T);
        }
    }
}

namespace Autodesk.Revit.DB.Events
{
    public class DocumentChangedEventArgs : EventArgs { }
    public class ApplicationInitializedEventArgs : EventArgs { }
}
namespace Autodesk.Revit.DB.Plumbing { public class Pipe { } }
namespace Autodesk.Revit.DB.Mechanical { public class Duct { } }
namespace Autodesk.Revit.DB.Electrical { public class Conduit { } }

namespace Autodesk.Revit.Attributes
{
    public enum TransactionMode { Manual, ReadOnly }
    public enum RegenerationOption { Manual }
    public enum JournalingMode { UsingCommandData, NoCommandData }

    [AttributeUsage(AttributeTargets.Class)]
    public class TransactionAttribute : Attribute
    {
        public TransactionAttribute(TransactionMode mode) { Mode = mode; }
        public TransactionMode Mode { get; }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class RegenerationAttribute : Attribute
    {
        public RegenerationAttribute(RegenerationOption option) { Option = option; }
        public RegenerationOption Option { get; }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class JournalingAttribute : Attribute
    {
        public JournalingAttribute(JournalingMode mode) { Mode = mode; }
        public JournalingMode Mode { get; }
    }
}

namespace Autodesk.Revit.Exceptions
{
    public class ApplicationException : System.ApplicationException
    {
        public ApplicationException() { }
        public ApplicationException(string message) : base(message) { }
    }
    /// <summary>Thrown when the user cancels a pick (Esc).</summary>
    public class OperationCanceledException : ApplicationException
    {
        public OperationCanceledException() : base("The user aborted the pick operation.") { }
        public OperationCanceledException(string message) : base(message) { }
    }
    public class FileNotFoundException : ApplicationException { public FileNotFoundException(string message) : base(message) { } }
    public class ArgumentException : System.ArgumentException { public ArgumentException(string message) : base(message) { } }
    public class ArgumentNullException : System.ArgumentNullException { public ArgumentNullException(string paramName) : base(paramName) { } }
    public class InvalidOperationException : System.InvalidOperationException { public InvalidOperationException(string message) : base(message) { } }
    public class ModificationOutsideTransactionException : InvalidOperationException { public ModificationOutsideTransactionException(string message) : base(message) { } }
}
