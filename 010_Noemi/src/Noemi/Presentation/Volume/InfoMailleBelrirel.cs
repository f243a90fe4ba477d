namespace Noemi.Presentation.Volume
{
    internal class InfoMailleBelrirel : InfoMaille
    {
        public InfoMailleBelrirel(InfoRangee width, InfoRangee height) : base(width, height)
        {
        }

        public override bool isPlancherPosible()
        {
            bool isPossible = true;
            // Belrirel needs a length over 35 cm. At 180 cm, widths of 35, 50 or 180 are refused.
            if (this.longueur <= 35)
            {
                isPossible = false;
            }
            else if (this.longueur == 180)
            {
                if (this.largeur == 35 || this.largeur == 50 || this.largeur == 180)
                {
                    isPossible = false;
                }
            }
            return isPossible;
        }

        public override bool isAccesPosible(int idTypeAcces)
        {
            bool isPossible = true;
            // cas 180 x 150 ou cas de cul de sac, c'est pas possible. non plus d'avoir les 2 longueur (<=150)
            if (this.largeur == 150 || (this.longueur <= 150 && this.largeur <= 150))
            {
                isPossible = false;
            }
            // A clearance is never given access. Beyond that, the length must be at least 100 cm
            // and the width at least 65 cm.
            return !this.isDegagement && this.longueur >= 100 && this.largeur >= 65 && isPossible;
        }
    }
}
