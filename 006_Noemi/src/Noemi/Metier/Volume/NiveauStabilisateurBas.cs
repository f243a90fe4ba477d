/*
 * Defines the bottom stabiliser level, built on NiveauDepartCrab with a default height of 2. It is
 * created either empty or by having another multidirectional level copy its data in through
 * copierINiv, and copier produces a new instance filled the same way. redefineBloc re-anchors
 * existing diagonals on mesh corners chosen by each diagonal's isInverse flag, with the same
 * corner choices as NiveauStabilisateur.
 */
namespace Noemi.Metier.Volume
{
    public class NiveauStabilisateurBas : NiveauDepartCrab
    {

        public NiveauStabilisateurBas()
        {
            hauteur = 2;
        }

        /// <summary>
        /// Unlike NiveauStabilisateur's copy constructor, this one does not call rmPlancher, so
        /// whatever copierINiv carries over is kept.
        /// </summary>
        public NiveauStabilisateurBas(IMultidirectionnel nivCopie)
        {
            nivCopie.copierINiv(this);
            this.myMaille = nivCopie.myMaille;
        }

        /// <summary>
        /// Ext and Int receive myMaille.BlocDiago_X and G and D receive myFile.BlocDiago_Y, all at
        /// Z1. Absent diagonals are skipped by the inner flag test, because each else branch is
        /// also reached when the diagonal is missing.
        /// </summary>
        public override void redefineBloc()
        {            
            if (isDiagoExt && diagoExt.isInverse)
            {
                if (isDiagoExt) diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2, myMaille.myFile.Y1, Z1);
            }
            else
            {
                if (isDiagoExt) diagoExt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1, myMaille.myFile.Y1, Z1);
            }

            if (isDiagoInt && diagoInt.isInverse)
            {
                if (isDiagoInt) diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X1, myMaille.myFile.Y2, Z1);
            }
            else
            {
                if (isDiagoInt) diagoInt.redefineBloc(myMaille.BlocDiago_X, myMaille.X2, myMaille.myFile.Y2, Z1);
            }

            if (isDiagoG && diagoG.isInverse)
            {
                if (isDiagoG) diagoG.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X1, myMaille.myFile.Y1, Z1);
            }
            else
            {
                if (isDiagoG) diagoG.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X1, myMaille.myFile.Y2, Z1);
            }

            if (isDiagoD && diagoD.isInverse)
            {
                if (isDiagoD) diagoD.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X2, myMaille.myFile.Y2, Z1);
            }
            else
            {
                if (isDiagoD) diagoD.redefineBloc(myMaille.myFile.BlocDiago_Y, myMaille.X2, myMaille.myFile.Y1, Z1);
            }
        }

        /// <summary>
        /// The copy gets its state only from copierINiv; myMaille is not assigned here, unlike in
        /// the copy constructor.
        /// </summary>
        public override INiveau copier()
        {
            NiveauStabilisateurBas nv = new NiveauStabilisateurBas();
            copierINiv(nv);
            return nv;
        }

        public void addGardeCorpsInt(float gcSup1m, bool isGCNonMDS)
        {

        }

        public void addGardeCorpsPlintheInt(float gcSup1m, bool isGCNonMDS)
        {

        }

        public void rmGardeCorpsInt()
        {

        }

        public void addGardeCorpsExt(float gcSup1m, bool isGCNonMDS)
        {

        }

        public void addGardeCorpsPlintheExt(float gcSup1m, bool isGCNonMDS)
        {

        }

        public void rmGardeCorpsExt()
        {

        }

        public void addGardeCorpsG(float gcSup1m, bool isGCNonMDS)
        {

        }

        public void addGardeCorpsPlintheG(float gcSup1m, bool isGCNonMDS)
        {

        }

        public void rmGardeCorpsG()
        {

        }

        public void addGardeCorpsD(float gcSup1m, bool isGCNonMDS)
        {

        }

        public void addGardeCorpsPlintheD(float gcSup1m, bool isGCNonMDS)
        {

        }

        public void rmGardeCorpsD()
        {

        }

        public override void majGCNiv(bool isGCInt)
        {

        }
    }
}
