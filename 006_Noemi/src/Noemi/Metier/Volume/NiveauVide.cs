/*
 * Represents an empty level in a cell. It draws nothing, reports a largeurNivCalcul of 0, keeps no
 * plancher, and only colours its 2D face and side views according to isSurbrillance. Structure's
 * width helpers and getLongueurStructureFacade skip NiveauVide when picking the widest or longest
 * level, while getHauteurStructureFacade still adds its hauteur. All element overrides are empty,
 * and the addPoteau methods return decalage unchanged.
 */
using Noemi.Metier.Volume.ParamInterface;
using System;
using Noemi.Utilitaires;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Xml.Serialization;
namespace Noemi.Metier.Volume
{
    public class NiveauVide : IMultidirectionnel
    {
        /// <summary>
        /// All four isGardeCorpsEscPalier flags are fixed at false.
        /// </summary>
        public bool isGardeCorpsEscPalierBasG
        {
            get
            {
                return false;
            }
        }
        public bool isGardeCorpsEscPalierBasD
        {
            get
            {
                return false;
            }
        }
        public bool isGardeCorpsEscPalierHautG
        {
            get
            {
                return false;
            }
        }
        public bool isGardeCorpsEscPalierHautD
        {
            get
            {
                return false;
            }
        }


        /// <summary>
        /// An empty level gives no width to anything that reads largeurNivCalcul.
        /// </summary>
        public override float largeurNivCalcul
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// The default height is 2; the float constructor sets the given height instead.
        /// </summary>
        public NiveauVide()
        {
            hauteur = 2;
        }
        public NiveauVide(float hauteur)
        {
            this.hauteur = hauteur;
        }
        /// <summary>
        /// Both 2D views only receive the highlight colouring; no geometry is passed to them.
        /// </summary>
        public override void ParamNiveau2DFace(IParamNiveau2D niv2Df)
        {
            niv2Df.colorierNiv(isSurbrillance);
        }
        public override void ParamNiveau2DCote(IParamNiveau2D niv2Dc)
        {
            niv2Dc.colorierNiv(isSurbrillance);
        }
        /// <summary>
        /// Unlike NiveauMur's copy constructor, hauteur is not preset here, so it keeps whatever
        /// copierINiv gives it.
        /// </summary>
        public NiveauVide(IMultidirectionnel nivCopie)
        {
            nivCopie.copierINiv(this);
            // Cleared after copierINiv, so an empty level never keeps a floor copied from its
            // source.
            plancher = null;

            myMaille = nivCopie.myMaille;
        }

        /// <summary>
        /// Both calculerDescente methods do nothing for an empty level.
        /// </summary>
        public override void calculerDescentePoteaux(Plan myPlan)
        {

        }

        public override void calculerDescenteMoise()
        {
        }

        /// <summary>
        /// Adds no entity to the plan.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
        }

        /// <summary>
        /// Only myMaille, Z1 and hauteur are carried over. The object initializer runs after the
        /// constructor, so the preset 2 is replaced by this.hauteur.
        /// </summary>
        public override INiveau copier()
        {
            return new NiveauVide { myMaille = this.myMaille, Z1 = this.Z1, hauteur = this.hauteur };
        }

        public override void redefineBloc()
        {
        }

        #region GC

        /// <summary>
        /// An empty level carries none of these elements; every add and rm here and in the Diago
        /// and Console regions is a no-op.
        /// </summary>
        public override void addAmarrageG(bool isLong)
        {
        }
        public override void addAmarrageD(bool isLong)
        {
        }
        public override void rmAmarrageG()
        {
        }
        public override void rmAmarrageD()
        {
        }
        public override void addDiagoInt(bool inverse)
        {
        }
        public override void rmDiagoInt()
        {
        }
        public override void addVoleemarche(bool isDroiteGauche)
        {
        }
        public override void addGCPalierAlu(bool isMirrorZ)
        {
        }
        #endregion

        #region Diago

        public override void addDiagoExt(bool inverse)
        {
        }
        public override void rmDiagoExt()
        {
        }
        public override void addDiagoG(bool inverse)
        {
        }
        public override void rmDiagoG()
        {
        }
        public override void addDiagoD(bool inverse)
        {
        }
        public override void rmDiagoD()
        {
        }
        public override void addDiagoHorizontal()
        {
        }
        public override void rmDiagoHorizontal()
        {
        }
        #endregion

        #region Console

        public override void addConsoleExt(Noemi.Controleur.ParamConsole paramConsole)
        {
        }

        public override void addConsoleInt(Noemi.Controleur.ParamConsole paramConsole)
        {
        }

        public override void addConsoleG(Noemi.Controleur.ParamConsole paramConsole)
        {
        }

        public override void addConsoleD(Noemi.Controleur.ParamConsole paramConsole)
        {
        }

        public override void rmConsoleExt()
        {
        }

        public override void rmConsoleInt()
        {
        }

        public override void rmConsoleG()
        {
        }

        public override void rmConsoleD()
        {
        }

        #endregion

        #region poteau
        /// <summary>
        /// Returns decalage untouched: no post is added, and the same holds for the three methods
        /// below.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage;
        }

        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage;
        }

        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage;
        }

        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage;
        }

        public override void majPoteau(int index)
        {

        }
        #endregion
    }
}
