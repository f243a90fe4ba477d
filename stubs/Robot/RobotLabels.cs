// Stand-in for RobotOM (see RobotApplication.cs): labels (sections, releases, materials, supports,
// claddings) and the user database they come from.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace RobotOM
{
    public enum IRobotLabelType
    {
        I_LT_BAR_SECTION,
        I_LT_BAR_RELEASE,
        I_LT_BAR_MATERIAL,
        I_LT_NODE_SUPPORT,
        I_LT_CLADDING
    }

    public interface IRobotLabel
    {
        IRobotLabelType Type { get; }
        string Name { get; }
        object Data { get; }
    }

    public class RobotLabel : IRobotLabel
    {
        public RobotLabel(IRobotLabelType type, string name)
        {
            Type = type;
            Name = name;
            if (type == IRobotLabelType.I_LT_NODE_SUPPORT)
                Data = new RobotNodeSupportData();
        }

        public IRobotLabelType Type { get; }
        public string Name { get; }
        public object Data { get; }
    }

    public interface IRobotNodeSupportData
    {
        int UX { get; set; }
        int UY { get; set; }
        int UZ { get; set; }
        int RX { get; set; }
        int RY { get; set; }
        int RZ { get; set; }
        bool GlobalCoordSystem { get; set; }
        double Alpha { get; set; }
    }

    /// <summary>Which directions a support blocks (1) or leaves free (0), and how it is turned.</summary>
    public class RobotNodeSupportData : IRobotNodeSupportData
    {
        public int UX { get; set; }
        public int UY { get; set; }
        public int UZ { get; set; }
        public int RX { get; set; }
        public int RY { get; set; }
        public int RZ { get; set; }
        public bool GlobalCoordSystem { get; set; }
        public double Alpha { get; set; }
    }

    public interface IRobotLabelServer
    {
        IRobotLabel Get(IRobotLabelType type, string name);
        IRobotLabel Create(IRobotLabelType type, string name);
        void Store(IRobotLabel label);
    }

    /// <summary>
    /// The labels of a project: those stored in it, and those of the user database. Section labels
    /// of the user database are found only while "User" is the current sections database.
    /// </summary>
    public class RobotLabelServer : IRobotLabelServer
    {
        private const string UserDatabase = "User";
        private readonly RobotProjectPreferences preferences;
        private readonly Dictionary<(IRobotLabelType, string), IRobotLabel> stored = new Dictionary<(IRobotLabelType, string), IRobotLabel>();
        private readonly HashSet<(IRobotLabelType, string)> userDatabase;

        public RobotLabelServer(RobotProjectPreferences preferences)
        {
            this.preferences = preferences;
            userDatabase = new HashSet<(IRobotLabelType, string)>(LireBaseUtilisateur());
        }

        public IRobotLabel Get(IRobotLabelType type, string name)
        {
            if (stored.TryGetValue((type, name), out var label))
                return label;
            if (!userDatabase.Contains((type, name)))
                return null;
            if (type == IRobotLabelType.I_LT_BAR_SECTION
                && preferences.GetCurrentDatabase(IRobotDatabaseType.I_DT_SECTIONS) != UserDatabase)
                return null;
            return new RobotLabel(type, name);
        }

        /// <summary>A new label, held by the caller until it is stored.</summary>
        public IRobotLabel Create(IRobotLabelType type, string name)
        {
            return new RobotLabel(type, name);
        }

        /// <summary>Keeps the label in the project, in place of any stored one of that name.</summary>
        public void Store(IRobotLabel label)
        {
            stored[(label.Type, label.Name)] = label;
        }

        /// <summary>The labels stored in the project.</summary>
        public IEnumerable<IRobotLabel> Stored { get { return stored.Values; } }

        /// <summary>
        /// The user database is the labels.txt file of the CfgUsr folder of each installed Robot
        /// (%APPDATA%\Autodesk\Robot Structural Analysis Professional *\CfgUsr). Each line holds a
        /// label type and a name, separated by ';'; blank lines and lines starting with '#' are
        /// skipped.
        /// </summary>
        private static IEnumerable<(IRobotLabelType, string)> LireBaseUtilisateur()
        {
            string appData = Environment.GetEnvironmentVariable("APPDATA");
            if (string.IsNullOrEmpty(appData) || !Directory.Exists(Path.Combine(appData, "Autodesk")))
                yield break;
            foreach (string dossier in Directory.GetDirectories(Path.Combine(appData, "Autodesk"), "Robot Structural Analysis Professional *"))
            {
                string fichier = Path.Combine(dossier, "CfgUsr", "labels.txt");
                if (!File.Exists(fichier))
                    continue;
                foreach (string ligne in File.ReadAllLines(fichier).Select(l => l.Trim()))
                {
                    if (ligne.Length == 0 || ligne.StartsWith("#"))
                        continue;
                    string[] parts = ligne.Split(new[] { ';' }, 2);
                    yield return ((IRobotLabelType)Enum.Parse(typeof(IRobotLabelType), parts[0].Trim()), parts[1].Trim());
                }
            }
        }
    }
}
