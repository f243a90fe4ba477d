// Stand-in for RobotOM (see RobotApplication.cs): the structure of a project, its node, bar and
// object servers and what they hold.
using System;
using System.Collections.Generic;
using System.Linq;

namespace RobotOM
{
    public class RobotStructure
    {
        public RobotStructure(RobotProjectPreferences preferences)
        {
            Labels = new RobotLabelServer(preferences);
            Nodes = new RobotNodeServer(Labels);
            Bars = new RobotBarServer(Labels, Nodes);
            Objects = new RobotObjObjectServer(Labels);
        }

        public RobotNodeServer Nodes { get; }
        public RobotBarServer Bars { get; }
        public RobotLabelServer Labels { get; }
        public RobotObjObjectServer Objects { get; }
    }

    /// <summary>What nodes, bars and objects share: the labels set on them, one per label type.</summary>
    public abstract class RobotLabelledElement
    {
        private readonly RobotLabelServer labelServer;
        private readonly Dictionary<IRobotLabelType, string> labels = new Dictionary<IRobotLabelType, string>();

        protected RobotLabelledElement(int number, RobotLabelServer labelServer)
        {
            Number = number;
            this.labelServer = labelServer;
        }

        public int Number { get; }

        /// <summary>Gives the element an existing label; a name the project does not know is refused.</summary>
        public void SetLabel(IRobotLabelType type, string name)
        {
            if (labelServer.Get(type, name) == null)
                throw new InvalidOperationException($"Label \"{name}\" ({type}) does not exist.");
            labels[type] = name;
        }

        /// <summary>The name of the label of this type set on the element, or null.</summary>
        public string GetLabelName(IRobotLabelType type)
        {
            return labels.TryGetValue(type, out var name) ? name : null;
        }
    }

    public interface IRobotNode
    {
        void SetLabel(IRobotLabelType type, string name);
    }

    public class RobotNode : RobotLabelledElement, IRobotNode
    {
        public RobotNode(int number, double x, double y, double z, RobotLabelServer labels) : base(number, labels)
        {
            X = x;
            Y = y;
            Z = z;
        }

        public double X { get; }
        public double Y { get; }
        public double Z { get; }
    }

    public interface IRobotBar
    {
        void SetLabel(IRobotLabelType type, string name);
    }

    public class RobotBar : RobotLabelledElement, IRobotBar
    {
        public RobotBar(int number, int startNode, int endNode, RobotLabelServer labels) : base(number, labels)
        {
            StartNode = startNode;
            EndNode = endNode;
        }

        public int StartNode { get; }
        public int EndNode { get; }
    }

    public interface IRobotObjObject
    {
        void Initialize();
        void SetLabel(IRobotLabelType type, string name);
        void Update();
    }

    /// <summary>An object drawn from a contour, such as a cladding.</summary>
    public class RobotObjObject : RobotLabelledElement, IRobotObjObject
    {
        public RobotObjObject(int number, IEnumerable<(double, double, double)> contour, RobotLabelServer labels) : base(number, labels)
        {
            Contour = contour.ToList();
        }

        public IReadOnlyList<(double X, double Y, double Z)> Contour { get; }

        /// <summary>The contour is kept as given; there is no mesh to build from it here.</summary>
        public void Initialize()
        {
        }

        /// <summary>Labels are held as soon as they are set; there is nothing left to apply.</summary>
        public void Update()
        {
        }
    }

    /// <summary>Numbered elements of one kind. FreeNumber is one past the highest number used.</summary>
    public abstract class RobotNumberedServer<T> where T : RobotLabelledElement
    {
        protected readonly SortedDictionary<int, T> items = new SortedDictionary<int, T>();

        public int FreeNumber { get { return items.Count == 0 ? 1 : items.Keys.Last() + 1; } }

        public object Get(int number)
        {
            return items.TryGetValue(number, out var item) ? item : null;
        }

        /// <summary>Every element held, in number order.</summary>
        public IEnumerable<T> All { get { return items.Values; } }

        protected void Add(T item)
        {
            if (item.Number <= 0 || items.ContainsKey(item.Number))
                throw new ArgumentException($"Number {item.Number} is not free.");
            items.Add(item.Number, item);
        }
    }

    public interface IRobotNodeServer
    {
        int FreeNumber { get; }
        void Create(int number, double x, double y, double z);
        object Get(int number);
    }

    public class RobotNodeServer : RobotNumberedServer<RobotNode>, IRobotNodeServer
    {
        private readonly RobotLabelServer labels;

        public RobotNodeServer(RobotLabelServer labels)
        {
            this.labels = labels;
        }

        public void Create(int number, double x, double y, double z)
        {
            Add(new RobotNode(number, x, y, z, labels));
        }
    }

    public interface IRobotBarServer
    {
        int FreeNumber { get; }
        void Create(int number, int startNode, int endNode);
        object Get(int number);
    }

    public class RobotBarServer : RobotNumberedServer<RobotBar>, IRobotBarServer
    {
        private readonly RobotLabelServer labels;
        private readonly RobotNodeServer nodes;

        public RobotBarServer(RobotLabelServer labels, RobotNodeServer nodes)
        {
            this.labels = labels;
            this.nodes = nodes;
        }

        /// <summary>A bar joins two nodes that exist.</summary>
        public void Create(int number, int startNode, int endNode)
        {
            if (nodes.Get(startNode) == null || nodes.Get(endNode) == null)
                throw new ArgumentException($"Bar {number}: node {startNode} or {endNode} does not exist.");
            Add(new RobotBar(number, startNode, endNode, labels));
        }
    }

    public class RobotObjObjectServer : RobotNumberedServer<RobotObjObject>
    {
        private readonly RobotLabelServer labels;

        public RobotObjObjectServer(RobotLabelServer labels)
        {
            this.labels = labels;
        }

        /// <summary>Makes an object from the points of the array, in their order.</summary>
        public void CreateContour(int number, RobotPointsArray points)
        {
            Add(new RobotObjObject(number, points.Points, labels));
        }
    }

    /// <summary>A list of points numbered from 1.</summary>
    public class RobotPointsArray
    {
        private (double, double, double)[] points = new (double, double, double)[0];

        public void SetSize(int size)
        {
            points = new (double, double, double)[size];
        }

        public void Set(int index, double x, double y, double z)
        {
            points[index - 1] = (x, y, z);
        }

        public IEnumerable<(double, double, double)> Points { get { return points; } }
    }
}
