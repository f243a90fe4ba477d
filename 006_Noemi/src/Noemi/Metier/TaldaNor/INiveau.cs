/*
 * Represents one level of volume towers that can draw itself on a Plan and has a MailleVolumeTec
 * parent. Read-only flags report isPlancher, isAcces, isPorteeX, isRenforcee and
 * isDiagoHorizontal. Further flags cover diagonals, consoles, guard rails and anchoring, each in
 * Int, Ext, G and D variants. Z1 and hauteur can be set, while Z2 is read-only.
 */
using Noemi.Activation;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Metier.TaldaNor
{
    /// <summary>
    /// Interface qui représente un niveau de tours volumiques
    /// </summary>
    public interface INiveau : ITracable, IChildItem<MailleVolumeTec>
    {
        bool isPlancher { get; }
        bool isAcces { get; }
        bool isPorteeX { get; }

        bool isRenforcee { get; }
        bool isDiagoInt { get; }
        bool isDiagoExt { get; }
        bool isDiagoG { get; }
        bool isDiagoD { get; }
        bool isDiagoHorizontal { get; }
        bool isConsoleInt { get; }
        bool isConsoleExt { get; }
        bool isConsoleG { get; }
        bool isConsoleD { get; }
        bool isGardeCorpsInt { get; }
        bool isGardeCorpsExt { get; }
        bool isGardeCorpsG { get; }
        bool isGardeCorpsD { get; }
        bool isAmarrageInt { get; }
        bool isAmarrageExt { get; }
        bool isAmarrageG { get; }
        bool isAmarrageD { get; }
        float Z1 { get; set; }
        float hauteur { get; set; }
        float Z2 { get; }
    }
}
