// Stand-in for the RobotOM automation library of Robot Structural Analysis, a host program that
// cannot be had here. It holds only the types and members that 005_ScaffRvtToRsaCore/src/Robot.cs
// calls, written from those calls, plus the read-only members a caller needs to see what the
// model holds. There is no COM: RobotApplication is a plain class, and every RobotApplication made
// in one process works on the same running application, as every client of one running Robot does.
using System;
using System.Collections.Generic;

namespace RobotOM
{
    public enum IRobotProjectType { I_PT_FRAME_3D }

    public enum IRobotQuitOption { I_QO_PROMPT_TO_SAVE_CHANGES }

    public enum IRobotDatabaseType { I_DT_SECTIONS }

    public enum IRobotComponentType { I_CT_POINTS_ARRAY }

    public interface IRobotApplication
    {
        int Visible { get; set; }
        RobotProject Project { get; }
        RobotCmpntFactory CmpntFactory { get; }
        void Quit(IRobotQuitOption option);
    }

    public class RobotApplication : IRobotApplication
    {
        // The running application: kept until Quit, then the next RobotApplication starts afresh.
        private static RobotProject running;
        private static int visible;

        public RobotApplication()
        {
            if (running == null)
                running = new RobotProject();
        }

        public int Visible { get { return visible; } set { visible = value; } }

        public RobotProject Project { get { return running; } }

        public RobotCmpntFactory CmpntFactory { get; } = new RobotCmpntFactory();

        /// <summary>
        /// Closes the application and its project. There is no window here to ask about saving,
        /// so the unsaved model is dropped.
        /// </summary>
        public void Quit(IRobotQuitOption option)
        {
            running = null;
            visible = 0;
        }
    }

    public class RobotProject
    {
        public RobotProjectPreferences Preferences { get; } = new RobotProjectPreferences();
        public RobotViewMngr ViewMngr { get; } = new RobotViewMngr();

        /// <summary>Null until the first New: no project is open when the application starts.</summary>
        public RobotStructure Structure { get; private set; }
        public IRobotProjectType Type { get; private set; }

        /// <summary>Opens a new, empty project whose labels are those of the user database.</summary>
        public void New(IRobotProjectType type)
        {
            Type = type;
            Structure = new RobotStructure(Preferences);
        }
    }

    public class RobotProjectPreferences
    {
        private readonly Dictionary<IRobotDatabaseType, string> current = new Dictionary<IRobotDatabaseType, string>();

        public void SetCurrentDatabase(IRobotDatabaseType type, string name)
        {
            current[type] = name;
        }

        /// <summary>The database chosen for a kind of data, or null while none is chosen.</summary>
        public string GetCurrentDatabase(IRobotDatabaseType type)
        {
            return current.TryGetValue(type, out var name) ? name : null;
        }
    }

    public class RobotViewMngr
    {
        /// <summary>There are no views to redraw here.</summary>
        public void Refresh()
        {
        }
    }

    public class RobotCmpntFactory
    {
        public object Create(IRobotComponentType type)
        {
            switch (type)
            {
                case IRobotComponentType.I_CT_POINTS_ARRAY:
                    return new RobotPointsArray();
                default:
                    return null;
            }
        }
    }
}
