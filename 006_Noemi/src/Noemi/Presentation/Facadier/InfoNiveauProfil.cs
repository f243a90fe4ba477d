/*
 * Profile-view level that extends InfoNiveau with GC coordinates and interior and exterior console
 * coordinates, all set by the caller through public fields. Its majAutoMaille runs the base
 * sequence first and then adds the profile GC, flagged as ground level when etageNiv is 0. It then
 * adds each console whose flag is set.
 */
using Noemi.Metier.Facadier;
using Noemi.Presentation.Facadier.Graph;

namespace Noemi.Presentation.Facadier
{
    public class InfoNiveauProfil : InfoNiveau, IGraphControl
    {
        public int x1GC;
        public int x2GC;
        public int y1GC;
        public int y2GC;

        public int x1Int;
        public int y1Int;
        public int x2Int;
        public int y2Int;

        public int x1Ext;
        public int y1Ext;
        public int x2Ext;
        public int y2Ext;

        public InfoNiveauProfil()
        {
        }

        /// <summary>
        /// Passes a null maille to the base constructor.
        /// </summary>
        public InfoNiveauProfil(int width, int height, int etageNiv, float _ratio) : base(width, height, etageNiv, null, _ratio)
        {
        }

        public override void majAutoMaille()
        {
            base.majAutoMaille();

            majGCProfil();

            if (this.isConsoleInt)
            {
                majConsoleInt();
            }

            if (this.isConsoleExt)
            {
                majConsoleExt();
            }
        }

        public virtual void majGCProfil()
        {
            this._niveau.addGCProfil(x1GC, x2GC, y1GC, y2GC, etageNiv == 0);
        }

        /// <summary>
        /// Each console adds both the console and a GC counterpart, reusing the shared GC
        /// coordinates and that console's size.
        /// </summary>
        public void majConsoleInt()
        {
            this._niveau.addConsoleInt(x1Int, y1Int, x2Int, y2Int, tailleConsoleInt);
            this._niveau.addGCConsoleInt(x1GC, x2GC, y1GC, y2GC, tailleConsoleInt);
        }

        public void majConsoleExt()
        {
            this._niveau.addConsoleExt(x1Ext, y1Ext, x2Ext, y2Ext, tailleConsoleExt);
            this._niveau.addGCConsoleExt(x1GC, x2GC, y1GC, y2GC, tailleConsoleExt);
        }
    }
}
