/*
 * Profile level for a pedestrian-passage depart. Its majAutoMaille replaces the inherited one
 * without calling it and ignores every flag. It always adds montants, the passage plancher
 * profile, the passage and cale verrin, in that order.
 */
using Noemi.Metier.Facadier;
using Noemi.Presentation.Facadier.Graph;
using System.Resources;

namespace Noemi.Presentation.Facadier
{
    public class InfoNiveauProfilDepartPassagePieton : InfoNiveauProfil
    {
        public InfoNiveauProfilDepartPassagePieton(int width, int height, int etageNiv, float _ratio) : base(width, height, etageNiv, _ratio)
        {
        }

        public override void majAutoMaille()
        {
            this.majMontant();
            this.majPlancherPassagePietonProfil();
            this.majPassagePieton();
            this.majCaleVerrin();
        }

        public void majPlancherPassagePietonProfil()
        {
            this._niveau.addPlancherDepartPassagePietonProfil();
        }

        public void majPassagePieton()
        {
            this._niveau.addPassagePieton();
        }
    }
}
