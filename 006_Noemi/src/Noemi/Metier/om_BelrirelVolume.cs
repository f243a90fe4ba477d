/*
 * Configures the BELRIREL volume scaffold on top of om_StructureVolume. The constructors fill a
 * default layout, either one row of four 2.5 m bays or a single 3 m steel stair bay, choose option
 * indices, and build a ConfigurationPoteauBelrirel that the structure shares. The protected
 * overrides turn those option indices into post dimensions, DXF block names and extra part counts.
 * Most lookups index fixed arrays or Constante tables with the id fields, so each id must stay
 * within its table's range. copier duplicates the whole configuration, part counters included,
 * into a new instance.
 */
using System;
using System.Linq;

using Noemi.DXF;

namespace Noemi.Metier
{
    /// <summary>
    /// Configuration du BELRIREL
    /// </summary>
    public class om_BelrirelVolume : om_StructureVolume
    {
        /// <summary>
        /// AUnPlanSKP and AUnPlanRVT are both hard-wired to true for BELRIREL, whatever the
        /// configuration.
        /// </summary>
        public override bool AUnPlanSKP
        {
            get { return true; }
        }

        public override bool AUnPlanRVT
        {
            get { return true; }
        }

        #region Constructeur

        /// <summary>
        /// Constructeur par défaut pour l'belrirel
        /// </summary>
        public om_BelrirelVolume() : base()
        {
            // Default construction applies the standard layout; copier builds through this
            // constructor and then overwrites the fields it copies.
            this.Initialisation();
        }

        /// <summary>
        /// Constructeur d'initialisation
        /// </summary>
        public om_BelrirelVolume(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection)
        {
            // Initialisation sets both guardrail type ids to -1; they are then reset to 0 inside
            // and 1 outside, so getBlocGardeCorpsExt returns MDS blocks and getBlocGardeCorpsInt
            // returns null.
            this.Initialisation();

            idTypeGCInt = 0;
            idTypeGCExt = 1;
        }

        public om_BelrirelVolume(int index, CollectionPiece catalogue, CollectionPiece uneCollection, om_Structure.typeStructure typeStructure) : base(index, catalogue, uneCollection)
        {
            // Only the escalier_acier4p_mills type gets a layout here; for any other type neither
            // initialisation method runs, so NomMateriel, structure and configurationPoteau keep
            // whatever the base constructor left.
            if (typeStructure == om_Structure.typeStructure.escalier_acier4p_mills)
                initEscalier4pAcierMills();
            idTypeGCInt = 0;
            idTypeGCExt = 1;
        }
        /// <summary>
        /// Sets the option ids first because initConfig receives them, together with the inherited
        /// typeCalage and idTypeDepart, then runs calculSR_Apres_select with hauteurTout on the
        /// configured object before handing that shared configuration to the structure.
        /// </summary>
        private void Initialisation()
        {
            this.NomMateriel = "BELRIREL";
            idTypeBase = 0;
            idFinitionInt = 1;
            idFinitionExt = 0;
            idMontDepInt = 3;
            idMontDepExt = 4;
            // Floors on every level; while this stays true, addNiveauFin never adds the
            // alternate-level horizontal diagonals, whose condition requires it to be false.
            this.isPlancherTousNiv = true;
            this.structure = new Noemi.Metier.Volume.Structure();
            this.configurationPoteau = new ConfigurationPoteauBelrirel();
            configurationPoteau.initConfig(this.typeCalage, idTypeBase, idTypeDepart, idMontDepExt, idMontDepInt,
                idFinitionExt, idFinitionInt);

			configurationPoteau.calculSR_Apres_select(hauteurTout);

			structure.configPoteau = configurationPoteau;
            // Type 2 makes getBlocGardeCorps return the BELRIREL MDS blocks.
            structure.idTypeGC = 2;
            // -1 matches neither the value 1 tested by getBlocGardeCorpsInt and
            // getBlocGardeCorpsExt, so both return null until a constructor or copier sets other
            // ids.
            idTypeGCInt = -1;
            idTypeGCExt = -1;
            structure.isGCInt = true;
            structure.isMurTop = true;
            idTrappeAcces = 1;
            // The outer loop runs once: one row 1 m wide holding four floored bays of 2.5 m, with
            // only the second bay (nbMaille == 1) marked as the access bay.
            for (int nbLigne = 0; nbLigne < 1; nbLigne++)
            {
                Noemi.Metier.Volume.StructureRow structureRow = new Noemi.Metier.Volume.StructureRow();
                structure.rows.Add(structureRow);
                structureRow.largeur = 1f;
                structureRow.Y1 = 0;
                structureRow.idLargeurMaille = 3;
                for (int nbMaille = 0; nbMaille < 4; nbMaille++)
                {
                    Noemi.Metier.Volume.MailleVolume maille = new Noemi.Metier.Volume.MailleVolume();
                    structureRow.mailles.Add(maille);
                    maille.longueur = 2.5f;
                    maille.X1 = 0;
                    maille.idLongeurMaille = 6;
                    maille.isPlancher = true;
                    if (nbMaille == 1)
                        maille.isAcces = true;
                    else
                        maille.isAcces = false;
                };
            };
        }
        /// <summary>
        /// Same setup as Initialisation, but with one 1.5 m row holding a single 3 m bay that
        /// carries the steel stair; the guardrail type ids are not touched here and are set by the
        /// constructor afterwards.
        /// </summary>
        private void initEscalier4pAcierMills()
        {
            this.NomMateriel = "BELRIREL";
            idTypeBase = 0;
            idFinitionInt = 1;
            idFinitionExt = 0;
            idMontDepInt = 3;
            idMontDepExt = 4;
            this.isPlancherTousNiv = true;
            this.structure = new Noemi.Metier.Volume.Structure();
            this.configurationPoteau = new ConfigurationPoteauBelrirel();
            configurationPoteau.initConfig(this.typeCalage, idTypeBase, idTypeDepart, idMontDepExt, idMontDepInt,
                idFinitionExt, idFinitionInt);

            configurationPoteau.calculSR_Apres_select(hauteurTout);

            structure.configPoteau = configurationPoteau;
            structure.idTypeGC = 2;
            idTrappeAcces = 1;
            for (int nbLigne = 0; nbLigne < 1; nbLigne++)
            {
                Noemi.Metier.Volume.StructureRow structureRow = new Noemi.Metier.Volume.StructureRow();
                structure.rows.Add(structureRow);
                structureRow.largeur = 1.5f;
                structureRow.Y1 = 0;
                structureRow.idLargeurMaille = 4;
                for (int nbMaille = 0; nbMaille < 1; nbMaille++)
                {
                    Noemi.Metier.Volume.MailleVolume maille = new Noemi.Metier.Volume.MailleVolume();
                    structureRow.mailles.Add(maille);
                    maille.longueur = 3f;
                    maille.X1 = 0;
                    maille.idLongeurMaille = 7;
                    maille.isPlancher = true;
                    // With a single bay the index is always 0, so this bay is never marked as
                    // access.
                    if (nbMaille == 1)
                        maille.isAcces = true;
                    else
                        maille.isAcces = false;
                    maille.isEscalier = true;
                    maille.typEscalier = om_StructureVolume.escalier4pAcierMI;
                };
            };
        }
        #endregion

        #region Méthodes Appelantes ---------------------------------------------------------
        /// <summary>
        /// Returns the mixed-case name, unlike the upper-case NomMateriel set by the initialisers.
        /// </summary>
        protected override string getNomMateriel()
        {
            return "Belrirel";
        }

        /// <summary>
        /// Créer un document DXF de l'échafaudage au format belrirel
        /// </summary>
        public override void CreerDocumentDxf()
        {
            base.CreerDocumentDxf();
        }
        #endregion

        #region Méthode de copie
        /// <summary>
        /// Copie de l'échafaudage
        /// </summary>
        public override om_Structure copier()
        {
            // Building through the default constructor runs Initialisation first; every field
            // assigned below then overwrites those defaults.
            om_BelrirelVolume struct2 = new om_BelrirelVolume();
            struct2.cataloguePiece = this.cataloguePiece;
            struct2.collecPiece = this.collecPiece;
            // typEscalier is set to the steel stair constant rather than read from this instance.
            struct2.typEscalier = om_StructureVolume.escalier4pAcierMI;
            // The layout and the post configuration are duplicated through their own copier
            // methods.
            struct2.structure = this.structure.copier();
            struct2.isLock = this.isLock;
            struct2.NomMateriel = this.NomMateriel;
            struct2.Commentaire = this.Commentaire;
            struct2.FichierPlan3D = this.FichierPlan3D;
            struct2.NomStructure = this.NomStructure;
            struct2.isPlancherBasPartout = this.isPlancherBasPartout;
            struct2.NbStructures = this.NbStructures;
            // The post configuration copy receives this instance's HauteurPlancher, since
            // struct2's own value is only assigned further down.
            struct2.configurationPoteau = this.configurationPoteau.copier(HauteurPlancher);
            struct2.loaded = this.loaded;
            struct2.ListeVide = this.ListeVide;
            struct2.LargeurStructure = this.LargeurStructure;
            struct2.LongueurStructure = this.LongueurStructure;
            struct2.HauteurPlancher = this.HauteurPlancher;
            struct2.idGoupilles = this.idGoupilles;
            struct2.typeCalage = this.typeCalage;
            struct2.idTypeGCInt = this.idTypeGCInt;
            struct2.idTypeGCExt = this.idTypeGCExt;

            // Each counter is rebuilt against struct2 with the same piece, carrying over both
            // automatic and user counts, so the copy holds its own counter entries.
            foreach (om_Structure.CompteurPiece compteur in this.mesCompteursPiece)
            {
                om_Structure.CompteurPiece compteur2 = new om_Structure.CompteurPiece(struct2, compteur.piece);
                compteur2.nombreAuto = compteur.nombreAuto;
                compteur2.nombreUser = compteur.nombreUser;
                struct2.mesCompteursPiece.Add(compteur2);
            }

            struct2.isPlancherAuto = this.isPlancherAuto;
            struct2.isPlancherDamier = this.isPlancherDamier;
            struct2.idTrappeAcces = this.idTrappeAcces;
            struct2.isPlancherTousNiv = this.isPlancherTousNiv;
            struct2.idMontDepInt = this.idMontDepInt;
            struct2.idMontDepExt = this.idMontDepExt;
            struct2.idFinitionInt = this.idFinitionInt;
            struct2.idFinitionExt = this.idFinitionExt;

            struct2.idTypeDepart = this.idTypeDepart;
            struct2.idTypeBase = this.idTypeBase;

            struct2.idProtecCouvreur = this.idProtecCouvreur;
            struct2.idTypeAmarrage = this.idTypeAmarrage;
            struct2.idTypeRaccordAmarrage = this.idTypeRaccordAmarrage;
            struct2.nbAmarrage = this.nbAmarrage;

            struct2.isLevage = isLevage;
            struct2.isDiagoAuto = isDiagoAuto;
            struct2.contreventementLarg = contreventementLarg.copier();
            struct2.contreventementLong = contreventementLong.copier();
            struct2.typeCalage = typeCalage;

            struct2.NomMateriel = NomMateriel;

            return struct2;
        }
        #endregion

        #region Méthodes Privées --------------------------------------------------------


        #region getBloc avec lien vers dossier pour lire fichier DXF
        /// <summary>
        /// The Constante lookups below index their tables directly, so index must be a valid
        /// position or the array access throws.
        /// </summary>
        protected override string getBlocMoise(int index)
        {
            return Constante.BlocMoiseBelrirel[index];
        }

        protected override string getBlocMoiseR(int index)
        {
            return Constante.BlocMoiseRBelrirel[index];
        }

        protected override string getBlocPlinthe(int index)
        {
            return Constante.BlocPlintheBelrirel[index];
        }

        protected override string getBlocMontant(int index)
        {
            return Constante.BlocMontantBelrirel[index];
        }

        /// <summary>
        /// Pour faire la sottie belrirel
        /// </summary>
        protected override Volume.Poteau getPoteauExt()
        {
            // Each array is indexed by an option id, so idTypeDepart must be 0-2, idMontDepExt
            // 0-4, idProtecCouvreur 0-2 and idFinitionExt 0-1. For idTypeBase 2 or 3 both base
            // offsets are forced to 0.
            float valEnv21 = new float[] { 0.085f, 0.415f, -0.085f }[idTypeDepart];
            float testEnv = new float[] { 0.0f, 0.085f, -0.085f }[idTypeDepart];
            if (idTypeBase == 2 || idTypeBase == 3)
            {
                valEnv21 = 0;
                testEnv = 0;
            }
            // Example with the Initialisation defaults: idMontDepExt 4 gives decaPied 3.0, and
            // idFinitionExt 0 gives 1.0 for the last constructor argument.
            float decaPied = new float[] { 0.50f, 1.0f, 1.50f, 2.0f, 3.0f }[idMontDepExt];
            float protecCouvreur = new float[] { 0.0f, 0.5f, 1.0f }[idProtecCouvreur];
            float idsommier = new float[] { 1.0f, 0.5f }[idFinitionExt];

            return new Noemi.Metier.Volume.Poteau(HauteurPlancher, valEnv21, testEnv, decaPied, protecCouvreur, idsommier) { configPoteau = configurationPoteau, typePoteau = "belrirel", emplacementPoteau = "ext" };
        }

        /// <summary>
        /// Same scheme as getPoteauExt but driven by the interior ids: the default idMontDepInt 3
        /// gives decaPied 2.0, idFinitionInt 1 gives 0, and the protection argument is always 0f.
        /// </summary>
        protected override Noemi.Metier.Volume.Poteau getPoteauInt()
        {
            float valEnv21 = new float[] { 0.085f, 0.415f, -0.085f }[idTypeDepart];
            float testEnv = new float[] { 0.0f, 0.085f, -0.085f }[idTypeDepart];
            if (idTypeBase == 2 || idTypeBase == 3)
            {
                valEnv21 = 0;
                testEnv = 0;
            }
            float decaPied = new float[] { 0.50f, 1.0f, 1.50f, 2.0f, 3.0f }[idMontDepInt];
            float valsommier = new float[] { 1.0f, 0f }[idFinitionInt];

            return new Noemi.Metier.Volume.Poteau(HauteurPlancher, valEnv21, testEnv, decaPied, 0f, valsommier) { configPoteau = configurationPoteau, typePoteau = "belrirel", emplacementPoteau = "int" };
        }

        /// <summary>
        /// Appel du lien vers la création de Poteau (utilisé pour les poteau d'un montant d'escalier)
        /// </summary>
        /// <param name="maille">Information sur la maille</param>
        protected override void createPoteauEscMaille(Volume.MailleVolume maille)
        {
            // The offsets are read before the idTypeBase check, which then zeroes them for bases 2
            // and 3, as in the other post builders.
            float valEnv21 = new float[] { 0.085f, 0.415f, -0.085f }[idTypeDepart];
            float testEnv = new float[] { 0.0f, 0.085f, -0.085f }[idTypeDepart];
            float decaPied = new float[] { 0.50f, 1.0f, 1.50f, 2.0f, 3.0f }[idMontDepExt];
            // Read from idFinitionExt (0 gives 1.0, 1 gives 0.5) and passed as the last Poteau
            // argument, the slot that getPoteauExt fills from the same table.
            float protecCouvreur = new float[] { 1.0f, 0.5f }[idFinitionExt];
            if (idTypeBase == 2 || idTypeBase == 3)
            {
                valEnv21 = 0;
                testEnv = 0;
            }
            // The two posts differ only in height, one metre above and one metre below
            // HauteurPlancher; both receive the configuration and block names before init() is
            // called.
            Noemi.Metier.Volume.Poteau poteaumid = new Noemi.Metier.Volume.Poteau(HauteurPlancher + 1f, valEnv21, testEnv, decaPied, 0f, protecCouvreur);
			poteaumid.configPoteau = configurationPoteau;
            // initBlocEmbase returns null when idTypeDepart is 2, and that null becomes the embase
            // block of both posts.
            string fichier = initBlocEmbase();
			poteaumid.BlocEmbase = fichier;
			poteaumid.BlocMontant = getBlocMontant(idMontDepExt);
            poteaumid.typePoteau = "belrirel";
            poteaumid.init();
            Noemi.Metier.Volume.Poteau poteaucour = new Noemi.Metier.Volume.Poteau(HauteurPlancher - 1f, valEnv21, testEnv, decaPied, 0f, protecCouvreur);
            poteaucour.configPoteau = configurationPoteau;
            poteaucour.BlocEmbase = fichier;
            poteaucour.BlocMontant = getBlocMontant(idMontDepExt);
            poteaucour.typePoteau = "belrirel";
            poteaucour.init();

            // The upper post is passed for both of the last two arguments.
            maille.createPoteauEsc(poteaucour, poteaumid, poteaumid);

        }

        /// <summary>
        /// Lire le fichier bloc de type conrtrebutée avec lien vers le dossier des shablons 
        /// </summary>
        protected override void LireFichierBlockMontant()
        {
			// Plain montant blocks are copied with false and the SG variants with true as the
			// second CopierFichier argument.
			foreach (string bloc in Constante.BlocMontantBelrirel)
			{
				ecrireDxf.CopierFichier(bloc,false);
			}
			foreach (string bloc in Constante.BlocMontantSGBelrirel)
			{
				ecrireDxf.CopierFichier(bloc,true);
			}
		}

        /// <summary>
        /// Fonction permettant de lire le fichier bloc d'un accès plancher haut avec le lien au dossier shablon
        /// </summary>
        protected override void LireFichierAccesPlancherHaut()
        {
        }

        /// <summary>
        /// Ajouter les pièces supplémentaires par rapport à un baticadre standard
        /// </summary>
        public override void ajouterPieceSupplementaire()
        {
            // Extra parts are counted only from nombreAuto; user-entered counts are not included.
            // Example: idGoupilles 2 with two matching interior counters at 8 and 4 adds 12
            // "BOULON 14x60".
            int nombreBoulonsInt = 0;
            int nombreBoulonsExt = 0;
            // Counting happens only for idGoupilles above 0, and parts are added only for 1 or 2;
            // any other positive value counts but adds nothing.
            if (idGoupilles > 0)
            {
                foreach (om_Structure.CompteurPiece compteur in mesCompteursPiece)
                {
                    if (compteur.piece.Reference == "023605-9" || compteur.piece.Reference == "023601-8" || compteur.piece.Reference == "023602-6" || compteur.piece.Reference == "023603-4" || compteur.piece.Reference == "023604-2")
                    {
                        nombreBoulonsInt += compteur.nombreAuto;
                    }

                    if (compteur.piece.Reference == "023647-1" || compteur.piece.Reference == "025632-1" || compteur.piece.Reference == "023645-5" || compteur.piece.Reference == "023651-3" || compteur.piece.Reference == "025631-3")
                    {
                        nombreBoulonsExt += compteur.nombreAuto;
                    }
                }
            }

            // Value 1 adds CHEVILLE for the interior count and value 2 adds BOULON 14x60; both add
            // BOULON 14x80 for the exterior count.
            if (idGoupilles == 1)
            {
                addPieceCompteurs("021009-6", "CHEVILLE", nombreBoulonsInt);
                addPieceCompteurs("NC0025", "BOULON 14x80", nombreBoulonsExt);
            }
            else if (idGoupilles == 2)
            {
                addPieceCompteurs("NC0023", "BOULON 14x60", nombreBoulonsInt);
                addPieceCompteurs("NC0025", "BOULON 14x80", nombreBoulonsExt);
            }

            // With lifting enabled, the collars follow the summed count of the three listed
            // references, while the lifting rings are a fixed 4 regardless of size.
            if (isLevage)
            {
                int nbLarLevage = 0;
                foreach (om_Structure.CompteurPiece compteur in mesCompteursPiece)
                {
                    if (compteur.piece.Reference == "023646-3" || compteur.piece.Reference == "023649-7" || compteur.piece.Reference == "023643-0")
                    {
                        nbLarLevage += compteur.nombreAuto;
                    }
                }
                addPieceCompteurs("023640-6", "Collier de vérin", nbLarLevage);
                addPieceCompteurs("023641-4", "Anneau de levage pour tube 49", 4);
            }

        }

        protected override void addNiveauAccesStructure(Volume.MailleVolume maille, float tempZ, int indexNiv, int nbNiv)
        {
            // Access-level and multi-level bays both go through addNiveauBelrirel, so they are
            // built the same way here.
            addNiveauBelrirel(maille, tempZ, indexNiv, nbNiv);
        }

        protected override void addNiveauMulti(Volume.MailleVolume maille, float tempZ, int indexNiv, int nbNiv)
        {
            addNiveauBelrirel(maille, tempZ, indexNiv, nbNiv);
        }

        public override void addNiveauDepart(Volume.MailleVolume maille, float Z, float hauteur, int indexNiv)
        {
            Volume.NiveauBelrirelDepart niv = new Noemi.Metier.Volume.NiveauBelrirelDepart();
            maille.niveaux.Insert(0, niv);
            niv.Z1 = Z;
            niv.hauteur = hauteur;


            float val1, val2;
            // The dimensions are swapped by span direction before the block lookup. Example:
            // isPorteeX with file width 1.0 and bay length 2.5 calls getBlocPlancher(1.0, 2.5) and
            // gets "p250100"; otherwise the result is "p100250".
            if (maille.isPorteeX)
            {
                val1 = maille.myFile.largeur;
                val2 = maille.longueur;
            }
            else
            {
                val1 = maille.longueur;
                val2 = maille.myFile.largeur;
            }
            if (isPlancherBasPartout)
            {
                string nomBloc = getBlocPlancher(val1, val2);
                niv.addPlancherDepartPartout(nomBloc, false, maille.isPorteeX);
            }
            else
            {
                // getBlocPlancherBas returns null when the first dimension is 0.5 m or less, so no
                // low floor block is copied or added for such bays.
                string nomBlocPlancherBas = getBlocPlancherBas(val1, val2);
                if (!string.IsNullOrEmpty(nomBlocPlancherBas))
                {
                    ecrireDxf.CopierFichier(nomBlocPlancherBas, true);
                    niv.addPlancher(nomBlocPlancherBas, maille.isAcces, maille.isPorteeX);
                }
                if (maille.isMailleEntreeEsc)
                {
                    string nomBloc = getBlocPlancher(val1, val2);
                    ecrireDxf.CopierFichier(nomBlocPlancherBas, true);
                    niv.addPlancherDepartEscalier10p(nomBloc, maille.isPorteeX);
                }
            }
        }

        protected override void addNiveauFin(Volume.MailleVolume maille, float Z, int indexNiv, int nbNiv)
        {
            Volume.NiveauBelrirelHaut niv = new Noemi.Metier.Volume.NiveauBelrirelHaut();
            maille.niveaux.Insert(0, niv);
            niv.Z1 = Z;
            // idProtecCouvreur picks the top level height: 0 gives 1 m, 1 gives 1.5 m, 2 gives 2
            // m; other values throw.
            niv.hauteur = new float[] { 1f, 1.5f, 2f }[idProtecCouvreur];
            if (maille.isPlancher)
            {
                // The floor gets the access flag only for an access bay at a Z of at least 1.68.
                niv.addPlancher(maille.isAcces && Z >= 1.68f, maille.isPorteeX);
            }
            // Lifting takes precedence and adds a horizontal diagonal offset by -0.15. Otherwise a
            // diagonal is added only without all-level floors, outside access bays, on even level
            // indices other than the last: with nbNiv 4, index 2 gets one and index 4 does not.
            if (isLevage)
            {
                niv.addDiagoHorizontal(-0.15f);
            }
            else if (!isPlancherTousNiv && !maille.isAcces && (indexNiv % 2 == 0) && (indexNiv != nbNiv))
            {
                niv.addDiagoHorizontal();
            }
        }


        #endregion

        #region getBloc avec nom du bloc à écrire dans le DXF
        protected override string getBlocPlancher(float L, float l)
        {
            // Sizes are converted to centimetres and the result is "p" + width + length, with
            // L_str built from the width and l_str from the length. Widths of 35 or less snap to
            // 25, values under 100 get one leading zero, and lengths of 50 or less return null.
            // Example: (2.5, 0.3) gives "p025250".
            L *= 100;
            l *= 100;
            string nom;
            float largeur = l;
            if (l <= 35) largeur = 25f;
            string L_str = largeur.ToString();
            string l_str = L.ToString();
            if (largeur < 100)
                L_str = "0" + L_str;

            if (L < 100)
                l_str = "0" + l_str;

            if (L <= 50)
                nom = null;
            else
                nom = "p" + L_str + l_str;

            return nom;
        }

        /// <summary>
        /// Low floors use the same block names as ordinary floors.
        /// </summary>
        protected override string getBlocPlancherBas(float longueurPlancher, float largeurPlancher)
        {
            return getBlocPlancher(longueurPlancher, largeurPlancher);
        }

        /// <summary>
        /// Only idTypeGC 2 yields a block here, while the interior and exterior variants below
        /// require their own id to be 1; every other value returns null.
        /// </summary>
        protected override string getBlocGardeCorps(int index)
        {
            if (structure.idTypeGC == 2)
                return Constante.BlocGcMdsBelrirel[index];
            else
                return null;
        }

        protected override string getBlocGardeCorpsInt(int index)
        {
			if (this.idTypeGCInt == 1)
				return Constante.BlocGcMdsBelrirel[index];
            else
                return null;
        }

        protected override string getBlocGardeCorpsExt(int index)
        {
			if (this.idTypeGCExt == 1)
				return Constante.BlocGcMdsBelrirel[index];
            else
                return null;
        }

        protected override void initDecalageGc(Volume.MailleVolume maille)
        {
            // BELRIREL applies no guardrail offset to any bay.
            maille.decalageGardeCorps = 0;
        }
        protected override string getBlocDiago(int index)
        {
            return Constante.BlocDiagoBelrirel[index];
        }

        protected override string getBlocAcces(float L, float l)
        {
            // Sizes go to centimetres, with one leading zero under 100, and the name is prefix +
            // width + length. The pt prefix wins when idTrappeAcces is 0 and the length is 250;
            // otherwise the width decides: 200 or more gives nt, exactly 150 gives p, anything
            // else t. Example: (2.5, 1.5) gives "p150250" with idTrappeAcces 1 and "pt150250" with
            // 0.
            L *= 100;
            l *= 100;
            string nom;
            string l_str = l.ToString();
            string L_str = L.ToString();

            if (l < 100)
                l_str = "0" + l_str;

            if (L < 100)
                L_str = "0" + L_str;

            if ((idTrappeAcces == 0) && (L == 250))
            {
                nom = "pt" + l_str + L_str;
            }
            else
            {
                if (l >= 200)
                    nom = "nt" + l_str + L_str;
                else if (l == 150)
                    nom = "p" + l_str + L_str;
                else
                    nom = "t" + l_str + L_str;
            }
            return nom;
        }

        protected override void LireFichierDepartFacadeMontant(int typeDepart)
        {
            // Only departure types 0 and 1 copy a block, matching the names initBlocEmbase
            // returns; other types copy nothing.
            switch (typeDepart)
            {
                case 0:
                    ecrireDxf.CopierFichier("aemb",false);
                    break;
                case 1:
                    ecrireDxf.CopierFichier("ap050",false);
                    break;
            }


        }
        #endregion

        /// <summary>
        /// Indique le nom du bloc désiré pour l'embase BELRIREL à partir de idTypeDepart
        /// </summary>
        /// <returns></returns>
        protected override string initBlocEmbase()
        {
            // Any idTypeDepart other than 0 or 1 yields null.
            if (this.idTypeDepart == 0)
                return "aemb";
            else if (this.idTypeDepart == 1)
                return "ap050";
            else
                return null;
        }

		/// <summary>
		/// Laisser la gestion des noms en Dur !
		/// </summary>
		/// <param name="typeBase"></param>
		/// <param name="block"></param>
		/// <param name="unBlockImb"></param>
		protected override void LireFichierTypeBase(int typeBase, Noemi.DXF.Block block, Liste_Imbrik unBlockImb)
        {
            string nomBloc = string.Empty;
            string nomBlocEcrou = string.Empty;
            // Each base type sets both the block to insert and mesPlans.Bloc_Embase; only type 0
            // uses a plan name (vp) that differs from its block (vpvis).
            switch (typeBase)
            {
                case 0:
                    nomBloc = "vpvis";
                    mesPlans.Bloc_Embase = "vp";
                    break;
                case 1:
                    nomBloc = "hd1000";
                    mesPlans.Bloc_Embase = "hd1000";
                    break;
                case 2:
                    nomBloc = "embgal";
                    mesPlans.Bloc_Embase = "embgal";
                    break;
                case 3:
                    nomBloc = "galemb";
                    mesPlans.Bloc_Embase = "galemb";
                    break;
                case 4:
                    nomBloc = "r2t";
                    mesPlans.Bloc_Embase = "r2t";
                    break;
            }
            ecrireDxf.CopierFichier(nomBloc,false);
            block.AddEntity(new Noemi.DXF.Insert(nomBloc, 0, 0, ecrireDxf.Z_VP));
			// Only base type 0 gets the nut block. Its insert is always placed at HauteurEcrou +
			// 0.085; idTypeDepart 1 or 2 only changes whether mesPlans.h_Embase records that
			// raised height or the plain HauteurEcrou.
			if (typeBase < 1)
			{
				ecrireDxf.CopierFichier("ecrouVPemb",false);
				if (idTypeDepart == 1 || idTypeDepart == 2)
                {
                    mesPlans.h_Embase = configurationPoteau.HauteurEcrou + 0.085f;
                    block.AddEntity(new Noemi.DXF.Insert("ecrouVPemb", 0, 0, mesPlans.h_Embase));
                }
                else
                {
                    mesPlans.h_Embase = configurationPoteau.HauteurEcrou;
                    block.AddEntity(new Noemi.DXF.Insert("ecrouVPemb", 0, 0, configurationPoteau.HauteurEcrou + 0.085f));
                }
			}
			else if (typeBase > 1 && typeBase < 5)
			{
				ecrireDxf.CopierFichier(nomBlocEcrou,false);
				block.AddEntity(new Noemi.DXF.Insert(nomBlocEcrou, 0, 0, ecrireDxf.Z_VP - new float[] { 0, 0, 0, 0.008f, 0 }[typeBase]));
			}

			// The finished block is registered in the document, and its nesting list, with the
			// base block counted once, is queued in ecrireDxf.blocksImb.
			ecrireDxf.documentDxf.blocks.addBlock(block);
			unBlockImb.Add(new Liste_Imbrik(nomBloc, 1));
			if (nomBlocEcrou != string.Empty)
				unBlockImb.Add(new Liste_Imbrik(nomBlocEcrou, 1));
			ecrireDxf.blocksImb.Add(unBlockImb);
		}

		#region --------------- Getter Diag Horizontaux -----------------


		protected override string getBlocDiagoHorizontale(float largeur, float longueur)
        {
            largeur *= 100f;
            longueur *= 100f;

            // Sizes go to centimetres and the name always puts the larger one first, so argument
            // order does not matter. Example: (1.5, 2.5) and (2.5, 1.5) both give "dpTC250150".
            float plus_petit = Math.Min(largeur, longueur);
            float mun_grand = Math.Max(largeur, longueur);
            string petit = plus_petit.ToString();
            string grand = mun_grand.ToString();
            if (plus_petit < 100)
                petit = petit.Insert(0, "0");
            if (mun_grand < 100)
                grand = grand.Insert(0, "0");

            return "dpTC" + grand + petit; 
        }

       
        #endregion

        #endregion          
    }
}
