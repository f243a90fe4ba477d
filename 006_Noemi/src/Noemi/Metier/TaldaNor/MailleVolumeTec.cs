/*
 * Models one cell of a StructureRowTec that holds a vertical stack of INiveau levels. Levels are
 * ordered by their position in niveaux, so "above" and "below" mean the next and previous index.
 * Left, right, front and back mean the same index in the neighbouring cell that the parent row
 * returns. The parent row must be set through the explicit IChildItem parent before any sideways
 * lookup, before majGC or majPlinthe, and before the inverse-diagonal checks. majGC and majPlinthe
 * use these lookups to add guard rails and plinths on open sides, and the cell also carries
 * XML-serialized flags, block names and its X extent.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;

namespace Noemi.Metier.TaldaNor
{
    /// <summary>
    /// Exposes myFile to IChildItem users through the explicit parent property further down, so
    /// both reach the same reference.
    /// </summary>
    public class MailleVolumeTec : ITracable, IChildItem<StructureRowTec>
    {
        /// <summary>
        /// Starts with an empty level collection owned by this cell. This parameterless constructor
        /// is also the one copier and XML deserialization go through.
        /// </summary>
        public MailleVolumeTec()
        {
            this.niveaux = new ChildItemCollection<MailleVolumeTec, INiveau>(this);
        }

        /// <summary>
        /// Builds the level collection from the given list with this cell as owner. The
        /// collection's order is what GetNiveauDessus and GetNiveauDessous treat as bottom to top.
        /// </summary>
        public MailleVolumeTec(IList<INiveau> niveaux)
        {
            this.niveaux = new ChildItemCollection<MailleVolumeTec, INiveau>(this, niveaux);
        }

        /// <summary>
        /// Parent row, excluded from XML so the back-reference is not written. After loading it is
        /// null and has to be set again before any neighbour lookup.
        /// </summary>
        [XmlIgnore]
        public StructureRowTec myFile
        {
            get;
            internal set;
        }

        /// <summary>
        /// Levels of this cell, with index 0 at the bottom. Because of XmlIgnore they are not
        /// serialized as part of this cell.
        /// </summary>
        [XmlIgnore]
        public ChildItemCollection<MailleVolumeTec, INiveau> niveaux
        {
            get;
            internal set;
        }

        /// <summary>
        /// Returns the level one index higher, or null at the top. With three levels, the one at
        /// index 2 gives 3, which fails the Count check.
        /// </summary>
        public INiveau GetNiveauDessus(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }
            int currentNiveauIndex = this.niveaux.IndexOf(currentNiveau)+1;
            if (currentNiveauIndex >= 0 && currentNiveauIndex < this.niveaux.Count)
            {
                return this.niveaux[currentNiveauIndex];
            }
            return null;
        }

        /// <summary>
        /// Returns the level one index lower, or null for the bottom level, whose index 0 becomes
        /// -1.
        /// </summary>
        public INiveau GetNiveauDessous(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }
            int currentNiveauIndex = this.niveaux.IndexOf(currentNiveau)-1;
            if (currentNiveauIndex >= 0 && currentNiveauIndex < this.niveaux.Count)
            {
                return this.niveaux[currentNiveauIndex];
            }
            return null;
        }

        /// <summary>
        /// Looks up the level at the same index in the cell that the parent row reports to the
        /// right. Returns null when the level is not in this cell, when there is no right-hand
        /// cell, or when that cell is shorter: a level at index 3 beside a cell holding 3 levels
        /// has no neighbour. Requires myFile to be set.
        /// </summary>
        public INiveau GetNiveauDroite(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }
            int currentNiveauIndex = this.niveaux.IndexOf(currentNiveau);
            if (currentNiveauIndex >= 0 && currentNiveauIndex < this.niveaux.Count)
            {
                MailleVolumeTec mailleVoisine = this.myFile.GetMailleDroite(this);
                if (mailleVoisine == null)
                {
                    return null;
                }
                // Neighbouring cells can hold fewer levels than this one, so the index is checked
                // against their count before indexing.
                if (currentNiveauIndex >= mailleVoisine.niveaux.Count)
                    return null;
                return mailleVoisine.niveaux[currentNiveauIndex];
            }
            return null;
        }

        /// <summary>
        /// Same scheme as GetNiveauDroite, using the left-hand cell from the parent row.
        /// </summary>
        public INiveau GetNiveauGauche(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }
            int currentNiveauIndex = this.niveaux.IndexOf(currentNiveau);
            if (currentNiveauIndex >= 0 && currentNiveauIndex < this.niveaux.Count)
            {
                MailleVolumeTec mailleVoisine = this.myFile.GetMailleGauche(this);
                if (mailleVoisine == null)
                {
                    return null;
                }
                if (currentNiveauIndex >= mailleVoisine.niveaux.Count)
                    return null;
                return mailleVoisine.niveaux[currentNiveauIndex];
            }
            return null;
        }

        /// <summary>
        /// Same scheme as GetNiveauDroite, using the front cell from the parent row.
        /// </summary>
        public INiveau GetNiveauDevant(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }
            int currentNiveauIndex = this.niveaux.IndexOf(currentNiveau);
            if (currentNiveauIndex >= 0 && currentNiveauIndex < this.niveaux.Count)
            {
                MailleVolumeTec mailleVoisine = this.myFile.GetMailleDevant(this);
                if (mailleVoisine == null)
                {
                    return null;
                }
                if (currentNiveauIndex >= mailleVoisine.niveaux.Count)
                    return null;
                return mailleVoisine.niveaux[currentNiveauIndex];
            }
            return null;
        }

        /// <summary>
        /// Same scheme as GetNiveauDroite, using the cell behind, as given by the parent row.
        /// </summary>
        public INiveau GetNiveauDerriere(INiveau currentNiveau)
        {
            if (currentNiveau == null)
            {
                throw new ArgumentNullException("currentNiveau");
            }
            int currentNiveauIndex = this.niveaux.IndexOf(currentNiveau);
            if (currentNiveauIndex >= 0 && currentNiveauIndex < this.niveaux.Count)
            {
                MailleVolumeTec mailleVoisine = this.myFile.GetMailleDerriere(this);
                if (mailleVoisine == null)
                {
                    return null;
                }
                if (currentNiveauIndex >= mailleVoisine.niveaux.Count)
                    return null;
                return mailleVoisine.niveaux[currentNiveauIndex];
            }
            return null;
        }

        /// <summary>
        /// The parent row decides which cell is the neighbour. With myFile unset, this and the
        /// three methods below throw a NullReferenceException.
        /// </summary>
        public MailleVolumeTec GetMailleDroite()
        {
            return this.myFile.GetMailleDroite(this);
        }

        public MailleVolumeTec GetMailleGauche()
        {
            return this.myFile.GetMailleGauche(this);
        }

        public MailleVolumeTec GetMailleDevant()
        {
            return this.myFile.GetMailleDevant(this);
        }

        public MailleVolumeTec GetMailleDerriere()
        {
            return this.myFile.GetMailleDerriere(this);
        }

        public int cmLongeurMaille { get; set; }
        /// <summary>
        /// These flags are public read/write properties, so XmlSerializer writes each one under its
        /// property name. Renaming one changes its element name, and existing files then no longer
        /// fill it.
        /// </summary>
        public bool isPlancher { get; set; }
        public bool isAcces { get; set; }
        public bool isPorteeX { get; set; }
        public bool isMur { get; set; }
        public bool isVide { get; set; }
        public bool isLiaison { get; set; }
        public bool isExtension { get; set; }
        public bool isPoutre { get; set; }
        public bool isPoteau { get; set; }
        public bool isConsole { get; set; }
        public bool isCadreInt { get; set; }
        public bool isCadreExt { get; set; }
        public bool isCadreG { get; set; }
        public bool isCadreD { get; set; }
        public bool isEntreeHautInt { get; set; }
        public bool isEntreeHautExt { get; set; }
        public bool isEntreeHautG { get; set; }
        public bool isEntreeHautD { get; set; }
        public bool isEntreeBasInt { get; set; }
        public bool isEntreeBasExt { get; set; }
        public bool isEntreeBasG { get; set; }
        public bool isEntreeBasD { get; set; }
        public bool isMDInt { get; set; }
        public bool isMDExt { get; set; }
        public bool isMDG { get; set; }
        public bool isMDD { get; set; }
        public bool isReversCadreMDInt { get; set; }
        public bool isReversCadreMDExt { get; set; }
        public bool isReversCadreMDG { get; set; }
        public bool isReversCadreMDD { get; set; }
        public bool isIntMDInt { get; set; }
        public bool isIntMDExt { get; set; }
        public bool isIntMDG { get; set; }
        public bool isIntMDD { get; set; }
        public bool isGcInt { get; set; }
        public bool isGcExt { get; set; }
        public bool isGcG { get; set; }
        public bool isGcD { get; set; }
        public bool isLiaisonInt { get; set; }
        public bool isLiaisonExt { get; set; }
        public bool isLiaisonG { get; set; }
        public bool isLiaisonD { get; set; }
        public bool isLiaisonTubeCollier { get; set; }
        public bool isExtensionInt { get; set; }
        public bool isExtensionExt { get; set; }
        public bool isExtensionG { get; set; }
        public bool isExtensionD { get; set; }
        /// <summary>
        /// These four use the fixed element names isPoteauSimple0 to isPoteauSimple3: 0 maps to
        /// IntG, 1 to IntD, 2 to ExtD and 3 to ExtG. The properties can be renamed, but these
        /// attribute strings must stay as they are for existing files to load.
        /// </summary>
        [XmlElement("isPoteauSimple0")]
        public bool isPoteauSimpleIntG { get; set; }
        [XmlElement("isPoteauSimple1")]
        public bool isPoteauSimpleIntD { get; set; }
        [XmlElement("isPoteauSimple2")]
        public bool isPoteauSimpleExtD { get; set; }
        [XmlElement("isPoteauSimple3")]
        public bool isPoteauSimpleExtG { get; set; }
        /// <summary>
        /// X1 and longueur are public fields and are serialized, while X2 is derived from them.
        /// </summary>
        public float X1;
        public float longueur;
        /// <summary>
        /// Right-hand end of the cell, computed on each read: X1 = 120 and longueur = 250 give 370.
        /// Having only a getter, it is not written by XmlSerializer.
        /// </summary>
        public float X2
        {
            get
            {
                return this.X1 + this.longueur;
            }
        }
        /// <summary>
        /// Block names for this cell. copier copies each of them, and none of them is used within
        /// this class.
        /// </summary>
        public string BlocCadre_X;
        public string BlocCadreE_X;
        public string BlocMoise_X;
        public string BlocMoiseR_X;
        public string BlocDiago_X;
        public string BlocDiago_X2m;
        public string BlocDiago_H;
        public string BlocDiago50_X;
        public string BlocAmarrageLong_X;
        public string BlocPlancher;
        public string BlocAcces;
        public string BlocPlancherPortX;
        public string BlocAccesPortX;
        public string BlocGardeCorps_X;
        public string BlocGCTube_X;
        public string BlocGCClavetage_X;
        public float decalageGardeCorps;
        /// <summary>
        /// True when this cell sits in the second half of its row's cells, using integer division.
        /// With 5 cells, count / 2 is 2, so the cells at index 2, 3 and 4 give true. Needs myFile
        /// set.
        /// </summary>
        private bool isInverseDiagoIntExt
        {
            get
            {
                int index = this.myFile.mailles.IndexOf(this);
                int count = this.myFile.mailles.Count;
                return index >= (count / 2);

            }

        }
        /// <summary>
        /// Same half test one level up, applied to the parent row's position among its structure's
        /// rows. With 4 rows, count / 2 is 2, so rows 2 and 3 give true.
        /// </summary>
        private bool isInverseDiagoGD
        {
            get
            {
                int index = this.myFile.myStructure.rows.IndexOf(this.myFile);
                int count = this.myFile.myStructure.rows.Count;
                return index >= (count / 2);
            }
        }
        public int decalageY1;
        public int decalageY2;
        public string BlocPlinthe_X;
        public string BlocContreventementTC_H200_X;
        public string BlocContreventementTC_H100_X;

        /// <summary>
        /// Maps the generic parent onto myFile, so code working through IChildItem sets the same
        /// reference the neighbour lookups read.
        /// </summary>
        StructureRowTec IChildItem<StructureRowTec>.parent
        {
            get { return this.myFile; }
            set { this.myFile = value; }
        }

        /// <summary>
        /// Draws each level onto the plan, in collection order.
        /// </summary>
        public void tracer(Plan myPlan)
        {
            foreach (INiveau niveau in this.niveaux)
            {
                niveau.tracer(myPlan);
            }
        }

        /// <summary>
        /// Removes all levels but leaves myFile, the flags and the X extent untouched.
        /// </summary>
        public void clear()
        {
            this.niveaux.Clear();
        }

        /// <summary>
        /// For each NiveauLiaison that is a floor, adds a guard rail on every side where the
        /// neighbouring level at the same index is missing or not a floor, unless that neighbour is
        /// a NiveauExtension. Front maps to Ext, back to Int, left to G and right to D. For
        /// example, a liaison floor at the end of its row with no right-hand cell gets
        /// addGardeCorpsD.
        /// </summary>
        public void majGC()
        {
            foreach (INiveau niveau in niveaux)
            {
                if (niveau is NiveauLiaison && niveau.isPlancher)
                {
                    NiveauLiaison mNiveau = (NiveauLiaison)niveau;
                    INiveau niveauDevant = this.GetNiveauDevant(mNiveau);
                    INiveau niveauDerriere = this.GetNiveauDerriere(mNiveau);
                    INiveau niveauGauche = this.GetNiveauGauche(mNiveau);
                    INiveau niveauDroite = this.GetNiveauDroite(mNiveau);
                    // A null neighbour passes both tests, because "is" is false for null, so an
                    // open edge gets a rail. A non-floor extension passes the first test but fails
                    // the second and is skipped.
                    if (niveauDevant == null || !niveauDevant.isPlancher)
                    {
                        if (!(niveauDevant is NiveauExtension))
                            mNiveau.addGardeCorpsExt();
                    }
                    if (niveauDerriere == null || !niveauDerriere.isPlancher)
                    {
                        if (!(niveauDerriere is NiveauExtension))
                            mNiveau.addGardeCorpsInt();
                    }
                    if (niveauGauche == null || !niveauGauche.isPlancher)
                    {
                        if (!(niveauGauche is NiveauExtension))
                            mNiveau.addGardeCorpsG();
                    }
                    if (niveauDroite == null || !niveauDroite.isPlancher)
                    {
                        if (!(niveauDroite is NiveauExtension))
                            mNiveau.addGardeCorpsD();
                    }
                }
            }

        }

        /// <summary>
        /// Adds plinths to levels. A NiveauTec gets one on each side without a floor neighbour, but
        /// only when the level directly above it is a NiveauTecHaut. A NiveauLiaison gets one on
        /// each side where it already reports a guard rail, so any guard rails have to be added
        /// before this runs.
        /// </summary>
        public void majPlinthe()
        {
            foreach(INiveau niveau in niveaux)
            {
                // All six neighbours are looked up for every level, even when they go unused, so
                // myFile must be set. A NiveauTec at the top has no level above it and gets no
                // plinth here.
                INiveau niveauGauche = this.GetNiveauGauche(niveau);
                INiveau niveauDroite = this.GetNiveauDroite(niveau);
                INiveau niveauDevant = this.GetNiveauDevant(niveau);
                INiveau niveauDerriere = this.GetNiveauDerriere(niveau);
                INiveau niveauDessus = this.GetNiveauDessus(niveau);
                INiveau niveauDessous = this.GetNiveauDessous(niveau);
                if (niveau is NiveauTec && niveauDessus is NiveauTecHaut)
                {
                    NiveauTec mNiveau = (NiveauTec)niveau;
                    if (niveauGauche == null || !niveauGauche.isPlancher)
                    {
                        mNiveau.addPlintheG();
                    }
                    if (niveauDroite == null || !niveauDroite.isPlancher)
                    {
                        mNiveau.addPlintheD();
                    }
                    if (niveauDevant == null || !niveauDevant.isPlancher)
                    {
                        mNiveau.addPlintheExt();
                    }
                    if (niveauDerriere == null || !niveauDerriere.isPlancher)
                    {
                        mNiveau.addPlintheInt();
                    }
                }
                else if (niveau is NiveauLiaison)
                {
                    NiveauLiaison mNiveau = (NiveauLiaison)niveau;
                    if (mNiveau.isGardeCorpsG)
                    {
                        mNiveau.addPlintheG();
                    }
                    if (mNiveau.isGardeCorpsD)
                    {
                        mNiveau.addPlintheD();
                    }
                    if (mNiveau.isGardeCorpsExt)
                    {
                        mNiveau.addPlintheExt();
                    }
                    if (mNiveau.isGardeCorpsInt)
                    {
                        mNiveau.addPlintheInt();
                    }
                }  
            }
        }

        /// <summary>
        /// Returns a new cell with the same flags, X1, longueur, block names and
        /// decalageGardeCorps. The copy has no levels and no parent row, so it has to be attached
        /// to a row and given levels before the lookups, majGC or majPlinthe can use it.
        /// </summary>
        public MailleVolumeTec copier()
        {
            return new MailleVolumeTec
            {
                cmLongeurMaille = this.cmLongeurMaille,
                isPlancher = this.isPlancher,
                isAcces = this.isAcces,
                isPorteeX = this.isPorteeX,
                isMur = this.isMur,
                isVide = this.isVide,
                isLiaison = this.isLiaison,
                isExtension = this.isExtension,
                isPoutre = this.isPoutre,
                isPoteau = this.isPoteau,
                isConsole = this.isConsole,
                isCadreInt = this.isCadreInt,
                isCadreExt = this.isCadreExt,
                isCadreG = this.isCadreG,
                isCadreD = this.isCadreD,
                isEntreeHautInt = this.isEntreeHautInt,
                isEntreeHautExt = this.isEntreeHautExt,
                isEntreeHautG = this.isEntreeHautG,
                isEntreeHautD = this.isEntreeHautD,
                isEntreeBasInt = this.isEntreeBasInt,
                isEntreeBasExt = this.isEntreeBasExt,
                isEntreeBasG = this.isEntreeBasG,
                isEntreeBasD = this.isEntreeBasD,
                isMDInt = this.isMDInt,
                isMDExt = this.isMDExt,
                isMDG = this.isMDG,
                isMDD = this.isMDD,
                isReversCadreMDInt = this.isReversCadreMDInt,
                isReversCadreMDExt = this.isReversCadreMDExt,
                isReversCadreMDG = this.isReversCadreMDG,
                isReversCadreMDD = this.isReversCadreMDD,
                isIntMDInt = this.isIntMDInt,
                isIntMDExt = this.isIntMDExt,
                isIntMDG = this.isIntMDG,
                isIntMDD = this.isIntMDD,
                isGcInt = this.isGcInt,
                isGcExt = this.isGcExt,
                isGcG = this.isGcG,
                isGcD = this.isGcD,
                isLiaisonInt = this.isLiaisonInt,
                isLiaisonExt = this.isLiaisonExt,
                isLiaisonG = this.isLiaisonG,
                isLiaisonD = this.isLiaisonD,
                isLiaisonTubeCollier = this.isLiaisonTubeCollier,
                isExtensionInt = this.isExtensionInt,
                isExtensionExt = this.isExtensionExt,
                isExtensionG = this.isExtensionG,
                isExtensionD = this.isExtensionD,
                isPoteauSimpleIntG = this.isPoteauSimpleIntG,
                isPoteauSimpleIntD = this.isPoteauSimpleIntD,
                isPoteauSimpleExtD = this.isPoteauSimpleExtD,
                isPoteauSimpleExtG = this.isPoteauSimpleExtG,
                X1 = this.X1,
                longueur = this.longueur,
                BlocCadre_X = this.BlocCadre_X,
                BlocCadreE_X = this.BlocCadreE_X,
                BlocMoise_X = this.BlocMoise_X,
                BlocMoiseR_X = this.BlocMoiseR_X,
                BlocDiago_X = this.BlocDiago_X,
                BlocDiago_X2m = this.BlocDiago_X2m,
                BlocDiago_H = this.BlocDiago_H,
                BlocDiago50_X = this.BlocDiago50_X,
                BlocAmarrageLong_X = this.BlocAmarrageLong_X,
                BlocPlancher = this.BlocPlancher,
                BlocAcces = this.BlocAcces,
                BlocPlancherPortX = this.BlocPlancherPortX,
                BlocAccesPortX = this.BlocAccesPortX,
                BlocGardeCorps_X = this.BlocGardeCorps_X,
                BlocGCTube_X = this.BlocGCTube_X,
                BlocGCClavetage_X = this.BlocGCClavetage_X,
                decalageGardeCorps = this.decalageGardeCorps,
                BlocPlinthe_X = this.BlocPlinthe_X,
                BlocContreventementTC_H200_X = this.BlocContreventementTC_H200_X,
                BlocContreventementTC_H100_X = this.BlocContreventementTC_H100_X
            };
        }


        /// <summary>
        /// True for null, or for a cell with any of isVide, isMur, isPoutre, isPoteau or isLiaison
        /// set. A cell with only isPlancher set gives false.
        /// </summary>
        public static bool isNotTec(MailleVolumeTec maille)
        {
            return maille == null || maille.isVide || maille.isMur || maille.isPoutre || maille.isPoteau || maille.isLiaison;
        }

    }
}
