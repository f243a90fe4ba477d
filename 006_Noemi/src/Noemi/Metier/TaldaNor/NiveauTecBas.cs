/*
 * Draws a bottom level of a cell without holding any parts. tracer puts feet at the cell's corners
 * and moises along its edges straight onto the Plan. It checks neighbouring cells and levels to
 * skip the corners and edges they also reach.
 */
namespace Noemi.Metier.TaldaNor
{
    public class NiveauTecBas : NiveauDeBase
    {
        #region "proprietes"

        /// <summary>
        /// Every diago flag here is fixed to false.
        /// </summary>
        public bool isDiagoInt
        {
            get { return false; }
        }

        public bool isDiagoExt
        {
            get { return false; }
        }

        public bool isDiagoG
        {
            get { return false; }
        }

        public bool isDiagoD
        {
            get { return false; }
        }

        public bool isDiagoHorizontal
        {
            get { return false; }
        }

        #endregion

        #region "Constructeurs"

        public NiveauTecBas() : base()
        {
            this.hauteur = 1f;
        }


        #endregion

        #region "Methodes"

        public override void tracer(Plan myPlan)
        {
            tracerPieds(myPlan);
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);
        }

        private void tracerMoisePlancherX(Plan myPlan)
        {
            // The front moise (Y1 plus decalageY1/100) is always drawn at Z2. The back one is
            // drawn only when the level behind is missing or is not a NiveauTecBas, because such a
            // neighbour draws its own front moise.
            myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1 + myMaille.decalageY1 / 100f, Z2, 0);
            INiveau niveauDuFond = myMaille.GetNiveauDerriere(this);
            if (niveauDuFond == null || !(niveauDuFond as NiveauTecBas != null))
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2 + myMaille.decalageY2 / 100f, Z2, 0);
        }

        private void tracerMoisePlancherY(Plan myPlan)
        {
            // The same rule applies along Y at 90°: the left moise at X1 is always drawn, and the
            // right one at X2 only when no NiveauTecBas lies to the right.
            myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1 + myMaille.decalageY1 / 100f, Z2, 90);
            INiveau niveauADroite = myMaille.GetNiveauDroite(this);
            if (niveauADroite == null || !(niveauADroite as NiveauTecBas != null))
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1 + myMaille.decalageY1 / 100f, Z2, 90);
        }

        private void tracerPieds(Plan myPlan)
        {
            MailleVolumeTec myDevant = myMaille.myFile.GetMailleDevant(myMaille);
            MailleVolumeTec myDerriere = myMaille.myFile.GetMailleDerriere(myMaille);
            MailleVolumeTec myGauche = myMaille.myFile.GetMailleGauche(myMaille);
            MailleVolumeTec myDroite = myMaille.myFile.GetMailleDroite(myMaille);

            // The front-left foot is always placed. The other feet depend on neighbours, and a
            // console cell counts like a missing or non-tec one.
            addPied(myPlan, myMaille.X1, myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);

            // Front-right foot: the right neighbour must be non-tec or a console, and so must the
            // front neighbour's right neighbour when a front neighbour exists. Example: an empty
            // right cell but a plain tec cell at front-right gives no foot here.
            if (MailleVolumeTec.isNotTec(myDroite) || myDroite.isConsole)
            {
                bool addPiedD = true;
                if (myDevant != null)
                {
                    MailleVolumeTec myDevantDroite = myDevant.myFile.GetMailleDroite(myDevant);
                    addPiedD = (MailleVolumeTec.isNotTec(myDevantDroite) || myDevantDroite.isConsole);
                }
                if (addPiedD)
                    addPied(myPlan, myMaille.X2, myMaille.myFile.Y1 + myMaille.decalageY1 / 100f);
            }

            if (MailleVolumeTec.isNotTec(myDerriere) || myDerriere.isConsole)
            {
                addPied(myPlan, myMaille.X1, myMaille.myFile.Y2 + myMaille.decalageY2 / 100f);
            }

            // Back-right foot: the right, back and back-right cells must all be non-tec or
            // consoles.
            if (MailleVolumeTec.isNotTec(myDroite) || myDroite.isConsole)
            {
                if (MailleVolumeTec.isNotTec(myDerriere) || myDerriere.isConsole)
                {
                    bool addPiedD = true;
                    if (myDerriere != null)
                    {
                        MailleVolumeTec myDerriereDroite = myDerriere.myFile.GetMailleDroite(myDerriere);
                        addPiedD = (MailleVolumeTec.isNotTec(myDerriereDroite) || myDerriereDroite.isConsole);
                    }
                    if (addPiedD)
                        addPied(myPlan, myMaille.X2, myMaille.myFile.Y2 + myMaille.decalageY2 / 100f);
                }
            }
        }

        private void addPied(Plan myPlan, float X, float Y)
        {
            myPlan.AddEntity(myMaille.myFile.myStructure.BlocPied, X, Y, Z1, 0f);
        }


        #endregion
    }
}
