namespace Noemi.Presentation.Volume
{
    internal class InfoMailleCrab : InfoMaille
    {
        public InfoMailleCrab(InfoRangee width, InfoRangee height) : base(width, height)
        {
        }

        public override bool isPlancherPosible()
        {
            bool isPossible = true;
            // Crab needs a length over 50 cm, with the same exclusions at 180 cm as Belrirel.
            if (this.longueur <= 50)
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

        //verifier les acces au poteaux lors de rajout ou suppretion
        public override bool isAccesPosible(int idTypeAcces)
        {
            bool isPossible = false;
            //cas de la rotation des accès   
            if(idTypeAcces == 0)
            {
                isPossible = !(this.longueur == 180);
            }
            else if(idTypeAcces == 1)
            {
                isPossible = !(this.largeur == 180);
            }
            //deux teste pour crab

            if (!this.isDegagement && ((this.longueur >= 150 && this.largeur >= 70) || (this.longueur >= 100 && this.largeur >= 150)) && isPossible) isPossible = true;
            else isPossible = false;

            return isPossible;
        }
    }
   
}
