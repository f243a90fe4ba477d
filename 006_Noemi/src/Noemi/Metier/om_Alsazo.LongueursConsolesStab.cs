using System;
using System.Linq;
using System.Xml.Serialization;
using System.Resources;
using Noemi.Metier.Volume;
using System.Drawing;

namespace Noemi.Metier
{
    /// <summary>
    /// Alsazo variant of the multidirectional scaffold; adds per-side overhang helpers comparing
    /// console lengths, held in centimetres, with stabiliser widths, held in metres.
    /// </summary>
    public partial class om_Alsazo : om_Multidirectionnel
    {
        /// <summary>
        /// fonction qui determine la plus grande longueur de console ou de stab sur le coté Droit
        /// </summary>
        public float longueurConsoleStabDroit()
        {
            float longueurConsole = 0;
            float longueurStab = 0;
            if (ConsoleD_cm != null && ConsoleD_cm.Length != 0)
            {
                // Console lengths are stored in centimetres, so the maximum is divided by 100 to
                // compare with the stabiliser width in metres; 150 cm gives 1.5.
                longueurConsole = ConsoleD_cm.Max() / 100;
            }
            if (stabDroit != null)
            {
                longueurStab = stabDroit.largeur;
            }
            // With neither consoles nor a stabiliser on this side the result is 0.
            return Math.Max(longueurConsole, longueurStab);
        }
        /// <summary>
        /// fonction qui determine la plus grande longueur de console ou de stab sur le coté Gauche
        /// </summary>
        public float longueurConsoleStabGauche()
        {
            float longueurConsole = 0;
            float longueurStab = 0;
            if (ConsoleG_cm != null && ConsoleG_cm.Length != 0)
            {
                longueurConsole = ConsoleG_cm.Max() / 100;
            }
            if (stabGauche != null)
            {
                longueurStab = stabGauche.largeur;
            }
            return Math.Max(longueurConsole, longueurStab);
        }
        /// <summary>
        /// fonction qui determine la plus grande largeur de console ou de stab sur le coté Interieur
        /// </summary>
        public float largeurConsoleStabInt()
        {
            float largeurConsole = 0;
            float largeurStab = 0;
            if (ConsoleI_cm != null && ConsoleI_cm.Length != 0)
            {
                largeurConsole = ConsoleI_cm.Max() / 100;
            }
            if (stabInterieur != null)
            {
                largeurStab = stabInterieur.largeur;
            }
            return Math.Max(largeurConsole, largeurStab);
        }
        /// <summary>
        /// fonction qui determine la plus grande largeur de console ou de stab sur le coté Exterieur
        /// </summary>
        public float largeurConsoleStabExt()
        {
            float largeurConsole = 0;
            float largeurStab = 0;
            if (ConsoleE_cm != null && ConsoleE_cm.Length != 0)
            {
                largeurConsole = ConsoleE_cm.Max() / 100;
            }
            if (stabExterieur != null)
            {
                largeurStab = stabExterieur.largeur;
            }
            return Math.Max(largeurConsole, largeurStab);
        }

        // Variables et constantes du Alsazo
        public static readonly Color color = Color.Blue;
        /// <summary>
        /// The three tables run in step: index i holds the same size in metres and in centimetres,
        /// so 1.5f matches 150. Keep them the same length and order.
        /// </summary>
        public static readonly float[] mailleSizes = { 0.35f, 0.5f, 0.7f, 1.0f, 1.5f, 1.8f, 2.0f, 2.5f, 3.0f };
        public static readonly int[] cmMailleSizes = { 35, 50, 70, 100, 150, 180, 200, 250, 300 };
        /// <summary>
        /// Stabiliser lengths in centimetres use the same list as the mesh sizes.
        /// </summary>
        public static readonly int[] lgStab = { 35, 50, 70, 100, 150, 180, 200, 250, 300 };
    }
}
