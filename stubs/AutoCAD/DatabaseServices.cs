// Stand-in for the host's drawing database (Autodesk.AutoCAD.DatabaseServices): a plain in-memory
// list of objects (layers and the entities the runner's input describes), no drawing engine.
using System;
using System.Collections;
using System.Collections.Generic;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum OpenMode { ForRead, ForWrite, ForNotify }

    public struct ObjectId
    {
        private readonly DBObject obj;
        internal ObjectId(DBObject obj) { this.obj = obj; }
        public bool IsNull => obj == null;
        /// <summary>
        /// The open mode is ignored and the object always comes back editable, whereas AutoCAD
        /// enforces it, so writing to an object opened ForRead throws there.
        /// </summary>
        public DBObject GetObject(OpenMode mode)
        {
            if (obj == null) throw new Runtime.Exception("eNullObjectId");
            return obj;
        }
        public override string ToString() => obj == null ? "(0)" : "(" + obj.GetHashCode() + ")";
    }

    public class DBObject : IDisposable
    {
        public ObjectId ObjectId { get; internal set; }
        public void Dispose() { }
    }

    public class Entity : DBObject
    {
        public string Layer { get; set; } = "0";
        /// <summary>
        /// The base TransformBy ignores the matrix, so only a Line moves in this stub; AutoCAD
        /// transforms any entity.
        /// </summary>
        public virtual void TransformBy(Matrix3d transform) { }
    }

    public class Line : Entity
    {
        public Line() { }
        public Line(Point3d pointer1, Point3d pointer2) { StartPoint = pointer1; EndPoint = pointer2; }
        public Point3d StartPoint { get; set; }
        public Point3d EndPoint { get; set; }
        public override void TransformBy(Matrix3d transform)
        {
            StartPoint = StartPoint.TransformBy(transform);
            EndPoint = EndPoint.TransformBy(transform);
        }
    }

    public class LayerTableRecord : DBObject
    {
        public string Name { get; set; }
    }

    public class LayerTable : DBObject, IEnumerable<ObjectId>
    {
        internal readonly List<LayerTableRecord> Records = new List<LayerTableRecord>();
        public IEnumerator<ObjectId> GetEnumerator()
        {
            foreach (var r in Records) yield return r.ObjectId;
        }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Database
    {
        private readonly LayerTable layers = new LayerTable();

        public Database()
        {
            Add(layers);
            TransactionManager = new TransactionManager();
            AddLayer("0");
        }

        public TransactionManager TransactionManager { get; }
        public ObjectId LayerTableId => layers.ObjectId;

        internal ObjectId Add(DBObject obj)
        {
            obj.ObjectId = new ObjectId(obj);
            return obj.ObjectId;
        }

        // Layers come into being as the input names them (a picked object's layer, CLAYER).
        internal void AddLayer(string name)
        {
            if (layers.Records.Exists(r => string.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))) return;
            var rec = new LayerTableRecord { Name = name };
            Add(rec);
            layers.Records.Add(rec);
        }

        internal ObjectId AddEntity(Entity e)
        {
            AddLayer(e.Layer);
            return Add(e);
        }
    }

    public class TransactionManager
    {
        public Transaction StartTransaction() => new Transaction();
        public OpenCloseTransaction StartOpenCloseTransaction() => new OpenCloseTransaction();
    }

    public class Transaction : IDisposable
    {
        public DBObject GetObject(ObjectId id, OpenMode mode) => id.GetObject(mode);
        /// <summary>
        /// Commit and Dispose do nothing here because edits are already live on the objects, so
        /// disposing without Commit keeps them, unlike AutoCAD, where that aborts the transaction
        /// and rolls them back.
        /// </summary>
        public void Commit() { }
        public void Dispose() { }
    }

    public class OpenCloseTransaction : Transaction { }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    // A value handed between LISP and the add-in, with its type code.
    public struct TypedValue
    {
        public TypedValue(int typeCode, object value) { TypeCode = typeCode; Value = value; }
        public int TypeCode { get; }
        public object Value { get; }
    }

    public class ResultBuffer : IEnumerable<TypedValue>, IDisposable
    {
        private readonly List<TypedValue> values = new List<TypedValue>();
        public ResultBuffer() { }
        public ResultBuffer(params TypedValue[] values) { this.values.AddRange(values); }
        public void Add(TypedValue value) { values.Add(value); }
        public TypedValue[] AsArray() => values.ToArray();
        public IEnumerator<TypedValue> GetEnumerator() => values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        public void Dispose() { }
    }
}
