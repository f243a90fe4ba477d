// Stand-in for the host's command-line prompts (Autodesk.AutoCAD.EditorInput): each prompt is
// answered by the next line of the runner's input, as a user types it at the command line.
using System;
using System.Globalization;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.EditorInput
{
    public enum PromptStatus { None, OK, Cancel, Error }

    public abstract class PromptOptions
    {
        protected PromptOptions(string message) { Message = message; }
        public string Message { get; set; }
    }

    public class PromptPointOptions : PromptOptions
    {
        public PromptPointOptions(string message) : base(message) { }
        public bool UseBasePoint { get; set; }
        public Point3d BasePoint { get; set; }
    }

    public class PromptEntityOptions : PromptOptions
    {
        private string rejectMessage;
        public PromptEntityOptions(string message) : base(message) { }
        /// <summary>
        /// The reject message is stored but never shown, whereas AutoCAD prints it when the picked
        /// object is not of an allowed class.
        /// </summary>
        public void SetRejectMessage(string message) { rejectMessage = message; }
    }

    public class PromptResult
    {
        internal PromptResult(PromptStatus status) { Status = status; }
        public PromptStatus Status { get; }
    }

    public class PromptPointResult : PromptResult
    {
        internal PromptPointResult(PromptStatus status, Point3d value) : base(status) { Value = value; }
        public Point3d Value { get; }
    }

    public class PromptEntityResult : PromptResult
    {
        internal PromptEntityResult(PromptStatus status, ObjectId id) : base(status) { ObjectId = id; }
        public ObjectId ObjectId { get; }
    }

    public class Editor
    {
        private readonly Document document;
        internal Editor(Document document) { this.document = document; }

        public void WriteMessage(string message) { AcadStandIn.Session.Log(message); }

        public PromptPointResult GetPoint(string message) => GetPoint(new PromptPointOptions(message));

        // Input "x,y" or "x,y,z" (dot decimals); "@dx,dy[,dz]" is relative to the base point;
        // an empty line or end of input cancels.
        public PromptPointResult GetPoint(PromptPointOptions options)
        {
            while (true)
            {
                string line = AcadStandIn.Session.Prompt(options.Message);
                if (string.IsNullOrWhiteSpace(line)) return new PromptPointResult(PromptStatus.Cancel, default(Point3d));
                line = line.Trim();
                bool relative = line.StartsWith("@");
                string[] parts = line.TrimStart('@').Split(',');
                var c = new double[3];
                bool ok = parts.Length >= 2 && parts.Length <= 3;
                for (int i = 0; ok && i < parts.Length; i++)
                    ok = double.TryParse(parts[i].Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out c[i]);
                if (!ok)
                {
                    AcadStandIn.Session.Log("Point or option keyword required.");
                    continue;
                }
                var p = new Point3d(c[0], c[1], c[2]);
                if (relative && options.UseBasePoint)
                    p = new Point3d(options.BasePoint.X + c[0], options.BasePoint.Y + c[1], options.BasePoint.Z + c[2]);
                return new PromptPointResult(PromptStatus.OK, p);
            }
        }

        // Input: the layer of the picked object; an empty line or end of input cancels.
        public PromptEntityResult GetEntity(PromptEntityOptions options)
        {
            // Each pick creates a new Line on the typed layer and adds it to the database, rather
            // than selecting an entity already in the drawing as AutoCAD does.
            string line = AcadStandIn.Session.Prompt(options.Message);
            if (string.IsNullOrWhiteSpace(line)) return new PromptEntityResult(PromptStatus.Cancel, default(ObjectId));
            var picked = new Line { Layer = line.Trim() };
            return new PromptEntityResult(PromptStatus.OK, document.Database.AddEntity(picked));
        }
    }
}
