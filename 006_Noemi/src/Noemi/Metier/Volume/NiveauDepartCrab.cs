/*
 * Builds and draws one departure level of a bay (myMaille). Each add method works out an insertion
 * point from the bay's X1 or X2, the file's Y1 or Y2 and the level's Z1, sets a mirror and an
 * angle, and stores the resulting Diago, VoleeMarche or Plancher in a field; the matching rm
 * method sets that field back to null. The four addPoteau methods stack named pieces at one corner
 * each, using an embout conversion, a covered-landing table or a default path, then tag the last
 * piece and return a running height offset. tracer draws the moises first, then each optional
 * element whose is-flag is true, then the posts. Most steps look up neighbouring levels through
 * the bay (upper, lower, prev, next, before, after), so the bay's levels must be in place before
 * these methods run.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Departure-level variant of NiveauCrab. It writes the inherited diagoInt, diagoExt, diagoG,
    /// diagoD, diagoHorizontal and plancher fields and the four listePetitsPoteaux lists, and reads
    /// hauteur, Z1, isAcces and longueurNiv from the base.
    /// </summary>
    public class NiveauDepartCrab: NiveauCrab
    {
        /// <summary>
        /// Stair flight built by addVoleemarche. Each successful call replaces the previous value,
        /// and a call made when there is no level above leaves it unchanged.
        /// </summary>
        protected VoleeMarche fa;


        /// <summary>
        /// Starts the level at hauteur 2. The diagonal methods pass this to getBlocDiag_X and
        /// getBlocDiag_Y as 200, and the four-argument addPlancher only places a plancher while
        /// hauteur is exactly 2.
        /// </summary>
        public NiveauDepartCrab()
        {
            hauteur = 2;
        }
        /// <summary>
        /// Builds a departure level from any IMultidirectionnel. The source first copies its state
        /// into this instance, then its bay is taken over, and a plancher is rebuilt only when the
        /// source reports one.
        /// </summary>
        public NiveauDepartCrab(IMultidirectionnel nivCopie)
        {
            
                nivCopie.copierINiv(this);
                // The bay is set after copierINiv and before the plancher is rebuilt, so the
                // rebuild below runs against the source's bay.
                myMaille = nivCopie.myMaille;
                if (nivCopie.isPlancher)
                {
                    // Passes the source's access and X-span flags to the two-argument addPlancher,
                    // so the rebuilt plancher keeps the source's settings rather than defaults.
                    addPlancher(nivCopie.isAcces, nivCopie.isPorteeX);
                }
        }


        /// <summary>
        /// Adds the interior diagonal on the file's Y2 side at height Z1. When inverse is false it
        /// goes at the X1 end, mirrored on X; when inverse is true it goes at the X2 end with no
        /// mirror. Both cases are turned 180 degrees.
        /// </summary>
        public override void addDiagoInt(bool inverse )
        {
            
            // There is no interior diagonal without a level above, or when the bay is less than 2
            // high. In that case the method returns and leaves any existing diagoInt untouched.
            if (myMaille.getUpperNiveau(this) == null || myMaille.getHauteurMaille() < 2)
            {
                return;
            }
            // The block name is keyed on hauteur in hundredths, truncated to int: hauteur 2
            // queries 200, and 1.5 would query 150. A null or empty name means there is no block
            // for that height, so nothing is placed and the current diagoInt is kept.
            if (String.IsNullOrEmpty(getBlocDiag_X((int)(hauteur * 100))))
            {
                return;
            }
            
            // Only the X end and the mirror depend on inverse. Y stays on the file's Y2 line and Z
            // stays at the level's base in both branches.
            PointInsert diaInt = new PointInsert();
            if (!inverse)
            {
                diaInt.X = myMaille.X1;
                diaInt.Y = myMaille.myFile.Y2;
                diaInt.Z = Z1;
                diaInt.mirror = Mirror.X;
                diaInt.angle = 180;
            }
            else
            {
                diaInt.X = myMaille.X2;
                diaInt.Y = myMaille.myFile.Y2;
                diaInt.Z = Z1;
                diaInt.mirror = Mirror.none;
                diaInt.angle = 180;
            }
            // The block is looked up again with the same argument, so the Diago gets the same name
            // that passed the check above.
            diagoInt = new Diago(diaInt, getBlocDiag_X((int)(hauteur * 100)));
        }

        /// <summary>
        /// Places the stair flight on the file's Y2 side at Z1. With isVoleeDroiteGauche false it
        /// goes at X1, mirrored on X, at angle 0; with true it goes at X2, unmirrored, at angle
        /// 180. Only the level above is required, not the bay height of 2 that the diagonals need.
        /// </summary>
        public override void addVoleemarche(bool isVoleeDroiteGauche)
        {
            if (myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            PointInsert vMarche = new PointInsert();
            if (!isVoleeDroiteGauche)
            {
                vMarche.X = myMaille.X1;
                vMarche.Y = myMaille.myFile.Y2;
                vMarche.Z = Z1;
                vMarche.mirror = Mirror.X;
                vMarche.angle = 0;
            }
            else
            {
                vMarche.X = myMaille.X2;
                vMarche.Y = myMaille.myFile.Y2;
                vMarche.Z = Z1;
                vMarche.mirror = Mirror.none;
                vMarche.angle = 180;
            }
            // The block comes from the bay's BlocVoleeMarche rather than from a height lookup, so
            // it does not change with hauteur.
            fa = new VoleeMarche(vMarche, myMaille.BlocVoleeMarche);
        }

        /// <summary>
        /// Returns early when there is no upper level. Otherwise it computes a point on the file's
        /// Y2 side at Z1: X1, mirrored on X, at angle 0, or X2, unmirrored, at angle 180 when
        /// isMirrorZ is true.
        /// </summary>
        public override void addGCPalierAlu(bool isMirrorZ)
        {
            if (myMaille.getUpperNiveau(this) == null)
            {
                return;
            }
            
            PointInsert gcPalier = new PointInsert();
            if (!isMirrorZ)
            {
                gcPalier.X = myMaille.X1;
                gcPalier.Y = myMaille.myFile.Y2;
                gcPalier.Z = Z1;
                gcPalier.mirror = Mirror.X;
                gcPalier.angle = 0;
            }
            else
            {
                gcPalier.X = myMaille.X2;
                gcPalier.Y = myMaille.myFile.Y2;
                gcPalier.Z = Z1;
                gcPalier.mirror = Mirror.none;
                gcPalier.angle = 180;
            }
        }

        /// <summary>
        /// Clears the interior diagonal set by addDiagoInt.
        /// </summary>
        public override void rmDiagoInt()
        {
            diagoInt = null;
        }
       
        /// <summary>
        /// Exterior diagonal on the file's Y1 side, the face opposite the one addDiagoInt uses,
        /// with the same two guards and the same height-based block. No angle is assigned, so the
        /// point keeps PointInsert's default angle. inverse moves it from X1 unmirrored to X2
        /// mirrored on X.
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null || myMaille.getHauteurMaille() < 2)
            {
                return;
            }
            if (String.IsNullOrEmpty(getBlocDiag_X((int)(hauteur * 100))))
            {
                return;
            }
            
            // The mirror is the reverse of addDiagoInt's: unmirrored at X1 and mirrored on X at
            // X2, since this diagonal sits on the other face.
            PointInsert diaExt = new PointInsert();
            if (!inverse)
            {
                diaExt.X = myMaille.X1;
                diaExt.Y = myMaille.myFile.Y1;
                diaExt.Z = Z1;
                diaExt.mirror =Mirror.none;
            }
            else
            {
                diaExt.X = myMaille.X2;
                diaExt.Y = myMaille.myFile.Y1;
                diaExt.Z = Z1;
                diaExt.mirror = Mirror.X;
            }
            diagoExt = new Diago(diaExt, getBlocDiag_X((int)(hauteur * 100)));
        }
        /// <summary>
        /// Clears the exterior diagonal set by addDiagoExt.
        /// </summary>
        public override void rmDiagoExt()
        {
            diagoExt =null;
        }

        /// <summary>
        /// Left diagonal along the X1 end, using the Y-direction block for the level's height.
        /// inverse moves it from the Y1 corner, mirrored on X, to the Y2 corner, unmirrored; both
        /// use angle 270.
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null || myMaille.getHauteurMaille() < 2)
            {
                return;
            }
            // This diagonal runs along the file, so the block comes from the Y-direction lookup,
            // not the X lookup used for the interior and exterior diagonals at the same height.
            if (String.IsNullOrEmpty(getBlocDiag_Y((int)(hauteur * 100))))
            {
                return;
            }
            
            // X stays at X1 in both branches; only the Y corner and the mirror switch.
            PointInsert diaG = new PointInsert();
            if (!inverse)
            {
                diaG.X = myMaille.X1;
                diaG.Y = myMaille.myFile.Y1;
                diaG.Z = Z1;
                diaG.mirror = Mirror.X;
                diaG.angle = 270;
            }
            else
            {
                diaG.X = myMaille.X1;
                diaG.Y = myMaille.myFile.Y2;
                diaG.Z = Z1;
                diaG.mirror = Mirror.none;
                diaG.angle = 270;
            }
            diagoG = new Diago(diaG, getBlocDiag_Y((int)(hauteur * 100)));
        }
        /// <summary>
        /// Clears the left diagonal set by addDiagoG.
        /// </summary>
        public override void rmDiagoG()
        {
            diagoG = null;
        }

        /// <summary>
        /// Right diagonal along the X2 end, mirroring addDiagoG: angle 90, at Y1 unmirrored by
        /// default, or at Y2 mirrored on X when inverse is true. The same height and upper-level
        /// guards apply.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null || myMaille.getHauteurMaille() < 2)
            {
                return;
            }
            if (String.IsNullOrEmpty(getBlocDiag_Y((int)(hauteur * 100))))
            {
                return;
            }
            
            // X stays at X2 in both branches, so this diagonal and the left one stand on opposite
            // ends of the bay.
            PointInsert diaD = new PointInsert();
            if (!inverse)
            {
                diaD.X = myMaille.X2;
                diaD.Y = myMaille.myFile.Y1;
                diaD.Z = Z1;
                diaD.mirror = Mirror.none;
                diaD.angle = 90;
            }
            else
            {
                diaD.X = myMaille.X2;
                diaD.Y = myMaille.myFile.Y2;
                diaD.Z = Z1;
                diaD.mirror = Mirror.X;
                diaD.angle = 90;

            }
            diagoD = new Diago(diaD, getBlocDiag_Y((int)(hauteur * 100)));
        }
        /// <summary>
        /// Clears the right diagonal set by addDiagoD.
        /// </summary>
        public override void rmDiagoD()
        {  
            diagoD = null;
        }
       
        /// <summary>
        /// Horizontal diagonal at X1, Y1, raised 0.25 above Z1, mirrored on Y at angle 90, using
        /// the bay's BlocDiago_H. Unlike the other diagonals it checks neither the upper level, the
        /// bay height nor the block name before storing the Diago.
        /// </summary>
        public override void addDiagoHorizontal()
        {
            int mirorCote=0;
            PointInsert diaH = new PointInsert();
            if (mirorCote == 0)
            {
                diaH.X = myMaille.X1;
                diaH.Y = myMaille.myFile.Y1;
                diaH.Z = Z1 + (float)0.25;
                diaH.mirror = Mirror.Y;
                diaH.angle = 90;

            }
            else
            {
                
                diaH.X = myMaille.X1;
                diaH.Y = myMaille.myFile.Y2;
                diaH.Z = Z1 + (float)0.25;
                diaH.mirror = Mirror.none;
                diaH.angle = 270;
            }
            diagoHorizontal = new Diago(diaH, myMaille.BlocDiago_H);
        }
        /// <summary>
        /// Clears the horizontal diagonal.
        /// </summary>
        public override void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }

        /// <summary>
        /// Ajoute un plancher d'acces
        /// </summary>
        /// <param name="blockName"></param>
        /// <param name="isAcces"></param>
        /// <param name="porteeX"></param>
        public void addPlancher(string blockName, bool isAcces, bool porteeX, int indexNiv)
        {

            // Set to true when the level directly above or below is an inverted access level. It
            // moves the plancher onto the file's Y2 line and is passed to the Plancher
            // constructor.
            bool accesPlusHaut = false;
            // Only an access level at hauteur 2 gets a plancher here. Any other call, including
            // every call at another hauteur, leaves the existing plancher as it was.
            if (isAcces && hauteur == 2)
            {
                INiveau myNiveau = myMaille.getUpperNiveau(this);
                if (myNiveau != null)
                {
                    // An upper level of type NiveauCrabH does not count, even when it is an
                    // inverted access level.
                    if (myNiveau.isAcces && myNiveau.isInverse && !(myNiveau is NiveauCrabH))
                    {
                        accesPlusHaut = true;
                    }
                }
                INiveau myNiveauInf = myMaille.getLowerNiveau(this);
                if (myNiveauInf != null)
                {
                    // The lower level counts only when it is an inverted access level. The
                    // NiveauCrabH type test here is made on myNiveau, the level above.
                    if (myNiveauInf.isAcces && myNiveauInf.isInverse && !(myNiveau is NiveauCrabH))
                    {
                        accesPlusHaut = true;
                    }
                }
               

                // An empty or null block name ends the call after the neighbour checks, without
                // replacing plancher.
                if (String.IsNullOrEmpty(blockName))
                {
                    return;
                }
                PointInsert insPlanch = new PointInsert();
                // Four cases from accesPlusHaut and porteeX, each split on bay length. For
                // example, accesPlusHaut with porteeX gives X2, Y2 and the default angle at
                // longueur 0.5, but X1, Y2 and angle 270 at longueur 1. With neither flag, 0.5
                // gives X2, Y1 and angle 90, while 1 gives X1, Y1 and the default angle.
                if (accesPlusHaut && porteeX)
                {
                    // In every case, a bay of 0.5 or shorter uses the opposite X end from a longer
                    // bay, and a different angle.
                    if (myMaille.longueur <= 0.5f)
                    {
                        insPlanch.X = myMaille.X2; ;
                        insPlanch.Y = myMaille.myFile.Y2;
                        insPlanch.Z = Z1;
                    }
                    else
                    {
                        insPlanch.X = myMaille.X1; ;
                        insPlanch.Y = myMaille.myFile.Y2;
                        insPlanch.Z = Z1;
                        insPlanch.angle = 270;
                    }
                }
                else if (accesPlusHaut)
                {
                    if (myMaille.longueur <= 0.5f)
                    {
                        insPlanch.X = myMaille.X1; ;
                        insPlanch.Y = myMaille.myFile.Y2;
                        insPlanch.Z = Z1;
                        insPlanch.angle = 270;
                    }
                    else
                    {
                        insPlanch.X = myMaille.X2;
                        insPlanch.Y = myMaille.myFile.Y2;
                        insPlanch.Z = Z1;
                        insPlanch.angle = 180;
                    }
                }
                else if (porteeX)
                {
                    if (myMaille.longueur <= 0.5f)
                    {
                        insPlanch.X = myMaille.X1;
                        insPlanch.Y = myMaille.myFile.Y1;
                        insPlanch.Z = Z1;
                        insPlanch.angle = 180;
                    }
                    else
                    {
                        insPlanch.X = myMaille.X2;
                        insPlanch.Y = myMaille.myFile.Y1;
                        insPlanch.Z = Z1;
                        insPlanch.angle = 90;
                    }
                }
                else
                {
                    if (myMaille.longueur <= 0.5f)
                    {
                        insPlanch.X = myMaille.X2;
                        insPlanch.Y = myMaille.myFile.Y1;
                        insPlanch.Z = Z1;
                        insPlanch.angle = 90;
                    }
                    else
                    {
                        insPlanch.X = myMaille.X1;
                        insPlanch.Y = myMaille.myFile.Y1;
                        insPlanch.Z = Z1;
                    }
                }
                // The point, the block name and the three flags used for placement are all handed
                // to the new Plancher, which replaces any previous one.
                plancher = new Plancher(insPlanch, blockName, isAcces, accesPlusHaut, porteeX);
            }
        }

        /// <summary>
        /// Uses the same neighbour test and placement table as addPlancher, but does not require
        /// isAcces or hauteur 2. It places a plancher on any departure level whenever the block
        /// name is not empty.
        /// </summary>
        public void addPlancherDepartPartout(string blockName, bool isAcces, bool porteeX)
        {
            
            bool accesPlusHaut = false;
            INiveau myNiveau = myMaille.getUpperNiveau(this);
            if (myNiveau != null)
            {
                if (myNiveau.isAcces && myNiveau.isInverse && !(myNiveau is NiveauCrabH))
                {
                    accesPlusHaut = true;
                }
            }
            INiveau myNiveauInf = myMaille.getLowerNiveau(this);
            if (myNiveauInf != null)
            {
                if (myNiveauInf.isAcces && myNiveauInf.isInverse && !(myNiveau is NiveauCrabH))
                {
                    accesPlusHaut = true;
                }
            }

            // An empty or null block name leaves the current plancher in place, even though
            // accesPlusHaut has already been worked out.
            if (String.IsNullOrEmpty(blockName))
            {
                return;
            }
            // Same table as addPlancher: accesPlusHaut selects the Y2 line, porteeX and longueur
            // choose the X end and the angle.
            PointInsert insPlanch = new PointInsert();
            if (accesPlusHaut && porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X2; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                }
                else
                {
                    insPlanch.X = myMaille.X1; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 270;
                }
            }
            else if (accesPlusHaut)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X1; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 270;
                }
                else
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 180;
                }
            }
            else if (porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X1;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 180;
                }
                else
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 90;
                }
            }
            else
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 90;
                }
                else
                {
                    insPlanch.X = myMaille.X1;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                }
            }
            // The isAcces argument does not affect placement here; it is only stored in the
            // Plancher with the other flags.
            plancher = new Plancher(insPlanch, blockName, isAcces, accesPlusHaut, porteeX);
        }
        
        /// <summary>
        /// Removes the plancher set by any of the addPlancher variants.
        /// </summary>
        public void rmPlancher()
        {
            plancher = null;
        }

        /// <summary>
        /// Same neighbour test and placement as addPlancherDepartPartout, but without an isAcces
        /// parameter: the Plancher is given the level's own isAcces member.
        /// </summary>
        public void addPlancherDepartEscalier10p(string blockName,  bool porteeX)
        {
            bool accesPlusHaut = false;
            INiveau myNiveau = myMaille.getUpperNiveau(this);
            if (myNiveau != null)
            {
                if (myNiveau.isAcces && myNiveau.isInverse && !(myNiveau is NiveauCrabH))
                {
                    accesPlusHaut = true;
                }
            }
            INiveau myNiveauInf = myMaille.getLowerNiveau(this);
            if (myNiveauInf != null)
            {
                if (myNiveauInf.isAcces && myNiveauInf.isInverse && !(myNiveau is NiveauCrabH))
                {
                    accesPlusHaut = true;
                }
            }

            // An empty or null block name returns before a point is built, keeping any earlier
            // plancher.
            if (String.IsNullOrEmpty(blockName))
            {
                return;
            }
            PointInsert insPlanch = new PointInsert();
            if (accesPlusHaut && porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X2; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                }
                else
                {
                    insPlanch.X = myMaille.X1; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 270;
                }
            }
            else if (accesPlusHaut)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X1; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 270;
                }
                else
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 180;
                }
            }
            else if (porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X1;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 180;
                }
                else
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 90;
                }
            }
            else
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 90;
                }
                else
                {
                    insPlanch.X = myMaille.X1;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                }
            }
            // isAcces here is the level's member, not an argument, so its current value goes into
            // the Plancher.
            plancher = new Plancher(insPlanch, blockName, isAcces, accesPlusHaut, porteeX);
        }

        /// <summary>
        /// Same neighbour test, placement table and stored flags as addPlancherDepartEscalier10p,
        /// including the use of the level's own isAcces.
        /// </summary>
        public void addPlancherDepartEscalier4pAlu(string blockName, bool porteeX)
        {
            bool accesPlusHaut = false;
            INiveau myNiveau = myMaille.getUpperNiveau(this);
            if (myNiveau != null)
            {
                if (myNiveau.isAcces && myNiveau.isInverse && !(myNiveau is NiveauCrabH))
                {
                    accesPlusHaut = true;
                }
            }
            INiveau myNiveauInf = myMaille.getLowerNiveau(this);
            if (myNiveauInf != null)
            {
                if (myNiveauInf.isAcces && myNiveauInf.isInverse && !(myNiveau is NiveauCrabH))
                {
                    accesPlusHaut = true;
                }
            }

            if (String.IsNullOrEmpty(blockName))
            {
                return;
            }
            PointInsert insPlanch = new PointInsert();
            if (accesPlusHaut && porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X2; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                }
                else
                {
                    insPlanch.X = myMaille.X1; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 270;
                }
            }
            else if (accesPlusHaut)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X1; ;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 270;
                }
                else
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y2;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 180;
                }
            }
            else if (porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X1;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 180;
                }
                else
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 90;
                }
            }
            else
            {
                if (myMaille.longueur <= 0.5f)
                {
                    insPlanch.X = myMaille.X2;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                    insPlanch.angle = 90;
                }
                else
                {
                    insPlanch.X = myMaille.X1;
                    insPlanch.Y = myMaille.myFile.Y1;
                    insPlanch.Z = Z1;
                }
            }
            // As in the other variants, the new Plancher replaces any earlier one only when a
            // block name was given.
            plancher = new Plancher(insPlanch, blockName, isAcces, accesPlusHaut, porteeX);
        }

        /// <summary>
        /// Sets the level's default plancher, taking the span direction from longueurNiv. It then
        /// keeps the plancher only if the level is an access level or has no level above.
        /// </summary>
        public override void setAccesAll()
        {
            bool PorteeX;
            // A longueurNiv of 35 or 50 gives porteeX false. Any other value, for example 70 or
            // 300, gives porteeX true.
            if (longueurNiv == 35 || longueurNiv == 50)
            {
                PorteeX = false;
            }
            else
            {
                PorteeX = true;
            }
            // Called with isAcces false. The check below decides whether the result stays.
            addPlancher(false, PorteeX);
            // A level with another level above that is not itself an access level ends without a
            // plancher. The topmost level keeps the one just added.
            INiveau nivPrec = myMaille.getUpperNiveau(this);
            if (nivPrec != null)
            {
                if (isAcces == false)
                {
                    plancher = null;
                }
            }
            return;
        }
        /// <summary>
        /// Maps a post height in centimetres to the embout pieces stacked for it, each with its own
        /// height. 300 gives 200 then 50; 200 gives 100 then 50; 100 gives 50. In each case the
        /// pieces total 50 less than the input.
        /// </summary>
        public List<MontantDepart> convertMontantEmbout(MontantDepart montant)
        {
            List<MontantDepart> listeMontant = new List<MontantDepart>();
            if (montant.hauteurMontant == 300)//3m00
            {//2m00+0m50
                listeMontant.Add(new MontantDepart("25m200", 200));
                listeMontant.Add(new MontantDepart("25m50", 50));
            }
            else if (montant.hauteurMontant == 200)//2m00
            {//1m00+0m50

                listeMontant.Add(new MontantDepart("25m100", 100));
                listeMontant.Add(new MontantDepart("25m50", 50));
            }
            else if (montant.hauteurMontant == 100)//1m00
            {
                //0m50

                listeMontant.Add(new MontantDepart("25m50", 50));
            }
            // Any other height, such as 50 or 0, gives an empty list. The caller then stacks
            // nothing and starts rebalancing from a depart of 0.
            return listeMontant;
        }
        /// <summary>
        /// Tops up a stack of embout pieces to a target height. The target starts at the bay height
        /// less 1, is lowered in steps of 2 until it is at most 2 + Z1, then has decalageFutur
        /// added, plus 0.5 for "Poteau classique". The gap between target and depart selects one of
        /// six fixed stacks placed upward from Z; each ends with a 25e27 at Z plus the gap less
        /// 0.5.
        /// </summary>
        public virtual float reequilibragePoteauBasseHauteur(float depart, List<PetitPoteau> listeCourante, float Z, float X, float Y,float decalageFutur)
        {//renvoi le décalage en cas de futur départ
            // decalage is not changed anywhere in this method, so this implementation returns 0
            // and the callers' eqBasHaut stays 0 on this path.
            float decalage=0;//depart = 1.66
            // Example: with bay height 6 and Z1 0, the value starts at 5, drops to 3, then to 1,
            // which is not above 2, so the loop stops. With bay height 2 it starts at 1 and the
            // loop does not run.
            float hauteurMaillePremierPoteau = myMaille.getHauteurMaille() - 1;
            while (hauteurMaillePremierPoteau > 2 + Z1)
            {
                hauteurMaillePremierPoteau -= 2;
            }//1
            float correctifB = 0f;
            // Exact, case-sensitive string comparison: any other typeDepart leaves the allowance
            // at 0.
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
            {
                correctifB = 0.5f;
            }
            // Example: a value of 1 after the loop, decalageFutur 1 and "Poteau classique" give a
            // target of 2.5. A depart of 1.5 from a 200 embout conversion then leaves a gap of
            // 1.0.
            float equilibrageFutur = hauteurMaillePremierPoteau + decalageFutur + correctifB;
            // A depart at or above the target adds nothing. For example, 2.5 from a 300 conversion
            // against a 2.5 target returns with the list unchanged.
            if (depart < equilibrageFutur)
            {//1.66 < 2+0.5
                // The gap is scaled by 100 and compared exactly. Only 50, 100, 150, 200, 250 and
                // 300 add pieces; any other value adds none. A gap of 50 adds a single 25e27 at Z.
                if ((equilibrageFutur - depart) * 100 == 50)//cas 1m50 décale de 0m50
                {
                    addPoteauListe("25e27", listeCourante, Z, X, Y, Mirror.none);
                }
                else if ((equilibrageFutur - depart) * 100 == 100)
                {
                    // Gap 100: the 25e27 is added first, at Z + 0.5, then the 25m50 below it at Z.
                    // In these cases the list order is not bottom to top, which matters to callers
                    // that tag Last().
                    addPoteauListe("25e27", listeCourante, Z + 0.5f, X, Y, Mirror.none);
                    addPoteauListe("25m50", listeCourante, Z, X, Y, Mirror.none);
                }
                else if ((equilibrageFutur - depart) * 100 == 150)
                {
                    addPoteauListe("25e27", listeCourante, Z + 1f, X, Y, Mirror.none);
                    // Gap 150: a 25m100 fills the first metre, and the 25e27 sits at Z + 1.
                    addPoteauListe("25m100", listeCourante, Z, X, Y, Mirror.none);
                }
                else if ((equilibrageFutur - depart) * 100 == 200)
                {
                    addPoteauListe("25e27", listeCourante, Z + 1.5f, X, Y, Mirror.none);
                    // Gap 200: a 25m100 at Z, a 25m50 at Z + 1 and the 25e27 at Z + 1.5, for 1.5
                    // of filler below the top piece.
                    addPoteauListe("25m50", listeCourante, Z + 1, X, Y, Mirror.none);
                    addPoteauListe("25m100", listeCourante, Z, X, Y, Mirror.none);
                }
                else if ((equilibrageFutur - depart) * 100 == 250)
                {
                    addPoteauListe("25e27", listeCourante, Z + 2, X, Y, Mirror.none);
                    // Gap 250: a single 25m200 at Z, with the 25e27 two metres up.
                    addPoteauListe("25m200", listeCourante, Z, X, Y, Mirror.none);
                }
                else if ((equilibrageFutur - depart) * 100 == 300)
                {
                    // Gap 300 stacks the 25m50 at the bottom and the 25m200 above it at Z + 0.5,
                    // the reverse of the 200 case. Here the 25e27, at Z + 2.5, is added last.
                    addPoteauListe("25m50", listeCourante, Z, X, Y, Mirror.none);
                    addPoteauListe("25m200", listeCourante, Z+0.5f, X, Y, Mirror.none);
                    addPoteauListe("25e27", listeCourante, Z + 2.5f, X, Y, Mirror.none);
                }
            }
            return decalage;
        }


        /// <summary>
        /// Places the front-left post stack at X1, Y1 and returns decalage + decalageFutur +
        /// eqBasHaut as the offset for the caller's next step. There are three paths: embout pieces
        /// with rebalancing, a covered-landing table, or a single named post followed by
        /// reequilibragePoteau and optional stair top pieces.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe,float decalageFutur)
        {
            // "Poteau classique" lowers each piece's base by 0.5 here, while
            // reequilibragePoteauBasseHauteur raises its target by 0.5 for the same type.
            float correctifB = 0f;
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
            {
                correctifB = -0.5f;
            }
            // The default name is built from the first montant's height; for example, 300 gives
            // "25m300". The default path uses it unchanged.
            string nomPoteau = "25m" + premierMontantListe.hauteurMontant.ToString();
            float eqBasHaut = 0f;
            // && binds tighter than ||. The path is taken when either the exterior finish id is 1
            // with decalageFutur 1, or the interior finish id is 1 with decalageFutur 0; in both
            // cases the level above must be a NiveauCrabHaut or absent.
            if ((myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1 && decalageFutur==1 
                || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1 && decalageFutur == 0)
                && (myMaille.getUpperNiveau(this) is NiveauCrabHaut || (myMaille.getUpperNiveau(this) == null)))
            {//on utilise des montbes (variable qui peut aussi servir pour la chute)
                //si on a un niveau haut ou qu'on est au derniermaille
                List<MontantDepart> montantsMontbes = convertMontantEmbout(premierMontantListe);
                float decaleHauteur = 0f;
                // Pieces are stacked from the bottom up. For a 300 montant, a 25m200 goes at the
                // base and a 25m50 two metres higher; decaleHauteur ends at 2.5, which is both the
                // depart and the height from which rebalancing adds.
                foreach (MontantDepart montantMontbe in montantsMontbes)
                {
                    addPoteauListe(montantMontbe.nomMontant, listePetitsPoteauxAvantGauche, Z1 + decalage+ decaleHauteur+ correctifB, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    // Dividing by 100f converts the piece's centimetres into the metre units used
                    // for Z.
                    decaleHauteur += montantMontbe.hauteurMontant / 100f;
                }
                // The rebalancing Z already includes the stacked height, so any filler starts
                // where the last embout piece ends.
                eqBasHaut = reequilibragePoteauBasseHauteur(decaleHauteur, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB + decaleHauteur, myMaille.X1, myMaille.myFile.Y1,decalageFutur);
            }
            else if (myMaille.myFile.myStructure.hauteurCouvreur >= 0.5f && decalageFutur == 1
                && (myMaille.getUpperNiveau(this) is NiveauCrabHaut || (myMaille.getUpperNiveau(this) == null)))
            {//le palier est couvert en totalité, hauteur? 
                //si on a un niveau haut ou qu'on est au derniermaille
                //si la hauteur crab = 1,5 => pas de HR et 2 poteaux 3m + [1.25 pour 0,5 | 1.5 pour 1]
                //si la hauteur crab = 0,5 => pas de HR [2m+0.5+1.25 pour 0,5 | 2m+1+1.5 pour 1]
                //si la hauteur crab = 1 => pas de HR [3m+1.5 pour 0,5 | 3m pour 1]
                if (hauteur == 1.5f)
                {
                    // Covered-landing path, taken when hauteurCouvreur is at least 0.5,
                    // decalageFutur is 1 and the level above is a NiveauCrabHaut or absent.
                    // hauteur 1.5 gives a 25m300, with a 25m50 three metres up only when
                    // hauteurCouvreur is exactly 1.
                    nomPoteau = "25m300";
                    addPoteauListe(nomPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 1)
                    {
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB + 3, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                }
                else if (hauteur == 0.5f)
                {
                    // hauteur 0.5 gives a 25m200, with a 25m50 two metres up when hauteurCouvreur
                    // is exactly 1.
                    nomPoteau = "25m200";
                    addPoteauListe(nomPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 1)
                    {
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB + 2, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                }
                else if (hauteur == 1)
                {
                    // hauteur 1 with hauteurCouvreur 0.5 gives a 25m200 and a 25m50 two metres up;
                    // any other hauteurCouvreur gives a single 25m300.
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 0.5f)
                    {
                        nomPoteau = "25m200";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        //supplément de 0m50 en alu donc pas besoin de trancher
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB + 2, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                    else
                    {
                        nomPoteau = "25m300";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                }
                else {
                    // Any other hauteur, including the constructor's 2, gives a 25m300 and a
                    // second piece three metres up: a 25m50 when hauteurCouvreur is 0.5, otherwise
                    // a 25m100.
                    nomPoteau = "25m300";
                    string nomPoteau2 = "25m100";
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 0.5f)
                    {
                        nomPoteau2 = "25m50";
                    }
                    addPoteauListe(nomPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe(nomPoteau2, listePetitsPoteauxAvantGauche, Z1 + decalage + correctifB + 3, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                }
            }
            else
            {
                // Default path: one post named from the first montant, at angle 270 and Z1 +
                // decalage + correctifB. reequilibragePoteau is then passed decalage + correctifB,
                // without Z1.
                PointInsert insPoteau = new PointInsert();
                insPoteau.X = myMaille.X1;
                insPoteau.Y = myMaille.myFile.Y1;
                insPoteau.angle = 270;
                insPoteau.Z = Z1 + decalage + correctifB;
                insPoteau.mirror = Mirror.none;
                listePetitsPoteauxAvantGauche.Add(new PetitPoteau(insPoteau, nomPoteau));
                // (hauteur maille - 1 ) modulo 2
                //-si le reste = 0 => 1 petit poteau de 0.5
                //-si le reste != 0 => 1 petit poteau de 0.5 et on itère 2 à 2 le reste des petits poteaux
                eqBasHaut = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxAvantGauche, decalage + correctifB, decalageFutur, myMaille.X1, myMaille.myFile.Y1);
                string nbrPoteau = "25e27";
                // Adds top pieces only for a bay beside or at the entry of the stair that has
                // exactly three levels, the last being NiveauVide. The left neighbour
                // (getPrevNiveau) and the front neighbour (getAfterNiveau) must also be absent or
                // NiveauVide.
                if ((((myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc) && myMaille.nbNiveaux == 3 
                    && myMaille.niveaux.Last() is NiveauVide) && (myMaille.getPrevNiveau(this) == null 
                    || myMaille.getPrevNiveau(this) is NiveauVide) && (myMaille.getAfterNiveau(this) == null 
                    || myMaille.getAfterNiveau(this) is NiveauVide)))
                {
                    // When the exterior finish id is 1, this adds a 25e27 at Z1 + decalage + 3.5
                    // and then a 25m50 at + 3; otherwise it adds one 25m100 at + 3. These heights
                    // leave out correctifB, and the 25m50 ends up as the list's last element.
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(nbrPoteau, listePetitsPoteauxAvantGauche, Z1 + decalage + 3.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                    else
                    {
                        addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                }
            }
            // Whichever piece was added last gets the structure's post configuration and the
            // embase block. Last() throws InvalidOperationException if the list is still empty at
            // this point.
            listePetitsPoteauxAvantGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxAvantGauche.Last().blocEmbase = embase;
            // Passes this corner's posts on to the adjacent bays under the key
            // "poteauAvantGauche".
            setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            // The returned offset adds decalageFutur and eqBasHaut to decalage. On the embout path
            // eqBasHaut is the 0 returned by reequilibragePoteauBasseHauteur.
            return decalage + decalageFutur + eqBasHaut;
        }
        /// <summary>
        /// Front-right counterpart at X2, Y1. It has the same three paths and piece choices as
        /// addPoteauAvantGauche, with its own list and the key "poteauAvantDroit".
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe,float decalageFutur)
        {
            float correctifB = 0f;
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
            {
                correctifB = -0.5f;
            }
            string nomPoteau = "25m" + premierMontantListe.hauteurMontant.ToString();
            float eqBasHaut = 0f;
            if ((myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1 && decalageFutur == 1
                || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1 && decalageFutur == 0)
                && (myMaille.getUpperNiveau(this) is NiveauCrabHaut || (myMaille.getUpperNiveau(this) == null)))
            {//on utilise des montbes (variable qui peut aussi servir pour la chute)
                //si on a un niveau haut ou qu'on est au derniermaille
                List<MontantDepart> montantsMontbes = convertMontantEmbout(premierMontantListe);
                float decaleHauteur = 0f;
                foreach (MontantDepart montantMontbe in montantsMontbes)
                {
                    addPoteauListe(montantMontbe.nomMontant, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB + decaleHauteur, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    decaleHauteur += montantMontbe.hauteurMontant / 100f;
                }
                eqBasHaut = reequilibragePoteauBasseHauteur(decaleHauteur, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB + decaleHauteur, myMaille.X2, myMaille.myFile.Y1, decalageFutur);
            }
            else if (myMaille.myFile.myStructure.hauteurCouvreur >= 0.5f && decalageFutur == 1
                && (myMaille.getUpperNiveau(this) is NiveauCrabHaut || (myMaille.getUpperNiveau(this) == null)))
            {//le palier est couvert en totalité, hauteur? 
                //si on a un niveau haut ou qu'on est au derniermaille
                //si la hauteur crab = 1,5 => pas de HR et 2 poteaux 3m + [1.25 pour 0,5 | 1.5 pour 1]
                //si la hauteur crab = 0,5 => pas de HR [2m+0.5+1.25 pour 0,5 | 2m+1+1.5 pour 1]
                //si la hauteur crab = 1 => pas de HR [3m+1.5 pour 0,5 | 3m pour 1]
                if (hauteur == 1.5f)
                {
                    nomPoteau = "25m300";
                    addPoteauListe(nomPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 1)
                    {
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB + 3, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
                }
                else if (hauteur == 0.5f)
                {
                    nomPoteau = "25m200";
                    addPoteauListe(nomPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 1f)
                    {
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB + 2, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
                }
                else if (hauteur == 1)
                {
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 0.5f)
                    {
                        nomPoteau = "25m200";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB + 2, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
                    else
                    {
                        nomPoteau = "25m300";
                        addPoteauListe(nomPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }

                }
                else
                {
                    nomPoteau = "25m300";
                    string nomPoteau2 = "25m100";
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 0.5f)
                    {
                        nomPoteau2 = "25m50";
                    }
                    addPoteauListe(nomPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe(nomPoteau2, listePetitsPoteauxAvantDroit, Z1 + decalage + correctifB + 3, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
            }
            else
            {
                PointInsert insPoteau = new PointInsert();
                insPoteau.X = myMaille.X2;
                insPoteau.Y = myMaille.myFile.Y1;
                insPoteau.angle = 270;
                insPoteau.Z = Z1 + decalage + correctifB;
                insPoteau.mirror = Mirror.none;
                listePetitsPoteauxAvantDroit.Add(new PetitPoteau(insPoteau, nomPoteau));
                eqBasHaut = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxAvantDroit, decalage + correctifB, decalageFutur, myMaille.X2, myMaille.myFile.Y1);
                string nbrPoteau = "25e27";
                // The right-hand corner checks getNextNiveau rather than getPrevNiveau, together
                // with the front neighbour getAfterNiveau.
                if ((((myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc) && myMaille.nbNiveaux == 3 
                    && myMaille.niveaux.Last() is NiveauVide) && (myMaille.getNextNiveau(this) == null 
                    || myMaille.getNextNiveau(this) is NiveauVide) && (myMaille.getAfterNiveau(this) == null 
                    || myMaille.getAfterNiveau(this) is NiveauVide)))
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(nbrPoteau, listePetitsPoteauxAvantDroit, Z1 + decalage + 3.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 3, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
                    else
                    {
                        addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage + 3, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
                }
            }
            // Tags whichever piece was added last, which after the stair branch is the 25m50 or
            // 25m100 top piece.
            listePetitsPoteauxAvantDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxAvantDroit.Last().blocEmbase = embase;
            setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            return decalage + decalageFutur + eqBasHaut;
        }

        /// <summary>
        /// Back-left counterpart at X1, Y2. It has the same paths and pieces as the front-left
        /// corner, its own list and the key "poteauArriereGauche".
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur) {
            float correctifB = 0f;
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
            {
                correctifB = -0.5f;
            }
            string nomPoteau = "25m" + premierMontantListe.hauteurMontant.ToString();
            float eqBasHaut = 0f;
            if ((myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1 && decalageFutur == 1
                || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1 && decalageFutur == 0)
                && (myMaille.getUpperNiveau(this) is NiveauCrabHaut || (myMaille.getUpperNiveau(this) == null)))
            {//on utilise des montbes (variable qui peut aussi servir pour la chute)
                //si on a un niveau haut ou qu'on est au derniermaille
                List<MontantDepart> montantsMontbes = convertMontantEmbout(premierMontantListe);
                float decaleHauteur = 0f;
                foreach (MontantDepart montantMontbe in montantsMontbes)
                {
                    addPoteauListe(montantMontbe.nomMontant, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB + decaleHauteur, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    decaleHauteur += montantMontbe.hauteurMontant / 100f;
                }
                eqBasHaut = reequilibragePoteauBasseHauteur(decaleHauteur, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB + decaleHauteur, myMaille.X1, myMaille.myFile.Y2, decalageFutur);
            }
            else if (myMaille.myFile.myStructure.hauteurCouvreur >= 0.5f && decalageFutur == 1
                && (myMaille.getUpperNiveau(this) is NiveauCrabHaut || (myMaille.getUpperNiveau(this) == null)))
            {//le palier est couvert en totalité, hauteur? 
                //si on a un niveau haut ou qu'on est au derniermaille
                //si la hauteur crab = 1,5 => pas de HR et 2 poteaux 3m + [1.25 pour 0,5 | 1.5 pour 1]
                //si la hauteur crab = 0,5 => pas de HR [2m+0.5+1.25 pour 0,5 | 2m+1+1.5 pour 1]
                //si la hauteur crab = 1 => pas de HR [3m+1.5 pour 0,5 | 3m pour 1]
                if (hauteur == 1.5f)
                {
                    nomPoteau = "25m300";
                    addPoteauListe(nomPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 1)
                    {
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB + 3, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                }
                else if (hauteur == 0.5f)
                {
                    nomPoteau = "25m200";
                    addPoteauListe(nomPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 1)
                    {
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB + 2, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                }
                
                else if (hauteur == 1)
                {
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 0.5f)
                    {
                        nomPoteau = "25m200";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        //supplément de 0m50 en alu donc pas besoin de trancher
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB + 2, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                    else
                    {
                        nomPoteau = "25m300";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                }
                else
                {
                    nomPoteau = "25m300"; 
                    string nomPoteau2 = "25m100";
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 0.5f)
                    {
                        nomPoteau2 = "25m50";
                    }
                    addPoteauListe(nomPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe(nomPoteau2, listePetitsPoteauxArriereGauche, Z1 + decalage + correctifB + 3, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                }
            }
            else
            {
                PointInsert insPoteau = new PointInsert();
                insPoteau.X = myMaille.X1;
                insPoteau.Y = myMaille.myFile.Y2;
                insPoteau.angle = 270;
                insPoteau.Z = Z1 + decalage + correctifB;
                insPoteau.mirror = Mirror.none;
                listePetitsPoteauxArriereGauche.Add(new PetitPoteau(insPoteau, nomPoteau));
                // (hauteur maille - 1 ) modulo 2
                //-si le reste = 0 => 1 petit poteau de 0.5
                //-si le reste != 0 => 1 petit poteau de 0.5 et on itère 2 à 2 le reste des petits poteaux
                eqBasHaut = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxArriereGauche, decalage + correctifB, decalageFutur, myMaille.X1, myMaille.myFile.Y2);
                string nbrPoteau = "25e27";
                // The back corners check the neighbour behind (getBeforeNiveau) instead of the one
                // in front; this left corner pairs it with getPrevNiveau.
                if ((((myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc) && myMaille.nbNiveaux == 3 
                    && myMaille.niveaux.Last() is NiveauVide) && (myMaille.getPrevNiveau(this) == null 
                    || myMaille.getPrevNiveau(this) is NiveauVide) && (myMaille.getBeforeNiveau(this) == null 
                    || myMaille.getBeforeNiveau(this) is NiveauVide)))
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(nbrPoteau, listePetitsPoteauxArriereGauche, Z1 + decalage + 3.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                    else
                    {
                        addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage + 3, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                }
            }
            listePetitsPoteauxArriereGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxArriereGauche.Last().blocEmbase = embase;
            setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            // As for the other corners, the caller receives its own decalage increased by
            // decalageFutur and eqBasHaut.
            return decalage + decalageFutur + eqBasHaut;
        }
        /// <summary>
        /// Back-right counterpart at X2, Y2, using listePetitsPoteauxArriereDroit and the key
        /// "poteauArriereDroit".
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe,float decalageFutur)
        {
            float correctifB = 0f;
            if (myMaille.configurationPoteau.typeDepart == "Poteau classique")
            {
                correctifB = -0.5f;
            }
            string nomPoteau = "25m" + premierMontantListe.hauteurMontant.ToString();
            float eqBasHaut = 0f;
            if ((myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1 && decalageFutur == 1
                || myMaille.myFile.myStructure.configPoteau.finitionMontantInt.idMontant == 1 && decalageFutur == 0)
                && (myMaille.getUpperNiveau(this) is NiveauCrabHaut || (myMaille.getUpperNiveau(this) == null)))
            {//on utilise des montbes (variable qui peut aussi servir pour la chute)
                //si on a un niveau haut ou qu'on est au derniermaille
                List<MontantDepart> montantsMontbes = convertMontantEmbout(premierMontantListe);
                float decaleHauteur = 0f;
                foreach (MontantDepart montantMontbe in montantsMontbes)
                {
                    addPoteauListe(montantMontbe.nomMontant, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB + decaleHauteur, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    decaleHauteur += montantMontbe.hauteurMontant / 100f;
                }
                eqBasHaut = reequilibragePoteauBasseHauteur(decaleHauteur, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB + decaleHauteur, myMaille.X2, myMaille.myFile.Y2, decalageFutur);
            }
            else if (myMaille.myFile.myStructure.hauteurCouvreur >= 0.5f && decalageFutur == 1
                && (myMaille.getUpperNiveau(this) is NiveauCrabHaut || (myMaille.getUpperNiveau(this) == null)))
            {//le palier est couvert en totalité, hauteur? 
                //si on a un niveau haut ou qu'on est au derniermaille
                //si la hauteur crab = 1,5 => pas de HR et 2 poteaux 3m + [1.25 pour 0,5 | 1.5 pour 1]
                //si la hauteur crab = 0,5 => pas de HR [2m+0.5+1.25 pour 0,5 | 2m+1+1.5 pour 1]
                //si la hauteur crab = 1 => pas de HR [3m+1.5 pour 0,5 | 3m pour 1]
                if (hauteur == 1.5f)
                {
                    nomPoteau = "25m300";
                    addPoteauListe(nomPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 1)
                    {
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB + 3, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                }
                else if (hauteur == 0.5f)
                {
                    nomPoteau = "25m200";
                    addPoteauListe(nomPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 1)
                    {
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB + 2, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                }
                else if (hauteur == 1)
                {
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 0.5f)
                    {
                        nomPoteau = "25m200";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        //supplément de 0m50 en alu donc pas besoin de trancher
                        nomPoteau = "25m50";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB + 2, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                    else
                    {
                        nomPoteau = "25m300";
                        addPoteauListe(nomPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                }
                else
                {
                    nomPoteau = "25m300";
                    string nomPoteau2 = "25m100";
                    if (myMaille.myFile.myStructure.hauteurCouvreur == 0.5f)
                    {
                        nomPoteau2 = "25m50";
                    }
                    addPoteauListe(nomPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe(nomPoteau2, listePetitsPoteauxArriereDroit, Z1 + decalage + correctifB + 3, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
            }
            else
            {
                PointInsert insPoteau = new PointInsert();
                insPoteau.X = myMaille.X2;
                insPoteau.Y = myMaille.myFile.Y2;
                insPoteau.angle = 270;
                insPoteau.Z = Z1 + decalage + correctifB;
                insPoteau.mirror = Mirror.none;
                listePetitsPoteauxArriereDroit.Add(new PetitPoteau(insPoteau, nomPoteau));
                eqBasHaut = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxArriereDroit, decalage + correctifB, decalageFutur, myMaille.X2, myMaille.myFile.Y2);
                string nbrPoteau = "25e27";
                // The back-right corner pairs the right neighbour getNextNiveau with the neighbour
                // behind, getBeforeNiveau.
                if ((((myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc) && myMaille.nbNiveaux == 3 
                    && myMaille.niveaux.Last() is NiveauVide) && (myMaille.getNextNiveau(this) == null 
                    || myMaille.getNextNiveau(this) is NiveauVide) && (myMaille.getBeforeNiveau(this) == null 
                    || myMaille.getBeforeNiveau(this) is NiveauVide)))
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(nbrPoteau, listePetitsPoteauxArriereDroit, Z1 + decalage + 3.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 3, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                    else
                    {
                        addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage + 3, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                }
            }
            listePetitsPoteauxArriereDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
            listePetitsPoteauxArriereDroit.Last().blocEmbase = embase;
            setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            return decalage + decalageFutur + eqBasHaut;
        }
        /// <summary>
        /// Draws the level onto myPlan. The moise beams come first, regardless of flags; then each
        /// optional element is drawn only when its is-flag is true; the posts come last.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);

            if (isPlancher)
            {
                plancher.tracer(myPlan);
            }
            if (isDiagoExt)
            {
                diagoExt.tracer(myPlan);
            }

            if (isDiagoInt)
            {
                diagoInt.tracer(myPlan);
            }

            if (isDiagoG)
            {
                diagoG.tracer(myPlan);
            }

            if (isDiagoD)
            {
                diagoD.tracer(myPlan);
            }
            if (isDiagoHorizontal)
            {
                diagoHorizontal.tracer(myPlan);
            }
            if (isAmarrageG)
            {
                amarrageG.tracer(myPlan);
            }

            if (isAmarrageD)
            {
                amarrageD.tracer(myPlan);
            }
            // Posts are drawn after every other element of the level.
            tracerPoteau(myPlan);
        }

        /// <summary>
        /// Draws the X-direction moises at X1 with angle 0, one on each face. The Y1 face is
        /// skipped when the level in front (getAfterNiveau) is a NiveauEscalier10pAcierDepart. The
        /// Y2 face is skipped when the level behind is a NiveauDepartCrab or a
        /// NiveauEscalier10pAcierDepart.
        /// </summary>
        public override void tracerMoisePlancherX(Plan myPlan)
        {
            INiveau nivSuiv = myMaille.getAfterNiveau(this);
            if (nivSuiv == null || !(nivSuiv is NiveauEscalier10pAcierDepart))
            {//cas si on est à la fin ou sans départ d'escalier après
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0);
            }
            INiveau nivPrec = myMaille.getBeforeNiveau(this);
            // A null level behind passes the first test and neither type check matches it, so a
            // level with nothing behind it draws its Y2 beam.
            if ((nivPrec == null || !(nivPrec is NiveauDepartCrab)) && !(nivPrec is NiveauEscalier10pAcierDepart))
            {//cas si on est au début ou après un companion
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0);
            }
        }

        /// <summary>
        /// Draws the Y-direction moises at angle 90 on the Y1 line, at X1 and at X2. The left one
        /// is skipped only when getPrevNiveau is a NiveauEscalier10pAcierDepart. The right one is
        /// skipped when getNextNiveau is a NiveauDepartCrab or that stair level.
        /// </summary>
        public override void tracerMoisePlancherY(Plan myPlan)
        {
            INiveau nivPrec = myMaille.getPrevNiveau(this);
            if (nivPrec == null || !(nivPrec is NiveauEscalier10pAcierDepart))
            {//gauche
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90);
            }
            INiveau nivSuiv = myMaille.getNextNiveau(this);
            // && binds tighter than ||, so this reads: no next level, or a next level that is
            // neither a NiveauDepartCrab nor a NiveauEscalier10pAcierDepart.
            if (nivSuiv == null || !(nivSuiv is NiveauDepartCrab) && !(nivSuiv is NiveauEscalier10pAcierDepart))
            {//droite
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90);
            }
        }


        /// <summary>
        /// The copy gets its own copy of this level's Plancher.
        /// </summary>
        public override  INiveau copier()
        {
            // Starts from the parameterless constructor, so hauteur is 2 before copierINiv copies
            // the base state into the new level.
            NiveauDepartCrab nivCourant = new NiveauDepartCrab();
            copierINiv(nivCourant);
            // A level without a plancher skips the copy, so plancher.copier() is only called on an
            // existing plancher.
            if (plancher != null)
            {
                nivCourant.plancher = plancher.copier();
            }
            return nivCourant;
        }
        
    }
}
