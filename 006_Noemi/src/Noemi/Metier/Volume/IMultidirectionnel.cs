/*
 * Builds and loads the four corner lists of PetitPoteau pieces for a scaffold level whose floor
 * can span along X or along Y, and decides which of its edges get a garde-corps.
 * majPoteauOptionDepart reads the offsets of the level below and fills each empty corner through
 * the matching addPoteau* method. That method hands the same list instance, with its offset, to
 * every neighbouring level meeting at that corner, through setPetitsPoteauxMaillesAdjacentes.
 * Because lists are shared by reference, pieces and loads added through one level are seen by all
 * levels holding that list. For load descent, calculerDescentePoteaux consumes the
 * moiseG/moiseD/moiseInt/moiseExt loads that calculerDescenteMoise accumulates, and
 * calculerSecondPassage then moves corner totals across clearance mailles.
 */
using Noemi.Controleur;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Niveaux ayant une notion d'orientation de portée (X ou Y)
    /// </summary>
    public abstract class IMultidirectionnel : INiveau
    {

        #region Methode non spécifié en classe fille

        /// <summary>
        /// Subclasses supply these add and remove pairs for diagonals, consoles, stair-side parts
        /// and the aluminium garde-corps. The base class only reads their results later: the
        /// isDiago* flags and diago* members are used in calculerDescentePoteaux, and the
        /// garde-corps members are used in the majGC methods.
        /// </summary>
        public abstract void addDiagoInt(bool inverse);
        public abstract void rmDiagoInt();

        public abstract void addVoleemarche(bool isDroiteGauche);

        public abstract void addGCPalierAlu(bool isMirrorZ);

        public abstract void addDiagoExt(bool inverse);
        public abstract void rmDiagoExt();

        public abstract void addDiagoG(bool inverse);
        public abstract void rmDiagoG();

        public abstract void addDiagoD(bool inverse);
        public abstract void rmDiagoD();

        public abstract void addDiagoHorizontal();
        public abstract void rmDiagoHorizontal();

        /// <summary>
        /// Each console side (Ext, Int, G, D) has an add taking a ParamConsole and a matching rm
        /// with no argument, mirroring the diagonal pairs above.
        /// </summary>
        public abstract void addConsoleExt(ParamConsole paramConsole);
        public abstract void addConsoleInt(ParamConsole paramConsole);
        public abstract void addConsoleG(ParamConsole paramConsole);
        public abstract void addConsoleD(ParamConsole paramConsole);

        public abstract void rmConsoleExt();
        public abstract void rmConsoleInt();
        public abstract void rmConsoleG();
        public abstract void rmConsoleD();
        #endregion

        /// <summary>
        /// Draws the four corner lists onto the plan. A list is tested only through its first
        /// element's dejaTrace flag, so the whole list is treated as drawn or not drawn. Because
        /// neighbouring levels hold the same list instances, this one flag decides for every level
        /// sharing that corner. reinitTracerPoteauPoteau clears the flags on all four lists before
        /// a new pass.
        /// </summary>
        public void tracerPoteau(Plan myPlan)
        {
            // The Count test guards ElementAt(0), which throws on an empty list. An empty corner
            // is simply skipped.
            if (listePetitsPoteauxAvantGauche.Count > 0)
            {
                if (!listePetitsPoteauxAvantGauche.ElementAt<PetitPoteau>(0).dejaTrace)
                {
                    foreach (PetitPoteau petit_poteau in this.listePetitsPoteauxAvantGauche)
                    {
                        petit_poteau.tracer(myPlan);
                    }
                }
            }

            if (listePetitsPoteauxAvantDroit.Count > 0)
            {
                if (!listePetitsPoteauxAvantDroit.ElementAt<PetitPoteau>(0).dejaTrace)
                {
                    foreach (PetitPoteau petit_poteau in this.listePetitsPoteauxAvantDroit)
                    {
                        petit_poteau.tracer(myPlan);
                    }
                }
            }
            if (listePetitsPoteauxArriereGauche.Count > 0)
            {

                if (!listePetitsPoteauxArriereGauche.ElementAt<PetitPoteau>(0).dejaTrace)
                {
                    foreach (PetitPoteau petit_poteau in this.listePetitsPoteauxArriereGauche)
                    {
                        petit_poteau.tracer(myPlan);
                    }
                }

            }
            if (listePetitsPoteauxArriereDroit.Count > 0)
            {
                if (!listePetitsPoteauxArriereDroit.ElementAt<PetitPoteau>(0).dejaTrace)
                {
                    foreach (PetitPoteau petit_poteau in this.listePetitsPoteauxArriereDroit)
                    {
                        petit_poteau.tracer(myPlan);
                    }
                }
            }
        }

        /// <summary>
        /// Default entry point for building corners. It passes a starting height of 0.25 to
        /// majPoteauOptionDepart, which uses it only when there is no level below. Subclasses can
        /// call majPoteauOptionDepart with another starting height.
        /// </summary>
        public override void majPoteau(int index)
        {
            float depart = 0.25f;
            this.majPoteauOptionDepart(index, depart);

        }

        /// <summary>
        /// Resets dejaTrace on every PetitPoteau of the four corner lists so the next tracerPoteau
        /// draws them again. Since lists may be shared, this also resets the flags seen by
        /// neighbouring levels holding the same instances.
        /// </summary>
        public override void reinitTracerPoteauPoteau()
        {
            foreach (PetitPoteau petit_poteau in this.listePetitsPoteauxArriereDroit)
            {
                petit_poteau.dejaTrace = false;
            }
            foreach (PetitPoteau petit_poteau in this.listePetitsPoteauxArriereGauche)
            {
                petit_poteau.dejaTrace = false;
            }

            foreach (PetitPoteau petit_poteau in this.listePetitsPoteauxAvantDroit)
            {
                petit_poteau.dejaTrace = false;
            }
            foreach (PetitPoteau petit_poteau in this.listePetitsPoteauxAvantGauche)
            {
                petit_poteau.dejaTrace = false;
            }
        }

        /// <summary>
        /// Assigns four new empty ListePetitPoteau instances instead of emptying the current ones.
        /// Neighbouring levels that were handed the old instances keep them with their pieces and
        /// loads; only this level's references change. After this call, majPoteauOptionDepart sees
        /// every corner as empty.
        /// </summary>
        public override void clearPoteau()
        {
            listePetitsPoteauxArriereDroit = new ListePetitPoteau();
            listePetitsPoteauxAvantGauche = new ListePetitPoteau();
            listePetitsPoteauxArriereGauche = new ListePetitPoteau();
            listePetitsPoteauxAvantDroit = new ListePetitPoteau();
        }

        

        /// <summary>
        /// Sets decalageAvG, decalageAvD, decalageArG and decalageArD and builds any corner that is
        /// still empty. Each corner follows the same rule. An empty corner over an ordinary lower
        /// level is built by the matching addPoteau* method, whose return value becomes the offset.
        /// An empty corner over a Crab start (unless this is an upper pedestrian passage) or over
        /// the four special lower types tested below gets no pieces; it only gets the offset minus
        /// this level's height. A filled corner keeps the offset, or adds 1 for the listed level
        /// types.
        /// </summary>
        public virtual void majPoteauOptionDepart(int index, float hauteurDepartFacade)
        {
            // All four offsets start from hauteurDepartFacade. These values survive only when
            // there is no lower level.
            float decalageAvG = hauteurDepartFacade;
            float decalageAvD = hauteurDepartFacade;
            float decalageArG = hauteurDepartFacade;
            float decalageArD = hauteurDepartFacade;

            // With a lower level, its four stored offsets replace the starting height. That
            // level's offsets therefore have to be set before this one is processed, or stale
            // values are inherited.
            INiveau niv = myMaille.getLowerNiveau(this);
            
            if (niv != null)
            {
                decalageAvG = niv.decalageAvG;
                decalageAvD = niv.decalageAvD;
                decalageArG = niv.decalageArG;
                decalageArD = niv.decalageArD;
            }

            // An empty list means neither this level nor a neighbour through
            // setPetitsPoteauxMaillesAdjacentes has built this corner yet.
            if (listePetitsPoteauxAvantGauche.Count == 0)
            {
                // The lower level is fetched again for each type test. An upper pedestrian passage
                // above a Crab start still goes on to the inner test instead of taking the
                // height-only branch.
                if (!(myMaille.getLowerNiveau(this) is NiveauDepartCrab) || this is NiveauPassagePietonSuperieur)
                {
                    // Over an Belrirel start, an upper pedestrian passage, a Crab beam or a Crab
                    // diagonal-ledger clearance, the standards belong to the level below. Only the
                    // offset is shifted by the height, as in the else branches.
                    if (!(myMaille.getLowerNiveau(this) is NiveauBelrirelDepart) && !(myMaille.getLowerNiveau(this) is NiveauPassagePietonSuperieur) && !(myMaille.getLowerNiveau(this) is NiveauPoutreCrab) && !(myMaille.getLowerNiveau(this) is NiveauDegagementMoiseDiagCrab))
                    {
                        // addPoteauAvantGauche appends to listePetitsPoteauxAvantGauche, using
                        // futurDecalageAvG as the offset it completes towards. Its return value is
                        // stored only after that method has shared the list, so neighbours receive
                        // the previous decalageAvG.
                        this.decalageAvG = this.addPoteauAvantGauche(myMaille.embase, decalageAvG, myMaille.departAvG, myMaille.futurDecalageAvG);
                    }
                    else
                    {
                        // No piece is created over these lower types. The offset just moves down
                        // by this level's height, e.g. an inherited 0.5 with hauteur 2 gives -1.5.
                        this.decalageAvG = decalageAvG - hauteur;
                    }
                }
                else
                {
                    // Worked case: the lower level is a NiveauDepartCrab with decalageAvG 0.25 and
                    // this level has hauteur 2, so decalageAvG becomes 0.25 - 2 = -1.75 and the
                    // list stays empty.
                    this.decalageAvG = decalageAvG - hauteur;
                }
            }
            else
            {
                // The corner came from a neighbour or an earlier build. Start, Crab beam, Crab
                // diagonal-clearance and pedestrian-passage levels add 1 to the inherited offset
                // (0.25 becomes 1.25); every other type keeps it unchanged.
                if (this is NiveauDepartCrab || this is NiveauBelrirelDepart || this is NiveauPoutreCrab || this is NiveauDegagementMoiseDiagCrab || this is NiveauPassagePieton)
                {
                    this.decalageAvG = decalageAvG + 1;
                }
                else
                {
                    this.decalageAvG = decalageAvG;
                }
            }

            // Front-right corner, same three-way rule as the front-left one, with the AvD offsets,
            // departAvD, futurDecalageAvD and addPoteauAvantDroit.
            if (listePetitsPoteauxAvantDroit.Count == 0)
            {
                if (!(myMaille.getLowerNiveau(this) is NiveauDepartCrab) || this is NiveauPassagePietonSuperieur)
                {
                    if (!(myMaille.getLowerNiveau(this) is NiveauPassagePietonSuperieur) && !(myMaille.getLowerNiveau(this) is NiveauBelrirelDepart) && !(myMaille.getLowerNiveau(this) is NiveauPoutreCrab) && !(myMaille.getLowerNiveau(this) is NiveauDegagementMoiseDiagCrab))
                    {
                        this.decalageAvD = this.addPoteauAvantDroit(myMaille.embase, decalageAvD, myMaille.departAvD, myMaille.futurDecalageAvD);
                    }
                    else
                    {
                        this.decalageAvD = decalageAvD - hauteur;
                    }
                }
                else
                {
                    this.decalageAvD = decalageAvD - hauteur;
                }

            }
            else
            {
                if (this is NiveauDepartCrab || this is NiveauBelrirelDepart || this is NiveauPoutreCrab || this is NiveauDegagementMoiseDiagCrab || this is NiveauPassagePieton)
                {
                    this.decalageAvD = decalageAvD + 1;
                }
                else
                {
                    this.decalageAvD = decalageAvD;
                }
            }
            // Rear-left corner, same rule with the ArG offsets and addPoteauArriereGauche.
            if (listePetitsPoteauxArriereGauche.Count == 0)
            {
                if (!(myMaille.getLowerNiveau(this) is NiveauDepartCrab) || this is NiveauPassagePietonSuperieur)
                {
                    if (!(myMaille.getLowerNiveau(this) is NiveauPassagePietonSuperieur) && !(myMaille.getLowerNiveau(this) is NiveauBelrirelDepart) && !(myMaille.getLowerNiveau(this) is NiveauPoutreCrab) && !(myMaille.getLowerNiveau(this) is NiveauDegagementMoiseDiagCrab))
                    {
                        this.decalageArG = this.addPoteauArriereGauche(myMaille.embase, decalageArG, myMaille.departArG, myMaille.futurDecalageArG);
                    }
                    else
                    {
                        this.decalageArG = decalageArG - hauteur;
                    }
                }
                else
                {
                    this.decalageArG = decalageArG - hauteur;
                }
            }
            else
            {
                if (this is NiveauDepartCrab || this is NiveauBelrirelDepart || this is NiveauPoutreCrab || this is NiveauDegagementMoiseDiagCrab || this is NiveauPassagePieton)
                {
                    this.decalageArG = decalageArG + 1;
                }
                else
                {
                    this.decalageArG = decalageArG;
                }
            }

            // Rear-right corner, same rule with the ArD offsets and addPoteauArriereDroit.
            if (listePetitsPoteauxArriereDroit.Count == 0)
            {
                if (!(myMaille.getLowerNiveau(this) is NiveauDepartCrab) || this is NiveauPassagePietonSuperieur)
                {
                    if (!(myMaille.getLowerNiveau(this) is NiveauPassagePietonSuperieur) && !(myMaille.getLowerNiveau(this) is NiveauBelrirelDepart) && !(myMaille.getLowerNiveau(this) is NiveauPoutreCrab) && !(myMaille.getLowerNiveau(this) is NiveauDegagementMoiseDiagCrab))
                    {
                        this.decalageArD = this.addPoteauArriereDroit(myMaille.embase, decalageArD, myMaille.departArD, myMaille.futurDecalageArD);
                    }
                    else
                    {
                        this.decalageArD = decalageArD - hauteur;
                    }
                }
                else
                {
                    this.decalageArD = decalageArD - hauteur;
                }
            }
            else
            {
                if (this is NiveauDepartCrab || this is NiveauBelrirelDepart || this is NiveauPoutreCrab || this is NiveauDegagementMoiseDiagCrab || this is NiveauPassagePieton)
                {
                    this.decalageArD = decalageArD + 1;
                }
                else
                {
                    this.decalageArD = decalageArD;
                }
            }


        }

        /// <summary>
        /// Tops up a list so that its top reaches a target height and returns the overshoot when it
        /// is already taller. montantActuel is divided by 100 before any comparison, so it is given
        /// at 100 times the scale of the target. The target is modo plus decalageFutur. modo starts
        /// as the maille height minus its last level's height and is reduced in steps of 2, then
        /// the start-type rounding is added.
        /// </summary>
        public virtual float reequilibragePoteau(float montantActuel, List<PetitPoteau> listeCourante, float decalage, float decalageFutur, float X, float Y)
        {
            float arrondi = 0;
            float hauteurMailleCrab = myMaille.getHauteurMaille();
            float hauteurNivBelrirel = myMaille.getLastNiveau().hauteur;
            float modo = hauteurMailleCrab - myMaille.getLastNiveau().hauteur;
            // Worked case with Z1 = 0: maille height 10 and last level height 2 give modo 8, then
            // 6, 4 and 2. The loop stops at 2 because 2 > 2 is false. A value already at or below
            // Z1 + 2 is left unchanged, even if negative.
            while (modo > (Z1 + 2))
            {
                modo -= 2;
            }
            // Only this exact type string adds the 0.5 rounding; any other typeDepart keeps
            // arrondi at 0. With the case above the target becomes 2.5 plus decalageFutur.
            if (myMaille.myFile.myStructure.configPoteau.typeDepart == "Poteau classique")
            {
                arrondi = 0.5f;
            }
            modo += arrondi;
            float reequilibrageBMM = modo + decalageFutur;
            float montantActuelFinal = montantActuel / 100;
            float surplus = 0;
            // The comparison is exact float equality. When the values match, nothing is added and
            // 0 is returned.
            if (montantActuelFinal != reequilibrageBMM)
            {
                if (montantActuelFinal < reequilibrageBMM)
                {
                    // A gap of 150 (gap times 100) is filled with two pieces: 25m50 at the current
                    // top and 25m100 placed 0.5 higher. Example: montantActuel 250 gives 2.5; with
                    // a target of 4 the gap is 1.5, i.e. 150.
                    if (((reequilibrageBMM - montantActuelFinal) * 100) == 150)
                    {

                        addPoteauListe("25m50", listeCourante, Z1 + decalage + (montantActuelFinal), X, Y);
                        addPoteauListe("25m100", listeCourante, Z1 + decalage + 0.5f + (montantActuelFinal), X, Y);
                    }
                    else
                    if (((reequilibrageBMM - montantActuelFinal) * 100) == 250)
                    {
                        // A gap of 250 is split the same way: 25m50 at the current top, then
                        // 25m200 starting 0.5 higher.
                        addPoteauListe("25m50", listeCourante, Z1 + decalage + (montantActuelFinal), X, Y);
                        addPoteauListe("25m200", listeCourante, Z1 + decalage + .5f + montantActuelFinal, X, Y);
                    }
                    else
                    {
                        string poteauCompletion;
                        // Any other gap becomes a single piece named 25m followed by the gap times
                        // 100, e.g. a gap of 1 gives "25m100". The name comes from float.ToString,
                        // so it depends on how that float formats.
                        poteauCompletion = "25m" + ((reequilibrageBMM - montantActuelFinal) * 100).ToString();
                        addPoteauListe(poteauCompletion, listeCourante, Z1 + decalage + (montantActuelFinal), X, Y);
                    }
                }
                else
                if (montantActuelFinal > reequilibrageBMM)
                {
                    // When the list is already taller than the target, nothing is added. The
                    // excess, on the target's scale, goes back to the caller, e.g. 5 against a
                    // target of 4.5 returns 0.5.
                    surplus = montantActuelFinal - reequilibrageBMM;
                }

            }
            return surplus;
        }

        /// <summary>
        /// Contrôle les petits poteaux des mailles adjacentes selon la présence 
        /// d'une maille vide ou mur ou NiveauVide
        /// </summary>
        /// <param name="choixPoteau">Position du poteau courant</param>
        public virtual void setPetitsPoteauxMaillesAdjacentes(string choixPoteau)
        {
            // Shares this level's list for one corner with the levels of the neighbouring mailles
            // meeting at that corner. A neighbour's matching list is replaced by this very
            // instance, and its offset copied, only if that list is still empty. So whichever
            // level fills a corner first keeps it, and later levels find it filled and skip
            // building it in majPoteauOptionDepart.
            MailleVolume prevMaille = myMaille.myFile.getAfterMaille(myMaille);
            MailleVolume nextMaille = myMaille.myFile.getNextMaille(myMaille);
            MailleVolume afterMaille = myMaille.myFile.getBeforeMaille(myMaille);
            MailleVolume beforeMaille = myMaille.myFile.getPrevMaille(myMaille);

            // The variables follow different getters than their names suggest: prevMaille and
            // niv_prec come from getAfterMaille/getAfterNiveau, afterMaille and niv_after from
            // getBefore*, beforeMaille and niv_before from getPrev*, nextMaille and niv_next from
            // getNext*. The comments below name the getters.
            INiveau niv_prec = myMaille.getAfterNiveau(this);
            INiveau niv_next = myMaille.getNextNiveau(this);
            INiveau niv_after = myMaille.getBeforeNiveau(this);
            INiveau niv_before = myMaille.getPrevNiveau(this);

            // Front-left corner. It is also the front-right corner of the getPrev level, the
            // rear-left corner of the getAfter level, and the rear-right corner of the getAfter
            // level of the getPrev maille.
            if (choixPoteau == "poteauAvantGauche")
            {
                // The maille test guards the neighbour level read; the level is not separately
                // tested for null.
                if (beforeMaille != null)
                {
                    if (niv_before.listePetitsPoteauxAvantDroit.Count == 0)
                    {
                        niv_before.listePetitsPoteauxAvantDroit = this.listePetitsPoteauxAvantGauche;
                        niv_before.decalageAvD = this.decalageAvG;
                    }

                }
                if (prevMaille != null)
                {
                    if (niv_prec.listePetitsPoteauxArriereGauche.Count == 0)
                    {
                        niv_prec.listePetitsPoteauxArriereGauche = this.listePetitsPoteauxAvantGauche;
                        niv_prec.decalageArG = this.decalageAvG;
                    }

                }
                if ((beforeMaille != null) && (prevMaille != null))
                {
                    // The diagonal handover needs both neighbours. It is skipped when the getPrev
                    // maille is the structure's left extremity or when the maille after that
                    // maille is a wall.
                    if ((beforeMaille != myMaille.myFile.myStructure.extremiteGauche) && !(beforeMaille.myFile.getAfterMaille(beforeMaille).isMur))
                    {
                        if (beforeMaille.getAfterNiveau(niv_before).listePetitsPoteauxArriereDroit.Count == 0)
                        {
                            beforeMaille.getAfterNiveau(niv_before).listePetitsPoteauxArriereDroit = this.listePetitsPoteauxAvantGauche;
                            beforeMaille.getAfterNiveau(niv_before).decalageArD = this.decalageAvG;
                        }
                    }
                }
            }
            else if (choixPoteau == "poteauAvantDroit")
            {
                // Front-right corner. It is shared as the front-left of the getNext level, the
                // rear-right of the getAfter level, and the rear-left of the getAfter level of the
                // getNext maille. That last handover is skipped at the right extremity or beside a
                // wall.
                if (nextMaille != null)
                {
                    if (niv_next.listePetitsPoteauxAvantGauche.Count == 0)
                    {
                        niv_next.listePetitsPoteauxAvantGauche = this.listePetitsPoteauxAvantDroit;
                        niv_next.decalageAvG = this.decalageAvD;
                    }

                }
                if (prevMaille != null)
                {
                    if (niv_prec.listePetitsPoteauxArriereDroit.Count == 0)
                    {
                        niv_prec.listePetitsPoteauxArriereDroit = this.listePetitsPoteauxAvantDroit;
                        niv_prec.decalageArD = this.decalageAvD;
                    }
                }
                if ((nextMaille != null) && (prevMaille != null))
                {
                    if (nextMaille != myMaille.myFile.myStructure.extremiteDroite && !(nextMaille.myFile.getAfterMaille(nextMaille).isMur))
                    {
                        if (nextMaille.getAfterNiveau(niv_next).listePetitsPoteauxArriereGauche.Count == 0)
                        {
                            nextMaille.getAfterNiveau(niv_next).listePetitsPoteauxArriereGauche = this.listePetitsPoteauxAvantDroit;
                            nextMaille.getAfterNiveau(niv_next).decalageArG = this.decalageAvD;
                        }
                    }

                }
                INiveau level = myMaille.myFile.mailles.Last().niveaux.First();
            }
            else if (choixPoteau == "poteauArriereGauche")
            {
                // Rear-left corner. It is shared as the rear-right of the getPrev level, the
                // front-left of the getBefore level, and the front-right of the getBefore level of
                // the getPrev maille. That last handover is skipped at the left extremity or when
                // that maille's getBefore maille is a wall.
                if (beforeMaille != null)
                {
                    if (niv_before.listePetitsPoteauxArriereDroit.Count == 0)
                    {
                        niv_before.listePetitsPoteauxArriereDroit = this.listePetitsPoteauxArriereGauche;
                        niv_before.decalageArD = this.decalageArG;
                    }
                }
                if (afterMaille != null)
                {
                    if (niv_after.listePetitsPoteauxAvantGauche.Count == 0)
                    {
                        niv_after.listePetitsPoteauxAvantGauche = this.listePetitsPoteauxArriereGauche;
                        niv_after.decalageAvG = this.decalageArG;
                    }
                }
                if ((beforeMaille != null) && (afterMaille != null))
                {
                    if (beforeMaille != myMaille.myFile.myStructure.extremiteGauche && !(beforeMaille.myFile.getBeforeMaille(beforeMaille).isMur))
                    {
                        if (beforeMaille.getBeforeNiveau(niv_before).listePetitsPoteauxAvantDroit.Count == 0)
                        {
                            beforeMaille.getBeforeNiveau(niv_before).listePetitsPoteauxAvantDroit = this.listePetitsPoteauxArriereGauche;
                            beforeMaille.getBeforeNiveau(niv_before).decalageAvD = this.decalageArG;
                        }
                    }

                }
            }
            else
            {
                // Any choixPoteau other than the three names above lands here, including
                // "poteauArriereDroit". The rear-right corner goes to the rear-left of the getNext
                // level, the front-right of the getBefore level, and the front-left of the
                // getBefore level of the getNext maille.
                if (nextMaille != null)
                {
                    if (niv_next.listePetitsPoteauxArriereGauche.Count == 0)
                    {
                        niv_next.listePetitsPoteauxArriereGauche = this.listePetitsPoteauxArriereDroit;
                        niv_next.decalageArG = this.decalageArD;
                    }
                }
                if (afterMaille != null)
                {
                    if (niv_after.listePetitsPoteauxAvantDroit.Count == 0)
                    {
                        niv_after.listePetitsPoteauxAvantDroit = this.listePetitsPoteauxArriereDroit;
                        niv_after.decalageAvD = this.decalageArD;
                    }
                }
                if ((nextMaille != null) && (afterMaille != null))
                {
                    if (nextMaille != myMaille.myFile.myStructure.extremiteDroite && !(nextMaille.myFile.getBeforeMaille(nextMaille).isMur))
                    {
                        if (nextMaille.getBeforeNiveau(niv_next).listePetitsPoteauxAvantGauche.Count == 0)
                        {
                            nextMaille.getBeforeNiveau(niv_next).listePetitsPoteauxAvantGauche = this.listePetitsPoteauxArriereDroit;
                            nextMaille.getBeforeNiveau(niv_next).decalageAvG = this.decalageArD;
                        }
                    }

                }
            }

        }


        /// <summary>
        /// Création des petits poteaux (montants) le long de l’BMM en fonction de 2 montants de départ à l’extrémité d’une liste de montant
        /// </summary>
        /// <param name="embase">Nom de l’embase pour le Z de la maille</param>
        /// <param name="decalage">Décalage des montants par rapport à l’axe des montants principaux</param>
        /// <param name="premierMontantListe">Montant de départ de la liste</param>
        /// <returns>un montant de départ pour la prochaine maille</returns>
        public virtual float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Appends the front-left pieces at X1 and myFile's Y1 and returns the offset for the
            // next maille. On a clearance maille the corner is built only when the getAfter side
            // and the getPrev side are both missing, empty, NiveauVide or clearances. Otherwise
            // nothing is added, no sharing happens, and decalage comes back unchanged.
            bool mailleAfterIsVide = myMaille.myFile.getPrevMaille(myMaille) == null || myMaille.myFile.getPrevMaille(myMaille).isVide || myMaille.getPrevNiveau(this) is NiveauVide;
            bool prevMailleIsVide = myMaille.myFile.getAfterMaille(myMaille) == null || myMaille.myFile.getAfterMaille(myMaille).isVide || myMaille.getAfterNiveau(this) is NiveauVide || myMaille.myFile.getAfterMaille(myMaille).isDegagement;
            // Short-circuit evaluation matters here. When the getPrev maille is null,
            // mailleAfterIsVide is already true, so isDegagement is never read on null.
            bool nextMailleIsVide = mailleAfterIsVide || myMaille.myFile.getPrevMaille(myMaille).isDegagement;
            float decalageRetour = decalage;
            if (!myMaille.isDegagement || (prevMailleIsVide && nextMailleIsVide))
            {
                string poteauDep = "";
                poteauDep = "25e27";
                // True only when both side levels (getPrev and getAfter) are missing, NiveauVide
                // or NiveauStabilisateurHaut.
                bool niveauAvantNextNotExist = (myMaille.getPrevNiveau(this) == null || myMaille.getPrevNiveau(this) is NiveauVide || myMaille.getPrevNiveau(this) is NiveauStabilisateurHaut) && (myMaille.getAfterNiveau(this) == null || myMaille.getAfterNiveau(this) is NiveauVide || myMaille.getAfterNiveau(this) is NiveauStabilisateurHaut);
                // On a stair-side or stair-entry maille with a NiveauVide above and no such side
                // levels, extra top pieces go in first. With finitionMontantExt.idMontant 1 they
                // are a 25e27 at offset + 2.5 and a 25m50 at + 2; otherwise a single 25m100 at +
                // 2. They are appended before the main piece, so the list is not in height order.
                if ((myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc) && (myMaille.getUpperNiveau(this) is NiveauVide && niveauAvantNextNotExist))
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(poteauDep, this.listePetitsPoteauxAvantGauche, Z1 + decalage + 2.5f, myMaille.X1, myMaille.myFile.Y1);
                        addPoteauListe("25m50", this.listePetitsPoteauxAvantGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y1);
                    }
                    else
                    {
                        addPoteauListe("25m100", this.listePetitsPoteauxAvantGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y1);
                    }
                }
                // Offsets that agree modulo 2, after taking absolute values and removing 0.25 from
                // decalage, take one 25m200. Example: decalage 0.25 and decalageFutur 0 give 0 ==
                // 0. A clearance maille always takes this branch and returns decalage unchanged.
                if (Math.Abs(decalageFutur) % 2 == Math.Abs((decalage - 0.25f)) % 2 || myMaille.isDegagement)
                {
                    addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1);
                }
                else
                {
                    string poteauCompletion;
                    // The completion is 200 minus 100 × (|decalageFutur| − |decalage − 0.25|).
                    // Example: decalage 0.75 with decalageFutur 1 gives 200 − 50 = 150, which is
                    // split into 25m50 and 25m100 just below. decalage 0.25 with decalageFutur 1
                    // gives a single 25m100.
                    poteauCompletion = "25m" + ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100)).ToString());
                    if ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100)) == 150f)
                    {
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1);
                        addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y1);
                    }
                    else
                    {
                        addPoteauListe(poteauCompletion, listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1);

                    }
                    // The offset is mirrored within 2 only after the pieces were placed, so the
                    // change affects the returned value and not the heights above.
                    if (decalage > 0)
                    {
                        decalage = 2 - decalage;
                    }
                    // Worked case: decalage 0.75 becomes 1.25; with decalageFutur 1 the return is
                    // (1 − 1) − 0.25 = −0.25. Starting from 0.25 it becomes 1.75, giving (1 − 1.5)
                    // − 0.25 = −0.75. Any positive result is lowered by 1.
                    decalageRetour = (Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) - 0.25f;
                    if (decalageRetour > 0)
                    {
                        decalageRetour = decalageRetour - 1;
                    }
                }

                // Neighbours get the list instance and this.decalageAvG as it stands now. The
                // caller stores the returned offset into decalageAvG only after this method
                // returns.
                this.setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            }

            return decalageRetour;

        }

        /// <summary>
        /// Création des petits poteaux (montants) le long de l’BMM en fonction de 2 montants de départ à l’extrémité d’une liste de montant
        /// </summary>
        /// <param name="embase">Nom de l’embase pour le Z de la maille</param>
        /// <param name="decalage">Décalage des montants par rapport à l’axe des montants principaux</param>
        /// <param name="premierMontantListe">Montant de départ de la liste</param>
        /// <returns>un montant de départ pour la prochaine maille</returns>
        public virtual float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Front-right counterpart of addPoteauAvantGauche: pieces go at X2 and myFile's Y1.
            // The getNext maille and level take the place of the getPrev ones in the clearance
            // test and in the stair top test, and the same completion and return-offset arithmetic
            // applies.
            bool mailleNextIsVide = myMaille.myFile.getNextMaille(myMaille) == null || myMaille.myFile.getNextMaille(myMaille).isVide || myMaille.getNextNiveau(this) is NiveauVide;
            bool prevMailleIsVide = myMaille.myFile.getAfterMaille(myMaille) == null || myMaille.myFile.getAfterMaille(myMaille).isVide || myMaille.getAfterNiveau(this) is NiveauVide || myMaille.myFile.getAfterMaille(myMaille).isDegagement;
            // As on the left corner, a null getNext maille makes mailleNextIsVide true first, so
            // isDegagement is not read on null.
            bool nextMailleIsVide = mailleNextIsVide || myMaille.myFile.getNextMaille(myMaille).isDegagement;
            float decalageRetour = decalage;
            if (!myMaille.isDegagement || (prevMailleIsVide && nextMailleIsVide))
            {
                string poteauDep = "";
                poteauDep = "25e27";
                bool niveauAvantNextNotExist = (myMaille.getNextNiveau(this) == null || myMaille.getNextNiveau(this) is NiveauVide || myMaille.getNextNiveau(this) is NiveauStabilisateurHaut) && (myMaille.getAfterNiveau(this) == null || myMaille.getAfterNiveau(this) is NiveauVide || myMaille.getAfterNiveau(this) is NiveauStabilisateurHaut);
                if ((myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc) && (myMaille.getUpperNiveau(this) is NiveauVide && niveauAvantNextNotExist))
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(poteauDep, this.listePetitsPoteauxAvantDroit, Z1 + decalage + 2.5f, myMaille.X2, myMaille.myFile.Y1);
                        addPoteauListe("25m50", this.listePetitsPoteauxAvantDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y1);
                    }
                    else
                    {
                        addPoteauListe("25m100", this.listePetitsPoteauxAvantDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y1);
                    }
                }
                // Same modulo-2 test: matching offsets or a clearance maille give one 25m200 at Z1
                // + decalage.
                if (Math.Abs(decalageFutur) % 2 == Math.Abs((decalage - 0.25f)) % 2 || myMaille.isDegagement)
                {
                    addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1);
                }
                else
                {
                    string poteauCompletion;
                    poteauCompletion = "25m" + ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100f)).ToString());
                    if ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100)) == 150f)
                    {
                        addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1);
                        addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y1);
                    }
                    else
                    {
                        addPoteauListe(poteauCompletion, listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1);

                    }
                    if (decalage > 0)
                    {
                        decalage = 2 - decalage;
                    }
                    // Same return arithmetic, e.g. decalage 0.75 and decalageFutur 1 return −0.25.
                    decalageRetour = (Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) - 0.25f;
                    if (decalageRetour > 0)
                    {
                        decalageRetour = decalageRetour - 1;
                    }
                }

                // The list is shared with the getNext, getAfter and diagonal levels, carrying
                // decalageAvD as it stands before the caller updates it.
                this.setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            }

            return decalageRetour;
        }

        /// <summary>
        /// Création des petits poteaux (montants) le long de l’BMM en fonction de 2 montants de départ à l’extrémité d’une liste de montant
        /// </summary>
        /// <param name="embase">Nom de l’embase pour le Z de la maille</param>
        /// <param name="decalage">Décalage des montants par rapport à l’axe des montants principaux</param>
        /// <param name="premierMontantListe">Montant de départ de la liste</param>
        /// <returns>un montant de départ pour la prochaine maille</returns>
        public virtual float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Rear-left counterpart: pieces go at X1 and myFile's Y2. The clearance and stair
            // tests use the getPrev and getBefore neighbours.
            bool mailleAfterIsVide = myMaille.myFile.getPrevMaille(myMaille) == null || myMaille.myFile.getPrevMaille(myMaille).isVide || myMaille.getPrevNiveau(this) is NiveauVide;
            bool mailleBeforeIsVide = myMaille.myFile.getBeforeMaille(myMaille) == null || myMaille.myFile.getBeforeMaille(myMaille).isVide || myMaille.getBeforeNiveau(this) is NiveauVide || myMaille.myFile.getBeforeMaille(myMaille).isDegagement;
            bool nextMailleIsVide = mailleAfterIsVide || myMaille.myFile.getPrevMaille(myMaille).isDegagement;
            float decalageRetour = decalage;
            if (!myMaille.isDegagement || (mailleBeforeIsVide && nextMailleIsVide))
            {
                string poteauDep = "";
                poteauDep = "25e27";
                // True only when both the getPrev and getBefore levels are missing, NiveauVide or
                // NiveauStabilisateurHaut.
                bool niveauAvantNextNotExist = (myMaille.getPrevNiveau(this) == null || myMaille.getPrevNiveau(this) is NiveauVide || myMaille.getPrevNiveau(this) is NiveauStabilisateurHaut) && (myMaille.getBeforeNiveau(this) == null || myMaille.getBeforeNiveau(this) is NiveauVide || myMaille.getBeforeNiveau(this) is NiveauStabilisateurHaut);
                if ((myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc) && (myMaille.getUpperNiveau(this) is NiveauVide && niveauAvantNextNotExist))
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(poteauDep, this.listePetitsPoteauxArriereGauche, Z1 + decalage + 2.5f, myMaille.X1, myMaille.myFile.Y2);
                        addPoteauListe("25m50", this.listePetitsPoteauxArriereGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y2);
                    }
                    else
                    {
                        addPoteauListe("25m100", this.listePetitsPoteauxArriereGauche, Z1 + decalage + 2f, myMaille.X1, myMaille.myFile.Y2);
                    }
                }
                // Same modulo-2 test and completion arithmetic as the front corners.
                if (Math.Abs(decalageFutur) % 2 == Math.Abs((decalage - 0.25f)) % 2 || myMaille.isDegagement)
                {
                    addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2);
                }
                else
                {
                    string poteauCompletion;
                    poteauCompletion = "25m" + ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100)).ToString());
                    if ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100)) == 150f)
                    {
                        addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2);
                        addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y2);
                    }
                    else
                    {
                        addPoteauListe(poteauCompletion, listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2);

                    }
                    if (decalage > 0)
                    {
                        decalage = 2 - decalage;
                    }
                    decalageRetour = (Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) - 0.25f;
                    if (decalageRetour > 0)
                    {
                        decalageRetour = decalageRetour - 1;
                    }
                }

                // The list is shared with the getPrev, getBefore and diagonal levels.
                this.setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            }

            return decalageRetour;

        }

        /// <summary>
        ///  Création des petits poteaux (montants) le long de l’BMM en fonction de 2 montants de départ à l’extrémité d’une liste de montant
        /// </summary>
        /// <param name="embase">Nom de l’embase pour le Z de la maille</param>
        /// <param name="decalage">Décalage des montants par rapport à l’axe des montants principaux</param>
        /// <param name="premierMontantListe">Montant de départ de la liste</param>
        /// <returns>un montant de départ pour la prochaine maille</returns>
        public virtual float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Rear-right counterpart: pieces go at X2 and myFile's Y2. The clearance and stair
            // tests use the getNext and getBefore neighbours.
            bool mailleNextIsVide = myMaille.myFile.getNextMaille(myMaille) == null || myMaille.myFile.getNextMaille(myMaille).isVide || myMaille.getNextNiveau(this) is NiveauVide;
            bool mailleBeforeIsVide = myMaille.myFile.getBeforeMaille(myMaille) == null || myMaille.myFile.getBeforeMaille(myMaille).isVide || myMaille.getBeforeNiveau(this) is NiveauVide || myMaille.myFile.getBeforeMaille(myMaille).isDegagement;
            bool nextMailleIsVide = mailleNextIsVide || myMaille.myFile.getNextMaille(myMaille).isDegagement;
            float decalageRetour = decalage;
            if (!myMaille.isDegagement || (mailleBeforeIsVide && nextMailleIsVide))
            {
                string poteauDep = "";
                poteauDep = "25e27";
                bool niveauAvantNextNotExist = (myMaille.getNextNiveau(this) == null || myMaille.getNextNiveau(this) is NiveauVide || myMaille.getNextNiveau(this) is NiveauStabilisateurHaut) && (myMaille.getBeforeNiveau(this) == null || myMaille.getBeforeNiveau(this) is NiveauVide || myMaille.getBeforeNiveau(this) is NiveauStabilisateurHaut);
                if ((myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc) && (myMaille.getUpperNiveau(this) is NiveauVide && niveauAvantNextNotExist))
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(poteauDep, this.listePetitsPoteauxArriereDroit, Z1 + decalage + 2.5f, myMaille.X2, myMaille.myFile.Y2);
                        addPoteauListe("25m50", this.listePetitsPoteauxArriereDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y2);
                    }
                    else
                    {
                        addPoteauListe("25m100", this.listePetitsPoteauxArriereDroit, Z1 + decalage + 2f, myMaille.X2, myMaille.myFile.Y2);
                    }
                }
                // Same modulo-2 test as the other corners.
                if (Math.Abs(decalageFutur) % 2 == Math.Abs((decalage - 0.25f)) % 2 || myMaille.isDegagement)
                {
                    addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2);
                }
                else
                {
                    string poteauCompletion;
                    poteauCompletion = "25m" + ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100)).ToString());
                    if ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100)) == 150f)
                    {
                        addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2);
                        addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y2);
                    }
                    else
                    if ((200f - ((Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) * 100)) == 350f)
                    {
                        // Only this corner also splits a completion of 350: 25m50 at the offset
                        // and 25m300 0.5 above it. On the other three corners a 350 gives a single
                        // "25m350".
                        addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2);
                        addPoteauListe("25m300", listePetitsPoteauxArriereDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y2);
                    }
                    else
                    {
                        addPoteauListe(poteauCompletion, listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2);

                    }
                    if (decalage > 0)
                    {
                        decalage = 2 - decalage;
                    }
                    decalageRetour = (Math.Abs(decalageFutur) - (Math.Abs(decalage - 0.25f))) - 0.25f;
                    if (decalageRetour > 0)
                    {
                        decalageRetour = decalageRetour - 1;
                    }
                }

                // The list is shared with the getNext, getBefore and diagonal levels.
                this.setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            }

            return decalageRetour;
        }

        /// <summary>
        /// Ajoute un petit montant dans la liste des petit montant
        /// </summary>
        /// <param name="bloc">Nom du bloc ou bloc référence</param>
        /// <param name="liste">Liste ou doit être inséré le montant</param>
        /// <param name="Z">hauteur du nv à créer</param>
        /// <param name="X">coordoonnée du bmm en X</param>
        /// <param name="Y">coordoonnée du bmm en Y</param>
        public void addPoteauListe(string bloc, List<PetitPoteau> liste, float Z, float X, float Y, Mirror mirror = Mirror.none)
        {
            // Builds the insertion point from the given coordinates and mirror (Mirror.none by
            // default) and appends one PetitPoteau with that block name. There is no ordering or
            // duplicate check, so two calls add two pieces. Since lists may be shared, the piece
            // appears for every level holding this list.
            PointInsert pt = new PointInsert();
            pt.X = X;
            pt.Y = Y;
            pt.Z = Z;
            pt.mirror = mirror;
            liste.Add(new PetitPoteau(pt, bloc));
        }

        public override void redefineBloc()
        {

        }

        /// <summary>
        /// Adds garde-corps to a Crab level that has a floor; a NiveauDepartCrab is excluded. An
        /// edge gets one when it has no neighbour and no structure wall, or when the neighbour has
        /// no floor and none of the following holds. The neighbour is a wall (unless isGCInt). It
        /// is one of the four steel or aluminium stair levels. It is a Crab level on a stair-side
        /// or stair-entry maille while BlocGardeCorps_X is set.
        /// </summary>
        public virtual void majGCNiv(bool isGCInt)
        {
            if (this is NiveauCrab && isPlancher)
            {
                if (!(this is NiveauDepartCrab))
                {
                    float hauteurAccesGC = 0;
                    float hauteurAccesGC2 = 0;
                    // The top level uses its own height for both garde-corps heights. Otherwise
                    // both stay 0 unless the level above is an access that is not a Crab start and
                    // isGC1m50 is set. Then isPorteeX false gives 1.50 to the Ext and Int edges
                    // and 0 to G and D; isPorteeX true gives the reverse.
                    if (myMaille.getUpperNiveau(this) == null)
                    {

                        hauteurAccesGC = hauteur;
                        hauteurAccesGC2 = hauteur;
                    }
                    else
                    {
                        if (myMaille.getUpperNiveau(this).isAcces && !(myMaille.getUpperNiveau(this) is NiveauDepartCrab))
                        {
                            hauteurAccesGC = (myMaille.myFile.myStructure.isGC1m50 && !isPorteeX) ? 1.50f : 0;
                            hauteurAccesGC2 = (myMaille.myFile.myStructure.isGC1m50 && isPorteeX) ? 1.50f : 0;
                        }

                    }
                    NiveauCrab niv = (NiveauCrab)this;
                    INiveau MailleChange = myMaille.getAfterNiveau(niv);
                    INiveau MailleReste = myMaille.getBeforeNiveau(niv);
                    INiveau MailleGauche = myMaille.getPrevNiveau(niv);
                    INiveau MailleDroite = myMaille.getNextNiveau(niv);
                    bool mailleApresEstVideVert = (MailleReste != null) && checkRowVide(MailleReste);
                    // TestStabilisateur lets the interior edge get its garde-corps even when
                    // isMurTop is set, whenever contientStab() is true for the maille of the
                    // getBefore level.
                    bool TestStabilisateur = ((MailleReste != null) && MailleReste.myMaille.contientStab());
                    bool isTestVide = ((MailleReste != null) && (MailleReste is NiveauVide));
                    // Exterior edge, taken from the getAfter level. No neighbour means an open
                    // edge unless isMurBottom is set; isGCInt overrides the wall.
                    if (MailleChange == null)
                    {
                        if (!myMaille.myFile.myStructure.isMurBottom || isGCInt)
                        {
                            niv.addGardeCorpsExt(hauteurAccesGC);
                        }
                    }
                    else
                    {
                        if (!MailleChange.isPlancher)
                        {
                            if (!(MailleChange is NiveauMur) || isGCInt)
                            {
                                if ((!(MailleChange is NiveauEscalier10pAcier)) && (!(MailleChange is NiveauEscalierAlu)) && (!(MailleChange is NiveauEscalier10pAcierHaut)) && (!(MailleChange is NiveauEscalierAluHaut)))
                                {
                                    if (!(MailleChange is NiveauCrab))
                                    {
                                        niv.addGardeCorpsExt(hauteurAccesGC);
                                    }
                                    else
                                    {
                                        // && binds before ||, so a Crab neighbour blocks the
                                        // garde-corps only when its maille is on a stair side or
                                        // entry and BlocGardeCorps_X is non-empty.
                                        if (!((NiveauCrab)MailleChange).myMaille.isMailleCoteEsc && !((NiveauCrab)MailleChange).myMaille.isMailleEntreeEsc || String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                        {
                                            niv.addGardeCorpsExt(hauteurAccesGC);
                                        }
                                    }
                                }

                            }
                        }

                    }
                    // Interior edge, taken from the getBefore level. Here a NiveauVide neighbour
                    // counts like a missing one and goes through the isMurTop test.
                    if (MailleReste == null || isTestVide)
                    {
                        if (!myMaille.myFile.myStructure.isMurTop || isGCInt || TestStabilisateur)
                        {
                            niv.addGardeCorpsInt(hauteurAccesGC);
                        }
                    }
                    else
                    {
                        if (!MailleReste.isPlancher)
                        {
                            if (!(MailleReste is NiveauMur) || isGCInt)
                            {
                                if ((!(MailleReste is NiveauEscalier10pAcier)) && (!(MailleReste is NiveauEscalierAlu)) && (!(MailleReste is NiveauEscalier10pAcierHaut)) && (!(MailleReste is NiveauEscalierAluHaut)))
                                {
                                    if (!(MailleReste is NiveauCrab))
                                    {
                                        niv.addGardeCorpsInt(hauteurAccesGC);
                                    }
                                    else
                                    {
                                        if (!((NiveauCrab)MailleReste).myMaille.isMailleCoteEsc && !((NiveauCrab)MailleReste).myMaille.isMailleEntreeEsc || String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                        {
                                            niv.addGardeCorpsInt(hauteurAccesGC);
                                        }

                                    }
                                }

                            }
                        }

                    }
                    // Left edge (getPrev level) and, below, right edge (getNext level) use the
                    // second height, and use isMurLeft and isMurRight as the wall flags.
                    if (MailleGauche == null)
                    {
                        if (!myMaille.myFile.myStructure.isMurLeft || isGCInt)
                        {
                            niv.addGardeCorpsG(hauteurAccesGC2);
                        }
                    }
                    else
                    {
                        if (!MailleGauche.isPlancher)
                        {
                            if (!(MailleGauche is NiveauMur) || isGCInt)
                            {
                                if ((!(MailleGauche is NiveauEscalier10pAcier)) && (!(MailleGauche is NiveauEscalierAlu)) && (!(MailleGauche is NiveauEscalier10pAcierHaut)) && (!(MailleGauche is NiveauEscalierAluHaut)))
                                {
                                    if (!(MailleGauche is NiveauCrab))
                                    {
                                        niv.addGardeCorpsG(hauteurAccesGC2);
                                    }
                                    else
                                    {
                                        if (!((NiveauCrab)MailleGauche).myMaille.isMailleCoteEsc && !((NiveauCrab)MailleGauche).myMaille.isMailleEntreeEsc || String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                        {
                                            niv.addGardeCorpsG(hauteurAccesGC2);
                                        }
                                    }
                                }

                            }
                        }

                    }
                    if (MailleDroite == null)
                    {
                        if (!myMaille.myFile.myStructure.isMurRight || isGCInt)
                        {
                            niv.addGardeCorpsD(hauteurAccesGC2);
                        }
                    }
                    else
                    {
                        if (!MailleDroite.isPlancher)
                        {
                            if (!(MailleDroite is NiveauMur) || isGCInt)
                            {
                                if ((!(MailleDroite is NiveauEscalier10pAcier)) && (!(MailleDroite is NiveauEscalierAlu)) && (!(MailleDroite is NiveauEscalier10pAcierHaut)) && (!(MailleDroite is NiveauEscalierAluHaut)))
                                {
                                    if (!(MailleDroite is NiveauCrab))
                                    {
                                        niv.addGardeCorpsD(hauteurAccesGC2);
                                    }
                                    else
                                    {
                                        if (!((NiveauCrab)MailleDroite).myMaille.isMailleCoteEsc && !((NiveauCrab)MailleDroite).myMaille.isMailleEntreeEsc || String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                        {
                                            niv.addGardeCorpsD(hauteurAccesGC2);
                                        }

                                    }
                                }

                            }
                        }

                    }
                }
            }
        }

        /// <summary>
        /// Returns true only if every level of every maille in myFile of the given level is
        /// NiveauVide or null. It stops at the first other level. A myFile with no mailles, or
        /// mailles with no levels, gives true. niv.myMaille must be set.
        /// </summary>
        public bool checkRowVide(INiveau niv)
        {
            bool isVide = true;

            foreach (var maille in niv.myMaille.myFile.mailles)
            {
                foreach (var niveau in maille.niveaux)
                {
                    isVide = isVide && ((niveau is NiveauVide) || (niveau == null));
                    if (!isVide)
                    {
                        break;
                    }
                }
                if (!isVide)
                {
                    break;
                }
            }

            return isVide;


        }

        /// <summary>
        /// Called once per level while the caller walks a maille's levels. countNiv is passed by
        /// reference and incremented at the end of every call, whatever branch ran, so it tracks
        /// the current level's index. Crab levels with a floor get the same four-edge rules as
        /// majGCNiv. Crab and Crab top levels without a floor on stair mailles get stair
        /// garde-corps parts, and the steel and aluminium stair levels add their own.
        /// </summary>
        public override void majGC(Plan myPlan, ref int countNiv, bool isGCInt, INiveau nivPrecedent)
        {
            IMultidirectionnel thiss = (IMultidirectionnel)this;
            if (this is NiveauCrab && isPlancher)
            {
                float hauteurAccesGC = 0;
                float hauteurAccesGC2 = 0;
                // Differs from majGCNiv in three ways: NiveauDepartCrab levels are included, the
                // 1.50 heights depend on this level's isAcces rather than the level above, and
                // there is no stabiliser override for isMurTop.
                if (myMaille.getUpperNiveau(this) == null)
                {

                    hauteurAccesGC = hauteur;
                    hauteurAccesGC2 = hauteur;
                }
                else
                {
                    if (isAcces)
                    {
                        hauteurAccesGC = (myMaille.myFile.myStructure.isGC1m50 && !isPorteeX) ? 1.50f : 0;
                        hauteurAccesGC2 = (myMaille.myFile.myStructure.isGC1m50 && isPorteeX) ? 1.50f : 0;
                    }

                }
                NiveauCrab niv = (NiveauCrab)this;
                INiveau MailleChange = myMaille.getAfterNiveau(niv);
                INiveau MailleReste = myMaille.getBeforeNiveau(niv);
                INiveau MailleGauche = myMaille.getPrevNiveau(niv);
                INiveau MailleDroite = myMaille.getNextNiveau(niv);
                if (MailleChange == null)
                {
                    if (!myMaille.myFile.myStructure.isMurBottom || isGCInt)
                    {
                        niv.addGardeCorpsExt(hauteurAccesGC);
                    }
                }
                else
                {
                    if (!MailleChange.isPlancher)
                    {
                        if (!(MailleChange is NiveauMur) || isGCInt)
                        {
                            if ((!(MailleChange is NiveauEscalier10pAcier)) && (!(MailleChange is NiveauEscalierAlu)) && (!(MailleChange is NiveauEscalier10pAcierHaut)) && (!(MailleChange is NiveauEscalierAluHaut)))
                            {
                                if (!(MailleChange is NiveauCrab))
                                {
                                    niv.addGardeCorpsExt(hauteurAccesGC);
                                }
                                else
                                {
                                    // Same precedence as in majGCNiv: the neighbour's stair flags
                                    // are combined with && before the || on BlocGardeCorps_X.
                                    if (!((NiveauCrab)MailleChange).myMaille.isMailleCoteEsc && !((NiveauCrab)MailleChange).myMaille.isMailleEntreeEsc || String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                    {
                                        niv.addGardeCorpsExt(hauteurAccesGC);
                                    }
                                }
                            }

                        }
                    }

                }
                // An absent interior neighbour adds the garde-corps unless isMurTop is set;
                // isGCInt overrides the wall.
                if (MailleReste == null)
                {
                    if (!myMaille.myFile.myStructure.isMurTop || isGCInt)
                    {
                        niv.addGardeCorpsInt(hauteurAccesGC);
                    }
                }
                else
                {
                    if (!MailleReste.isPlancher)
                    {
                        if (!(MailleReste is NiveauMur) || isGCInt)
                        {
                            if ((!(MailleReste is NiveauEscalier10pAcier)) && (!(MailleReste is NiveauEscalierAlu)) && (!(MailleReste is NiveauEscalier10pAcierHaut)) && (!(MailleReste is NiveauEscalierAluHaut)))
                            {
                                if (!(MailleReste is NiveauCrab))
                                {
                                    niv.addGardeCorpsInt(hauteurAccesGC);
                                }
                                else
                                {
                                    if (!((NiveauCrab)MailleReste).myMaille.isMailleCoteEsc && !((NiveauCrab)MailleReste).myMaille.isMailleEntreeEsc || String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                    {
                                        niv.addGardeCorpsInt(hauteurAccesGC);
                                    }
                                }
                            }

                        }
                    }

                }
                // Left and right edges use hauteurAccesGC2 with isMurLeft and isMurRight, as in
                // majGCNiv.
                if (MailleGauche == null)
                {
                    if (!myMaille.myFile.myStructure.isMurLeft || isGCInt)
                    {
                        niv.addGardeCorpsG(hauteurAccesGC2);
                    }
                }
                else
                {
                    if (!MailleGauche.isPlancher)
                    {
                        if (!(MailleGauche is NiveauMur) || isGCInt)
                        {
                            if ((!(MailleGauche is NiveauEscalier10pAcier)) && (!(MailleGauche is NiveauEscalierAlu)) && (!(MailleGauche is NiveauEscalier10pAcierHaut)) && (!(MailleGauche is NiveauEscalierAluHaut)))
                            {
                                if (!(MailleGauche is NiveauCrab))
                                {
                                    niv.addGardeCorpsG(hauteurAccesGC2);
                                }
                                else
                                {
                                    if (!((NiveauCrab)MailleGauche).myMaille.isMailleCoteEsc && !((NiveauCrab)MailleGauche).myMaille.isMailleEntreeEsc || String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                    {
                                        niv.addGardeCorpsG(hauteurAccesGC2);
                                    }
                                }
                            }

                        }
                    }

                }
                if (MailleDroite == null)
                {
                    if (!myMaille.myFile.myStructure.isMurRight || isGCInt)
                    {
                        niv.addGardeCorpsD(hauteurAccesGC2);
                    }
                }
                else
                {
                    if (!MailleDroite.isPlancher)
                    {
                        if (!(MailleDroite is NiveauMur) || isGCInt)
                        {
                            if ((!(MailleDroite is NiveauEscalier10pAcier)) && (!(MailleDroite is NiveauEscalierAlu)) && (!(MailleDroite is NiveauEscalier10pAcierHaut)) && (!(MailleDroite is NiveauEscalierAluHaut)))
                            {
                                if (!(MailleDroite is NiveauCrab))
                                {
                                    niv.addGardeCorpsD(hauteurAccesGC2);
                                }
                                else
                                {
                                    if (!((NiveauCrab)MailleDroite).myMaille.isMailleCoteEsc && !((NiveauCrab)MailleDroite).myMaille.isMailleEntreeEsc || String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                                    {
                                        niv.addGardeCorpsD(hauteurAccesGC2);
                                    }
                                }
                            }

                        }
                    }

                }
            }
            else if (this is NiveauCrab && !isPlancher)
            {

                // A Crab level without a floor gets a stair part only on a stair-side or
                // stair-entry maille whose BlocGardeCorps_X is set.
                if (myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc)
                {
                    if (!String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                    {
                        // The last level takes the end part. Worked case with 4 levels: countNiv
                        // 0, 1 and 2 call addGCMDSEScalier, and countNiv 3 calls
                        // addGCMDSFinEScalier.
                        if (countNiv < myMaille.niveaux.Count - 1)
                        {
                            ((NiveauCrab)thiss).addGCMDSEScalier();

                        }
                        else
                        {
                            ((NiveauCrab)thiss).addGCMDSFinEScalier();
                        }
                    }


                }
            }
            else if (this is NiveauCrabHaut && !isPlancher)
            {
                // A Crab top level on a stair maille always takes the end part, whatever countNiv
                // is.
                if (myMaille.isMailleCoteEsc || myMaille.isMailleEntreeEsc)
                {
                    if (!String.IsNullOrEmpty(myMaille.BlocGardeCorps_X))
                    {
                        ((NiveauCrabHaut)thiss).addGCMDSFinEScalier();
                    }
                }
            }
            else if (this is NiveauEscalier10pAcier)
            {
                ((NiveauEscalier10pAcier)thiss).addGCEscalier(countNiv >= (myMaille.niveaux.Count - 1));
            }
            else if (this is NiveauEscalier10pAcierHaut)
            {
                ((NiveauEscalier10pAcierHaut)thiss).addGCEscalier(countNiv >= (myMaille.niveaux.Count - 1));
            }
            else if (this is NiveauEscalierAlu)
            {
                ((NiveauEscalierAlu)thiss).addGCEscAlu(myPlan);
            }
            else if (this is NiveauEscalierAluHaut)
            {
                NiveauEscalierAluHaut niv = (NiveauEscalierAluHaut)this;
            }
            else if (this is NiveauEscalier4pAcierMI)
            {
                NiveauEscalier4pAcierMI niv = (NiveauEscalier4pAcierMI)this;
            }
            else if (this is NiveauEscalier4pAcierMIHaut)
            {
                NiveauEscalier4pAcierMIHaut niv = (NiveauEscalier4pAcierMIHaut)this;
            }
            countNiv++;
        }

        /// <summary>
        /// Toggles the floor's access flag. isInverse is then set to true when the level above or
        /// below is an access that is not itself inverse; it is never cleared here. Without a
        /// floor, only the last step can act.
        /// </summary>
        public virtual void setAcces()
        {
            if (plancher != null)
            {
                plancher.isAcces = !plancher.isAcces;
            }
            INiveau nivUpper = myMaille.getUpperNiveau(this);
            if (plancher != null && nivUpper != null && nivUpper.isAcces && !nivUpper.isInverse)
            {
                plancher.isInverse = true;
            }

            INiveau nivLower = myMaille.getLowerNiveau(this);
            if (plancher != null && nivLower != null && nivLower.isAcces && !nivLower.isInverse)
            {
                plancher.isInverse = true;
            }
            // A floor on a Crab start below is removed when this level is not an access. isAcces
            // is read after plancher.isAcces was toggled above.
            if (nivLower != null && nivLower is NiveauDepartCrab && nivLower.isPlancher && !isAcces)
            {
                nivLower.plancher = null;
            }
        }

        /// <summary>
        /// Copies the maille's access flag onto the floor instead of toggling it, then applies the
        /// same inverse rule as setAcces. plancher is dereferenced without a check, so the level
        /// must have a floor.
        /// </summary>
        public virtual void setAccesAll()
        {
            plancher.isAcces = myMaille.isAcces;
            INiveau nivUpper = myMaille.getUpperNiveau(this);
            if (nivUpper != null && nivUpper.isAcces && !nivUpper.isInverse)
            {
                plancher.isInverse = true;
            }

            INiveau nivLower = myMaille.getLowerNiveau(this);
            if (nivLower != null && nivLower.isAcces && !nivLower.isInverse)
            {
                plancher.isInverse = true;
            }
        }

        public virtual void majPlancherToutNiv(bool isPlancherToutNiv)
        {
  
        }

		#region Descente de charges

		/// <summary>
		/// Fills plancher.calculDescenteDeCharge with the live-load weight and the floor's
		/// self-weight. A level without a floor is left untouched.
		/// </summary>
		public override void calculerDescentePlanchers(Plan myPlan, float coef, int chargeExploitation)

        {
            CollectionPiece catalogue = this.myMaille.myFile.myStructure.catalogue;
            if (isPlancher)
            {
                List<string> tcl = new List<string>();
                string bloc = this.plancher.bloc;

                // Computed in decimal, then stored as float. Example: coef 1.5, chargeExploitation
                // 250 and a surface of 4 give 1500.
                decimal exploitation = (decimal)coef * chargeExploitation * (decimal)this.getSurfaceExploitation();

                List<string> calculListePlanch = new List<string>();
                // Block names come from the DXF writer's list for this floor block.
                calculListePlanch.AddRange(myPlan.ecrireDxf.getListePlancher(myPlan.ecrireDxf.blocksImb, bloc));

                this.plancher.calculDescenteDeCharge.poidsChargeExploitation = (float)exploitation;

                // Length and width follow the span: with isPorteeX false they are swapped, so
                // longueur always lies along the span.
                if (this.plancher.isPorteeX)
                {
                    this.plancher.calculDescenteDeCharge.longueur = this.longueurNiv;
                    this.plancher.calculDescenteDeCharge.largeur = this.largeurNiv;
                }
                else
                {
                    this.plancher.calculDescenteDeCharge.longueur = this.largeurNiv;
                    this.plancher.calculDescenteDeCharge.largeur = this.longueurNiv;
                }

                this.plancher.calculDescenteDeCharge.surfaceInfluenceTotal = this.getSurfaceExploitation();

                float poidsPropre = 0;
                // Each name found in the catalogue adds its Poids. Names not in the catalogue add
                // nothing, and a name listed twice is counted twice.
                foreach (string item in calculListePlanch)
                {
                    om_Piece piece = catalogue.TrouverDXF(item);
                    if (piece != null)
                    {
                        poidsPropre += (float)piece.Poids;
                    }
                }

                this.plancher.calculDescenteDeCharge.poidsPropre = poidsPropre;

            }

            return;
        }

        /// <summary>
        /// Loads the ledgers on the four edges; every weight is added with +=, so a second call
        /// without a reset doubles them. For a floor spanning Y (plancher.isPorteeX false), moiseG
        /// and moiseD each get the Y ledger weight plus a share of the floor weight. The same share
        /// goes to the facing ledger of the getPrev and getNext levels when they are not consoles
        /// and have the same isPorteeX. Without that span only ledger self-weight is added. The X
        /// span repeats this with moiseInt and moiseExt.
        /// </summary>
        public override void calculerDescenteMoise()
        {
            float poidsMoiseYPlancher = getPoidsMoiseY();
            PoidsDetails poidsPlancher = this.poidsPlancher();

            float poidsMoiseXPlancher = getPoidsMoiseX();

            if (isPlancher && !plancher.isPorteeX)
            {
                moiseG.poidsPropre += poidsMoiseYPlancher;
                moiseG.AddPoidsRatio1_2(poidsPlancher);
                moiseG.largeur = largeurNiv;
                moiseG.longueur = 0;

                moiseD.poidsPropre += poidsMoiseYPlancher;
                moiseD.AddPoidsRatio1_2(poidsPlancher);
                moiseD.largeur = largeurNiv;
                moiseD.longueur = 0;

                INiveau nivPrevious = myMaille.getPrevNiveau(this);
                INiveau nivAfter = myMaille.getNextNiveau(this);

                if (nivPrevious != null && !(nivPrevious is NiveauConsole) && isPorteeX == nivPrevious.isPorteeX)
                {
                    nivPrevious.moiseD.AddPoidsRatio1_2(poidsPlancher);
                }

                if (nivAfter != null && !(nivAfter is NiveauConsole) && isPorteeX == nivAfter.isPorteeX)
                {
                    nivAfter.moiseG.AddPoidsRatio1_2(poidsPlancher);
                }
            }
            else
            {
                MailleVolume precMaille = myMaille.myFile.getPrevMaille(myMaille);
                MailleVolume suivMaille = myMaille.myFile.getNextMaille(myMaille);

                // A NiveauVide still adds the ledger weight when its getPrev level exists and is
                // not NiveauVide. With no getPrev level, or an empty one, moiseG gets nothing.
                if (!(this is NiveauVide) || ((myMaille.getPrevNiveau(this) != null) && !(myMaille.getPrevNiveau(this) is NiveauVide)))
                {
                    moiseG.poidsPropre += poidsMoiseYPlancher;
                    moiseG.largeur = largeurNiv;
                    moiseG.longueur = 0;
                }


                // Same rule on the right side with the getNext level for moiseD.
                if (!(this is NiveauVide) || ((myMaille.getNextNiveau(this) != null) && !(myMaille.getNextNiveau(this) is NiveauVide)))
                {
                    moiseD.poidsPropre += poidsMoiseYPlancher;
                    moiseD.largeur = largeurNiv;
                    moiseD.longueur = 0;
                }

            }

            if (isPlancher && plancher.isPorteeX)
            {
                moiseInt.poidsPropre += poidsMoiseXPlancher;
                moiseInt.AddPoidsRatio1_2(poidsPlancher);
                moiseInt.longueur = longueurNiv;
                moiseInt.largeur = 0;

                moiseExt.poidsPropre += poidsMoiseXPlancher;
                moiseExt.AddPoidsRatio1_2(poidsPlancher);
                moiseExt.longueur = longueurNiv;
                moiseExt.largeur = 0;
                // nivPrevious holds the getAfter level and receives the share on moiseInt;
                // nivAfter holds the getBefore level and receives it on moiseExt.
                INiveau nivPrevious = myMaille.getAfterNiveau(this);
                INiveau nivAfter = myMaille.getBeforeNiveau(this);

                if (nivAfter != null && !(nivAfter is NiveauConsole) && isPorteeX == nivAfter.isPorteeX)
                {
                    nivAfter.moiseExt.AddPoidsRatio1_2(poidsPlancher);
                }

                if (nivPrevious != null && !(nivPrevious is NiveauConsole) && isPorteeX == nivPrevious.isPorteeX)
                {
                    nivPrevious.moiseInt.AddPoidsRatio1_2(poidsPlancher);
                }
            }
            else
            {
                MailleVolume precMaille = myMaille.myFile.getBeforeMaille(myMaille);
                MailleVolume suivMaille = myMaille.myFile.getAfterMaille(myMaille);

                // For the X ledgers a NiveauVide adds weight to moiseExt only when the getAfter
                // level exists and is not empty, and to moiseInt likewise with the getBefore
                // level.
                if (!(this is NiveauVide) || ((myMaille.getAfterNiveau(this) != null) && !(myMaille.getAfterNiveau(this) is NiveauVide)))
                {
                    moiseExt.poidsPropre += poidsMoiseXPlancher;
                    moiseExt.longueur = longueurNiv;
                    moiseExt.largeur = 0;
                }


                if (!(this is NiveauVide) || ((myMaille.getBeforeNiveau(this) != null) && !(myMaille.getBeforeNiveau(this) is NiveauVide)))
                {
                    moiseInt.poidsPropre += poidsMoiseXPlancher;
                    moiseInt.longueur = longueurNiv;
                    moiseInt.largeur = 0;
                }
            }

            return;

        }

        /// <summary>
        /// Moves weights onto the descenteDeCharge of the four corner lists. This covers
        /// garde-corps and diagonals on the edges, the pieces' own weight, and the ledger loads
        /// prepared by calculerDescenteMoise. Because corner lists can be shared with neighbours,
        /// each list totals the loads of every level that adds to it.
        /// </summary>
        public override void calculerDescentePoteaux(Plan myPlan)
        {

            CollectionPiece catalogue = this.myMaille.myFile.myStructure.catalogue;

            // Each ratio stays 1 and becomes 2 when the neighbour on that side exists, is not
            // NiveauVide and has no floor. It goes with the matching ledger load into
            // AddPoidsRatio1_2.
            int ratioMoisePrec = 1, ratioMoiseSuiv = 1, ratioMoibeforeExt = 1, ratioMoibeforeInt = 1;
            if ((myMaille.getPrevNiveau(this) != null) && !(myMaille.getPrevNiveau(this) is NiveauVide))
            {
                if (!(myMaille.getPrevNiveau(this).isPlancher) || (myMaille.getPrevNiveau(this).plancher.isPorteeX != myMaille.getPrevNiveau(this).plancher.isPorteeX))
                {
                    ratioMoisePrec = 2;
                }

            }
            if ((myMaille.getNextNiveau(this) != null) && !(myMaille.getNextNiveau(this) is NiveauVide))
            {
                if (!(myMaille.getNextNiveau(this).isPlancher) || (myMaille.getNextNiveau(this).plancher.isPorteeX != myMaille.getNextNiveau(this).plancher.isPorteeX))
                {
                    ratioMoiseSuiv = 2;
                }

            }
            if ((myMaille.getBeforeNiveau(this) != null) && !(myMaille.getBeforeNiveau(this) is NiveauVide))
            {
                if (!(myMaille.getBeforeNiveau(this).isPlancher) || (myMaille.getBeforeNiveau(this).plancher.isPorteeX != myMaille.getBeforeNiveau(this).plancher.isPorteeX))
                {
                    ratioMoibeforeInt = 2;
                }

            }
            if ((myMaille.getAfterNiveau(this) != null) && !(myMaille.getAfterNiveau(this) is NiveauVide))
            {
                if (!(myMaille.getAfterNiveau(this).isPlancher) || myMaille.getAfterNiveau(this).plancher.isPorteeX != myMaille.getAfterNiveau(this).plancher.isPorteeX)
                {
                    ratioMoibeforeExt = 2;
                }

            }

            // Each garde-corps weight is added in full to both lists on its edge: Int to the two
            // rear lists, Ext to the two front, D to the two right and G to the two left.
            if (this.isGardeCorpsInt)
            {
                float poidsGC = gardeCorpsInt.getPoids(catalogue);
                this.listePetitsPoteauxArriereDroit.descenteDeCharge.charge2accroches += poidsGC;
                this.listePetitsPoteauxArriereGauche.descenteDeCharge.charge2accroches += poidsGC;

            }
            if (this.isGardeCorpsExt)
            {
                float poidsGC = gardeCorpsExt.getPoids(catalogue);
                this.listePetitsPoteauxAvantDroit.descenteDeCharge.charge2accroches += poidsGC;
                this.listePetitsPoteauxAvantGauche.descenteDeCharge.charge2accroches += poidsGC;
            }
            if (this.isGardeCorpsD)
            {
                float poidsGC = gardeCorpsD.getPoids(catalogue);
                this.listePetitsPoteauxArriereDroit.descenteDeCharge.charge2accroches += poidsGC;
                this.listePetitsPoteauxAvantDroit.descenteDeCharge.charge2accroches += poidsGC;
            }
            if (this.isGardeCorpsG)
            {
                float poidsGC = gardeCorpsG.getPoids(catalogue);
                this.listePetitsPoteauxAvantGauche.descenteDeCharge.charge2accroches += poidsGC;
                this.listePetitsPoteauxArriereGauche.descenteDeCharge.charge2accroches += poidsGC;
            }

            // Diagonals follow the same edge-to-corner mapping as the garde-corps.
            if (this.isDiagoInt)
            {
                float poidsDiago = diagoInt.getPoids(catalogue);
                this.listePetitsPoteauxArriereDroit.descenteDeCharge.charge2accroches += poidsDiago;
                this.listePetitsPoteauxArriereGauche.descenteDeCharge.charge2accroches += poidsDiago;
            }
            if (this.isDiagoExt)
            {
                float poidsDiago = diagoExt.getPoids(catalogue);
                this.listePetitsPoteauxAvantDroit.descenteDeCharge.charge2accroches += poidsDiago;
                this.listePetitsPoteauxAvantGauche.descenteDeCharge.charge2accroches += poidsDiago;
            }
            if (this.isDiagoD)
            {
                float poidsDiago = diagoD.getPoids(catalogue);
                this.listePetitsPoteauxArriereDroit.descenteDeCharge.charge2accroches += poidsDiago;
                this.listePetitsPoteauxAvantDroit.descenteDeCharge.charge2accroches += poidsDiago;
            }
            if (this.isDiagoG)
            {
                float poidsDiago = diagoG.getPoids(catalogue);
                this.listePetitsPoteauxAvantGauche.descenteDeCharge.charge2accroches += poidsDiago;
                this.listePetitsPoteauxArriereGauche.descenteDeCharge.charge2accroches += poidsDiago;
            }

            //calcul du poids propre du poteau
            this.listePetitsPoteauxAvantGauche.AddPoidsPoteaux(catalogue);
            // Self-weight of the pieces in each list, looked up in the catalogue.
            this.listePetitsPoteauxAvantDroit.AddPoidsPoteaux(catalogue);
            this.listePetitsPoteauxArriereGauche.AddPoidsPoteaux(catalogue);
            this.listePetitsPoteauxArriereDroit.AddPoidsPoteaux(catalogue);

            //calcul des moises d'arrivée
            listePetitsPoteauxArriereDroit.descenteDeCharge.chargeMoisePlancherD.AddPoidsRatio1_2(this.moiseD, ratioMoiseSuiv);
            // Ledger loads: G and D go to the left and right lists, Ext to the front lists and Int
            // to the rear lists, each with the ratio of the neighbour on that side.
            listePetitsPoteauxArriereGauche.descenteDeCharge.chargeMoisePlancherG.AddPoidsRatio1_2(this.moiseG, ratioMoisePrec);
            listePetitsPoteauxAvantDroit.descenteDeCharge.chargeMoisePlancherD.AddPoidsRatio1_2(this.moiseD, ratioMoiseSuiv);
            listePetitsPoteauxAvantGauche.descenteDeCharge.chargeMoisePlancherG.AddPoidsRatio1_2(this.moiseG, ratioMoisePrec);
            listePetitsPoteauxAvantGauche.descenteDeCharge.chargeMoisePlancherExt.AddPoidsRatio1_2(this.moiseExt,ratioMoibeforeExt);
            listePetitsPoteauxAvantDroit.descenteDeCharge.chargeMoisePlancherExt.AddPoidsRatio1_2(this.moiseExt,ratioMoibeforeExt);
            listePetitsPoteauxArriereGauche.descenteDeCharge.chargeMoisePlancherInt.AddPoidsRatio1_2(this.moiseInt, ratioMoibeforeInt);
            listePetitsPoteauxArriereDroit.descenteDeCharge.chargeMoisePlancherInt.AddPoidsRatio1_2(this.moiseInt,ratioMoibeforeInt);

            // Hands the lists again to any neighbour whose matching corner is still empty; the
            // neighbour receives the same instance with the loads just added.
            this.setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            this.setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            this.setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            this.setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
        }

		/// <summary>
		/// Second load pass that moves corner totals across clearance mailles. Only the first
		/// matching neighbour is used: in an X clearance the getPrev clearance wins over the
		/// getNext one, and in a Y clearance the getAfter wins over the getBefore. Each move also
		/// records the combined width or length on the receiving chargeDegagement.
		/// </summary>
		public override void calculerSecondPassage(Plan myPlan)
		{
            // Each factor is 2 when the neighbouring level on that side exists and is not
            // NiveauVide, else 1. They are passed with the moved totals.
            int nivPrecNotVide = 1, nivSuivNotVide = 1, mailleSuivNotVide = 1, mailleAvantNotVide = 1;
            if((myMaille.getPrevNiveau(this) != null) && !(myMaille.getPrevNiveau(this) is NiveauVide))
            {
                nivPrecNotVide = 2;
                
            }
            if ((myMaille.getNextNiveau(this) != null) && !(myMaille.getNextNiveau(this) is NiveauVide))
            {
                nivSuivNotVide = 2;
                
            }
            if ((myMaille.getBeforeNiveau(this) != null) && !(myMaille.getBeforeNiveau(this) is NiveauVide))
            {
                mailleAvantNotVide = 2;
                
            }
            if ((myMaille.getAfterNiveau(this) != null) && !(myMaille.getAfterNiveau(this) is NiveauVide))
            {
                mailleSuivNotVide = 2;
                
            }
            // longueurNiv is an int, so the ratios below cast both terms to float before dividing.
            // Without the casts, 200 / 500 would give 0 instead of 0.4.
            int facteurLongueur = this.longueurNiv;
            MailleVolume mailleBefore = myMaille.myFile.getBeforeMaille(myMaille);
            MailleVolume mailleAfter = myMaille.myFile.getAfterMaille(myMaille);
            MailleVolume mailleAvant = myMaille.myFile.getPrevMaille(myMaille);
            MailleVolume mailleSuiv = myMaille.myFile.getNextMaille(myMaille);


            if (myMaille.isDegagementX)
            {
                // Next to a getPrev clearance maille, the right lists take the left lists' totals
                // scaled by that level's share of the combined length. Example: 200 and 300 give
                // 200 / 500 = 0.4. The width becomes this level's plus myFile's largeur of that
                // maille.
                if (mailleAvant != null && mailleAvant.isDegagement)
                {
                    int NivLargeurMailleAvant = myMaille.getPrevNiveau(this).longueurNiv;
                    int longueurtotal = NivLargeurMailleAvant + facteurLongueur;
                    float ratio = (float)NivLargeurMailleAvant / (float)longueurtotal;
                    listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal();
                    listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal();
                    listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal();
                    listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal();
                    listePetitsPoteauxArriereDroit.descenteDeCharge.chargeDegagement.AddPoidsRatio1_N(listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal(), ratio, mailleAvantNotVide);
                    listePetitsPoteauxArriereDroit.descenteDeCharge.chargeDegagement.largeur = largeurNiv + mailleAvant.myFile.largeur;
                    listePetitsPoteauxAvantDroit.descenteDeCharge.chargeDegagement.AddPoidsRatio1_N(listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal(), ratio, mailleSuivNotVide);
                    listePetitsPoteauxAvantDroit.descenteDeCharge.chargeDegagement.largeur = largeurNiv + mailleAvant.myFile.largeur;
                }
                else if (mailleSuiv != null && mailleSuiv.isDegagement)
                {
                    // Mirror case next to a getNext clearance maille: the left lists take the
                    // right lists' totals, with the ratio taken from the getNext level's length.
                    int NivLargeurMailleSuiv = myMaille.getNextNiveau(this).longueurNiv;
                    int longueurtotal = NivLargeurMailleSuiv + facteurLongueur;
                    float ratio = (float)NivLargeurMailleSuiv / (float)longueurtotal;
                    listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal();
                    listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal();
                    listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal();
                    listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal();
                    listePetitsPoteauxArriereGauche.descenteDeCharge.chargeDegagement.AddPoidsRatio1_N(listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal(), ratio, mailleAvantNotVide);
                    listePetitsPoteauxArriereGauche.descenteDeCharge.chargeDegagement.largeur = largeurNiv + mailleSuiv.myFile.largeur;
                    listePetitsPoteauxAvantGauche.descenteDeCharge.chargeDegagement.AddPoidsRatio1_N(listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal(), ratio, mailleSuivNotVide);
                    listePetitsPoteauxAvantGauche.descenteDeCharge.chargeDegagement.largeur = largeurNiv + mailleSuiv.myFile.largeur;
                }
            }
            else if (myMaille.isDegagementY)
            {
                // In a Y clearance next to a getAfter clearance maille, the rear lists take the
                // front lists' totals through AddPoidsRatio1_2. The length becomes this level's
                // plus that maille's.
                if (mailleAfter != null && mailleAfter.isDegagement)
                {
                    listePetitsPoteauxArriereDroit.descenteDeCharge.chargeDegagement.AddPoidsRatio1_2(listePetitsPoteauxAvantDroit.descenteDeCharge.chargeTotal(), nivSuivNotVide);
                    listePetitsPoteauxArriereDroit.descenteDeCharge.chargeDegagement.longueur = longueurNiv + mailleAfter.longueur;
                    listePetitsPoteauxArriereGauche.descenteDeCharge.chargeDegagement.AddPoidsRatio1_2(listePetitsPoteauxAvantGauche.descenteDeCharge.chargeTotal(), nivPrecNotVide);
                    listePetitsPoteauxArriereGauche.descenteDeCharge.chargeDegagement.longueur = longueurNiv + mailleAfter.longueur;
                }
                else if (mailleBefore != null && mailleBefore.isDegagement)
                {
                    // Next to a getBefore clearance maille the transfer is reversed: the front
                    // lists take the rear lists' totals.
                    listePetitsPoteauxAvantDroit.descenteDeCharge.chargeDegagement.AddPoidsRatio1_2(listePetitsPoteauxArriereDroit.descenteDeCharge.chargeTotal(), nivSuivNotVide);
                    listePetitsPoteauxAvantDroit.descenteDeCharge.chargeDegagement.longueur = longueurNiv + mailleBefore.longueur;
                    listePetitsPoteauxAvantGauche.descenteDeCharge.chargeDegagement.AddPoidsRatio1_2(listePetitsPoteauxArriereGauche.descenteDeCharge.chargeTotal(), nivPrecNotVide);
                    listePetitsPoteauxAvantGauche.descenteDeCharge.chargeDegagement.longueur = longueurNiv + mailleBefore.longueur;
                }
            }
            // The lists are shared again with still-empty neighbour corners, as at the end of
            // calculerDescentePoteaux.
            this.setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            this.setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            this.setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            this.setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
           

        }

        /// <summary>
        /// Adds to this level's surface the surfaces of the getAfter and getBefore levels that
        /// carry a floor. It also adds a console getPrev level when positionMaille is "First", or a
        /// console getNext level when it is "Last"; any other string adds no console. Example: own
        /// 4, getAfter floor 4, no getBefore, "First" with a console of 1 gives 9.
        /// </summary>
        public override float getSurfaceExploitationMax(string positionMaille)
        {
            float surfaceExploitation = 0;
            surfaceExploitation = getSurfaceExploitation();
            if (myMaille.getAfterNiveau(this) != null && myMaille.getAfterNiveau(this).isPlancher)
            {
                surfaceExploitation += myMaille.getAfterNiveau(this).getSurfaceExploitation();
            }
            if (myMaille.getBeforeNiveau(this) != null && myMaille.getBeforeNiveau(this).isPlancher)
            {
                surfaceExploitation += myMaille.getBeforeNiveau(this).getSurfaceExploitation();
            }
            if(positionMaille == "First" && myMaille.getPrevNiveau(this) != null && myMaille.getPrevNiveau(this) is NiveauConsole)
            {
                surfaceExploitation += myMaille.getPrevNiveau(this).getSurfaceExploitation();
            }
            if(positionMaille == "Last" && myMaille.getNextNiveau(this) != null && myMaille.getNextNiveau(this) is NiveauConsole)
            {
                surfaceExploitation += myMaille.getNextNiveau(this).getSurfaceExploitation();
            }
            return surfaceExploitation;
        }
        #endregion
    }
}
