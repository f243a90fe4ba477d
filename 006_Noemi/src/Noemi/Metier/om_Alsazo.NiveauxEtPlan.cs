using System;
using Noemi.DXF;

namespace Noemi.Metier
{
    /// <summary>
    /// Level counts, clearance tests and the tie, canopy and bracing drawings that the plan of the
    /// first Alsazo (Insertion_Entitees and the Tracer_* methods) calls. Levels are every 2 m down
    /// from the deck (Z0). A clearance takes two neighbouring bays (degagementMaille, by bay slot):
    /// their decks stop above the clearance height (hauteurDegagement, in mm) and the post line
    /// between them stands on the clearance beams.
    /// </summary>
    public partial class om_Alsazo : om_Multidirectionnel
    {
        #region Dégagements

        private bool isMailleDegagement(int index)
        {
            return degagementMaille != null && index >= 0 && index < degagementMaille.Length && degagementMaille[index];
        }

        private float hauteurDegagementMaille(int index)
        {
            if (hauteurDegagement == null || index < 0 || index >= hauteurDegagement.Length)
            {
                return 0f;
            }
            return hauteurDegagement[index] / 1000f;
        }

        /// <summary>
        /// The post line of the current bay (its left one) stands between the two bays of a
        /// clearance.
        /// </summary>
        private bool IsFileDegagement()
        {
            return isMailleDegagement(indexMaille) && isMailleDegagement(indexMaille - 1);
        }

        /// <summary>
        /// The clearance's middle post line carries the beams that span it.
        /// </summary>
        private bool IsFileDegagementPoutre()
        {
            return IsFileDegagement();
        }

        /// <summary>
        /// The clearance's tie goes on its middle post line.
        /// </summary>
        private bool IsFileDegagementAmarrage(int index)
        {
            return isMailleDegagement(index) && isMailleDegagement(index - 1);
        }

        /// <summary>
        /// The post line sits on the edge of a clearance: one bay beside it is cleared, the other
        /// is not, so the decks beside the cleared space get a guard rail across (Y).
        /// </summary>
        private bool IsFileDegagementGCY()
        {
            return indexMaille > 0 && isMailleDegagement(indexMaille) != isMailleDegagement(indexMaille - 1);
        }

        /// <summary>
        /// Slot of the clearance beside the current post line (the current bay otherwise).
        /// </summary>
        private int tempIndexDegagementGCY()
        {
            if (!isMailleDegagement(indexMaille) && isMailleDegagement(indexMaille - 1))
            {
                return indexMaille - 1;
            }
            return indexMaille;
        }

        /// <summary>
        /// Height of the highest level under the clearance beside the post line: the edge guard
        /// rails start there.
        /// </summary>
        private float Z_GCY()
        {
            float hauteurDeg = hauteurDegagementMaille(tempIndexDegagementGCY());
            float z = Z0;
            while (z > hauteurDeg)
            {
                z -= 2f;
            }
            return z;
        }

        /// <summary>
        /// Post line i, at the stabilisers, stands between the two bays of a clearance.
        /// </summary>
        private bool IsFileDegagementStab(int i)
        {
            return isMailleDegagement(i) && isMailleDegagement(i - 1);
        }

        /// <summary>
        /// Bay i, at the stabilisers, is cleared: it has no ground ledger.
        /// </summary>
        private bool IsFileDegagementStabMoise(int i)
        {
            return isMailleDegagement(i);
        }

        #endregion

        #region Niveaux

        /// <summary>
        /// Levels from zHaut down in 2 m steps that stay above zMin.
        /// </summary>
        private static int nombreNiveaux(float zHaut, float zMin)
        {
            int nb = 0;
            for (float z = zHaut; z > zMin; z -= 2f)
            {
                nb++;
            }
            return nb;
        }

        /// <summary>
        /// Deck levels of the current bay: all of them (nb_niv_Pl), or those above the clearance.
        /// </summary>
        private int NombreNiveauPlancher()
        {
            if (isMailleDegagement(indexMaille))
            {
                return nombreNiveaux(Z0, hauteurDegagementMaille(indexMaille));
            }
            return nb_niv_Pl;
        }

        /// <summary>
        /// Levels of the current bay when only the top one is decked: the same levels, with
        /// ledgers under the top deck.
        /// </summary>
        private int NombreNiveauPlancherHaut()
        {
            return NombreNiveauPlancher();
        }

        /// <summary>
        /// Ledgers along the bay: one pair per deck level.
        /// </summary>
        private int NombreNiveauMoiseX()
        {
            return NombreNiveauPlancher();
        }

        /// <summary>
        /// Ledgers across the post line: all levels, or those above the clearance it stands in.
        /// </summary>
        private int NombreNiveauMoiseY()
        {
            if (IsFileDegagement())
            {
                return nombreNiveaux(Z0, hauteurDegagementMaille(indexMaille));
            }
            return nb_niv_Pl;
        }

        /// <summary>
        /// Guard rails across the post line: every level at the ends; at a clearance edge, the
        /// levels from Z_GCY down.
        /// </summary>
        private int NombreNiveauGCY()
        {
            if (indexMaille == 0 || indexMaille == cpt || !IsFileDegagementGCY())
            {
                return nb_niv_Pl;
            }
            return nombreNiveaux(Z_GCY(), 1f);
        }

        /// <summary>
        /// Levels above the pedestrian passage.
        /// </summary>
        private int Nb_Niveau_PassagePieton()
        {
            return nombreNiveaux(Z0, hauteurPassagePieton);
        }

        /// <summary>
        /// Brace levels of the current bay: one per 2 m under the decks, or above the clearance.
        /// </summary>
        private int Nb_Niveau_Diagonale()
        {
            if (isMailleDegagement(indexMaille))
            {
                return nombreNiveaux(Z0 - 2f, hauteurDegagementMaille(indexMaille));
            }
            return nb_niv_Pl;
        }

        #endregion

        #region Tracés

        /// <summary>
        /// Bracing by steps (not by "palée"): a brace on the outer face every pas_diago bays,
        /// every pas_montee metres down from the deck.
        /// </summary>
        private void Tracer_Diagonale_Contreventement()
        {
            if (MonContrevt.pas_diago <= 0 || indexMaille % MonContrevt.pas_diago != 0)
            {
                return;
            }
            string blocDiago = "d" + (mailleSizes[TypeMaille] * 100).ToString() + "200" + (Constante.societe == "EE" ? "" : "EE");
            float hauteurMin = isMailleDegagement(indexMaille) ? hauteurDegagementMaille(indexMaille) : 0f;
            int pas = Math.Max(2, pas_montee);
            for (float z = Z0 - 2f; z > hauteurMin && z > 0f; z -= pas)
            {
                mesPlans.AddEntity(blocDiago, X1, Y0, z, 0);
            }
        }

        /// <summary>
        /// Post lines that take a tie: one bay in two, and the last one.
        /// </summary>
        private void tracerAmarragesNiveau(string bloc, float z, float y)
        {
            float x = X0;
            for (int i = 0; i <= cpt; i++)
            {
                if (i % 2 == 0 || i == cpt)
                {
                    mesPlans.AddEntity(bloc, x, y, z, 0);
                    nbAmarrageSupp++;
                }
                if (i < cpt)
                {
                    x += mailleSizes[OrdreMailles[i] - 1];
                }
            }
        }

        /// <summary>
        /// Ties to the wall on the inner side: every 4 m (every 2 m for a sheeted scaffold), from
        /// the deck down to the first level.
        /// </summary>
        private void TracerAmarrage()
        {
            if (idTypeAmarrage <= 1)
            {
                return;
            }
            string bloc = idTypeAmarrage == 2 ? "SC_Amarrage_court" : "SC_Amarrage_long";
            float pas = idTypeAmarrage == 3 ? 2f : 4f;
            for (float z = Z0; z > 2f; z -= pas)
            {
                tracerAmarragesNiveau(bloc, z, Y1);
            }
        }

        /// <summary>
        /// Extra ties at one height (canopy level, roofer protection).
        /// </summary>
        private void TracerAmarrageSupp(float z)
        {
            tracerAmarragesNiveau("SC_Amarrage_long", z, Y1);
        }

        /// <summary>
        /// Ties at the inner brackets' levels, moved out by the bracket.
        /// </summary>
        private void TracerAmarrageConsole()
        {
            if (ConsoleI_cm == null)
            {
                return;
            }
            float z = Z0;
            for (int i = 0; i < ConsoleI_cm.Length; i++)
            {
                if (ConsoleI_cm[i] > 0f && z > 0f)
                {
                    tracerAmarragesNiveau("SC_Amarrage_court", z, Y1 + ConsoleI_cm[i] / 100f);
                }
                z -= 2f;
            }
        }

        /// <summary>
        /// The canopy on the outer side at its level: a bracket on every post line and the
        /// sheet chosen (corrugated or ribbed, with its pins) along every bay.
        /// </summary>
        private void Tracer_Auvent()
        {
            string blocTole;
            if (idToleAuvent == 0)
            {
                blocTole = idEpingleAuvent == 0 ? "Auv-TOG212-EpinglesMills" : "Auv-TOG220-EpinglesEE";
            }
            else
            {
                blocTole = idEpingleAuvent == 0 ? "Auv-Tolba212100-EpinglesMills" : "Auv-Tolba220100-EpinglesEE";
            }
            float x = X0;
            for (int i = 0; i <= cpt; i++)
            {
                mesPlans.AddEntity("AuvCrab", x, Y0, ZNiveauAuvent, 180);
                if (i < cpt)
                {
                    mesPlans.AddEntity(blocTole, x, Y0, ZNiveauAuvent, 180);
                    x += mailleSizes[OrdreMailles[i] - 1];
                }
            }
        }

        #endregion

        #region Plan

        /// <summary>
        /// The plan, in the order the other structures draw theirs: the drawing values, the
        /// blocks, the bays one by one, the extra parts, then title blocks and views.
        /// </summary>
        public override void CreerDocumentDxf()
        {
            base.CreerDocumentDxf();
            InitialisationDessin();
            ChargementCalquesBlocks();
            Insertion_Entitees();
            ajouterPieceSupplementaire();
            // Portrait only when both plan sides are shorter than the top height with the roofer
            // guard, as om_AlsazoV2 chooses.
            ecrireDxf.portrait = LongueurStructure < HauteurCouvreur && LargeurStructure < HauteurCouvreur;
            Cartouches();
            Vues();
            ecrireDxf.lastCodeDXF = Constante.LastCodeDXF;
        }

        /// <summary>
        /// Drawing values from the form's choices. Heights of the start, the starters, the post
        /// finish and the roofer guard follow the Volume posts (om_StructureVolume.getPoteauExt),
        /// with the sign Insertion_Entitees takes them with. Without an order set bay by bay
        /// (ENT_MailleMaille, ENT_Degagement), the bays go by length, shortest first, their
        /// accesses and diagonals spread over them as ENT_MailleMaille does by default.
        /// </summary>
        private void InitialisationDessin()
        {
            largeurCm = (int)Math.Round(Largeur * 100f);
            LargeurStructure = Largeur;
            HauteurEchaf = HauteurTout;
            isGC_Int = idOrientationGC == 1;
            X0 = 0f;
            Y0 = 0f;
            Y1 = Largeur;
            Z0 = HauteurPlancher;
            Bloc_Moise_Y = "lc" + largeurCm;
            Bloc_MR_Y = "lcr" + largeurCm;
            Bloc_Plinthe_Y = "pl" + largeurCm;
            // Flank diagonal across the width, 2 m high; inner diagonals too when Ext./Int.
            Diago_y = "d" + largeurCm + "200";
            Diago_Int = indexDiago == 1;
            haut_base = new float[] { 0.085f, 0.25f, -0.25f }[idTypeDepart];
            haut_baseEI = new float[] { 0.25f, 0.25f, -0.25f }[idTypeDepart];
            BlocEmbase = idTypeDepart == 0 ? "25df" : idTypeDepart == 1 ? "25m50" : "";
            ht_depExt = new float[] { 0.5f, 1f, 2f, 3f }[idMontDepExt];
            ht_depInt = new float[] { 0.5f, 1f, 2f, 3f }[idMontDepInt];
            ht_finExt = -new float[] { 1f, 0.5f }[idFinitionExt];
            ht_finInt = -new float[] { 1f, 0.5f }[idFinitionInt];
            ht_couv = -new float[] { 0f, 0.5f, 1f }[idProtecCouvreur];
            GCCouvreur = idProtecCouvreur > 0;
            // As ENT_MailleMaille starts: counts changed since the order was set give the default
            // order again, unless clearances hold the order (ENT_Degagement).
            if (OrdreMailles == null || (isModifiedOrdreMaille && !isDegagement))
            {
                OrdreParDefaut();
            }
            // The order ends with one slot after the last bay (the -1 end marker).
            cpt = OrdreMailles.Length - 1;
        }

        private void OrdreParDefaut()
        {
            var mailles = new System.Collections.Generic.List<int>();
            var acces = new System.Collections.Generic.List<bool>();
            var diagos = new System.Collections.Generic.List<bool>();
            for (int type = 0; type < 9; type++)
            {
                int n = NbMailles[type];
                bool[] a = new bool[n];
                bool[] d = new bool[n];
                // k marks spread over n bays: the first, then i * (n - 1) / (k - 1).
                for (int i = 0; i < Math.Min((int)NbAcces[type], n); i++)
                {
                    a[i == 0 ? 0 : i * (n - 1) / (NbAcces[type] - 1)] = true;
                }
                for (int i = 0; i < Math.Min((int)NbDiago[type], n); i++)
                {
                    d[i == 0 ? 0 : i * (n - 1) / (NbDiago[type] - 1)] = true;
                }
                for (int i = 0; i < n; i++)
                {
                    mailles.Add(type + 1);
                    acces.Add(a[i]);
                    diagos.Add(d[i]);
                }
            }
            mailles.Add(-1);
            acces.Add(false);
            diagos.Add(false);
            OrdreMailles = mailles.ToArray();
            OrdreAcces = acces.ToArray();
            OrdreDiago = diagos.ToArray();
        }

        /// <summary>
        /// Layers and blocks the bays insert: the base with its wedge (SC_Embase), the posts,
        /// decks, accesses, guard rails, diagonals, ties and the options chosen.
        /// </summary>
        private void ChargementCalquesBlocks()
        {
            Block unBlock = new Block("SC_Embase");
            Liste_Imbrik unBlockImb = new Liste_Imbrik("SC_Embase", 0);
            ecrireDxf.LireFichierSolMur();
            caleMulti.LireFichierTypeCalage(typeCalage, unBlock, unBlockImb, ecrireDxf);
            LireFichierTypeBase(idTypeBase, unBlock, unBlockImb);
            LireFichierDepartFacadeMontant(idTypeDepart);
            LireFichierBlockMontant();
            LireFichierPlancher();
            LireFichierBlocAcces();
            LireFichierGardeCorps();
            LireFichierGardeCorpsPlinthe();
            LireFichierDiagonalePlancherHaut();
            LireFichierAmarrage();
            if (isDegagement)
            {
                LireFichierDegagement();
            }
            if (isConsole)
            {
                LireFichierConsole();
            }
            if (isPassagePieton)
            {
                LireFichierPassagePieton();
            }
            if (isAuvent)
            {
                LireFichierAuvent();
            }
            if (isStabilisateur)
            {
                LireFichierStabilisateur();
            }
        }

        #endregion
    }
}
