/*
 * Lays out the sheet's three DXF viewports for a multidirectionnel without free input and gathers
 * the block files the drawing needs. The Lire* methods mostly call ecrireDxf.CopierFichier with
 * block names built from widths and lengths in centimetres. Some names are kept in the Bloc_* and
 * bloc_plancher arrays for later placement. For composite blocks, the methods add Block and
 * Liste_Imbrik entries to the shared ecrireDxf document. The console and stabiliser helpers turn
 * centimetre arrays into overhangs in metres; Vues uses them to size the sheet, and the public
 * helpers expose them for mesh placement. LireFichierConsole must fill definitionConsole through
 * DefinirLongueurConsole before the plancher names for that side are copied.
 */
using System;
using System.Collections.Generic;

using Noemi.DXF;

namespace Noemi.Metier
{
    public partial class om_Alsazo :om_Multidirectionnel
    {
        /// <summary>
        /// Calcul des vues pour les multidirectionnels sans saisi libre
        /// </summary>
        //========================================================================
        private void Vues()
        //========================================================================
        {
            // Total width and total length add the console and stabiliser overhangs from the
            // helpers below to the structure size, all in metres.
            float largeurTotale = LargeurStructure + LargeurConsoleStabilisateur();
            float paperHeight = LongueurStructure + LongueurConsoleStabilisateur();
            // Half of the length plus the right overhang minus the left one; for example
            // LongueurStructure 10, right 1 and left 0 give (10 + 1 - 0) / 2 = 5.5.
            float Vport_Gauche_X = (LongueurStructure + longueurConsoleStabDroit() - longueurConsoleStabGauche()) / 2;
            float Vport_Bas_Y = (LargeurStructure + largeurConsoleStabInt() - largeurConsoleStabExt()) / 2;
            float HauteurFlan = HauteurEchaf / 2f;
            float productRatio, portionPath, portionElev, vue_Flan_Z, vue_Cote_Z;
            float defaultRatio = 0f, vp_z = 0f, paperWidth = 0f;

            // pathPos starts 0.07 before Vport_Gauche_X. When idPlancherTousNiv is 1, it then
            // walks back over the leading meshes.
            float pathPos = Vport_Gauche_X - 0.07f;

            if (idPlancherTousNiv == 1)
            {
                // The loop stops at the first mesh flagged in OrdreAcces, at a -1 in OrdreMailles,
                // or once pathPos exceeds paperHeight. OrdreMailles holds 1-based indexes into
                // mailleSizes, hence the - 1. Example: start 5.5, first meshes 2.5 and 2.0 without
                // access, third with access: pathPos goes 5.43, 2.93, 0.93 and stops.
                for (int i = 0; !OrdreAcces[i] && pathPos <= paperHeight && OrdreMailles[i] != -1; i++)
                {
                    pathPos -= float.Parse(mailleSizes.GetValue(OrdreMailles[i] - 1).ToString());
                }
            }
            else
            {
                // For any other idPlancherTousNiv the starting offset is kept unchanged.
                pathPos = Vport_Gauche_X - 0.07f;
            }

            // Every entry of the first table named YTexteMR or YFlecheplanDiagCrab adds its handle
            // here, in table order. Duplicates are all kept, and each handle is later attached to
            // both side viewports.
            List<string> fctImbrikToUse = new List<string>();
            string crabHandle = null;
            // GetDataFor(2) reads an entry's name and GetDataFor(5) its handle; the casts expect
            // both values to be strings.
            foreach (var telem in ecrireDxf.documentDxf.tables.elements[0].elements)
            {
                if ((string)telem.GetDataFor(2).value == "YTexteMR")
                {
                    fctImbrikToUse.Add((string)telem.GetDataFor(5).value);
                }
                if ((string)telem.GetDataFor(2).value == "YFlecheplanDiagCrab")
                {
                    fctImbrikToUse.Add((string)telem.GetDataFor(5).value);
                }
                // If "MelvaRio" appears more than once, the last match wins. If it is absent,
                // crabHandle stays null and no viewport gets it.
                if ((string)telem.GetDataFor(2).value == "MelvaRio")
                {
                    crabHandle = (string)telem.GetDataFor(5).value;
                }
            }

            // Both orientations split paperRatio between two side viewports in proportion to
            // pathRatio and elevRatio, then build a third section viewport. Only the paper sizes
            // and the scaling rules differ.
            if (ecrireDxf.portrait)
            {
                //valeur en m
                float paperRatio = 18;
                paperWidth = 15.6f;



                // The structure length is weighted 1.4 and the total width 2.5. Example:
                // paperHeight 10 and largeurTotale 2 give pathRatio 15 and elevRatio 6, so
                // portionPath = 15 / 21 × 18 ≈ 12.86 and portionElev ≈ 5.14. The two portions
                // always add up to paperRatio.
                float pathRatio = 1.4f * paperHeight + 1f; // 1 pour largeur chemin
                float elevRatio = 2.5f * largeurTotale + 1f;  // 1 pour largeur chemin

                portionPath = pathRatio / (pathRatio + elevRatio) * paperRatio;
                portionElev = paperRatio - portionPath;

                vue_Flan_Z = 4.3f;

                Viewport vp_elev = new Viewport(Vport_Gauche_X, Vport_Bas_Y, HauteurFlan, 26);
                vp_elev.AddReplace(40, portionPath);
                vp_elev.AddReplace(41, paperWidth);
                // Code 10 is half this viewport's portion plus 0.5, and the second viewport adds
                // portionPath to its own half. With the 12.86 / 5.14 split they get 6.93 and
                // 15.93.
                vp_elev.AddReplace(10, portionPath / 2f + 0.5f);
                vp_elev.AddReplace(45, HauteurCouvreur + 2f);
                vp_elev.AddReplace(44, Vport_Bas_Y - largeurTotale);
                // AddReplace writes the first code 331 entry and each AddData appends another, so
                // the entries end up in the order of these calls.
                vp_elev.AddReplace(331, ecrireDxf.CalqueGele[1]);
                vp_elev.AddData(331, ecrireDxf.CalqueGele[2]);
                if (crabHandle != null)
                {
                    vp_elev.AddData(331, crabHandle);
                }
                foreach (string ImbrikName in fctImbrikToUse)
                {
                    vp_elev.AddData(331, ImbrikName);
                }
                ecrireDxf.documentDxf.entities.AddEntity(vp_elev);
                //---------------------------------------------------------------------------------

                Viewport vp_flan = new Viewport(Vport_Gauche_X, Vport_Bas_Y, HauteurFlan, 16);
                vp_flan.AddReplace(40, portionElev);
                vp_flan.AddReplace(41, paperWidth);
                vp_flan.AddReplace(45, HauteurCouvreur + 2f);
                vp_flan.AddReplace(44, pathPos);
                vp_flan.AddReplace(10, portionPath + portionElev / 2f + 0.5f);
                vp_flan.AddReplace(331, ecrireDxf.CalqueGele[0]);
                if (crabHandle != null)
                {
                    vp_flan.AddData(331, crabHandle);
                }
                foreach (string ImbrikName in fctImbrikToUse)
                {
                    vp_flan.AddData(331, ImbrikName);
                }
                vp_flan.AddReplace(90, 835620);
                ecrireDxf.documentDxf.entities.AddEntity(vp_flan);


                // definition de la hauteur du calcul pour les echafs
                // 3 hauteur de fenetre a regarder (échelle eleva et chemin et AUVENT) et on prend le max 
                defaultRatio = (HauteurCouvreur + 2f) / paperWidth;
                // In portrait vp_z only feeds the first code 45 of the section viewport, and that
                // value is replaced at the end of this branch.
                vp_z = vue_Flan_Z * defaultRatio;
                // This shift of Vport_Bas_Y happens after the two side viewports are built, so
                // only the section viewport gets it. An exact 0.7 structure moves by 0.7; every
                // other width moves by 0.4.
                if (isPassagePieton && orientationPP == 1)
                {
                    if (LargeurStructure == 0.7f)
                    {
                        Vport_Bas_Y += 0.7f;
                    }
                    else
                    {
                        Vport_Bas_Y += 0.4f;
                    }
                }

                Viewport vp_coupe_stab = new Viewport(Vport_Gauche_X, Vport_Bas_Y, HauteurFlan, 36);
                vp_coupe_stab.AddReplace(40, portionPath);
                vp_coupe_stab.AddReplace(41, vue_Flan_Z);
                vp_coupe_stab.AddReplace(45, vp_z + 2f);
                vp_coupe_stab.AddReplace(10, portionPath / 2f + 0.5f);
                vp_coupe_stab.AddReplace(20, 9.05f);
                vp_coupe_stab.AddReplace(36, 1);
                // Codes 43 and 44 are set 1.95 above and below HauteurCouvreur - HauteurFlan, a
                // band 3.9 wide.
                vp_coupe_stab.AddReplace(43, HauteurCouvreur - HauteurFlan + 1.95f);
                vp_coupe_stab.AddReplace(44, HauteurCouvreur - HauteurFlan - 1.95f);
                vp_coupe_stab.AddReplace(331, ecrireDxf.CalqueGele[0]);
                vp_coupe_stab.AddData(331, ecrireDxf.CalqueGele[3]);
                if (crabHandle != null)
                {
                    vp_coupe_stab.AddData(331, crabHandle);
                }
                vp_coupe_stab.AddReplace(90, 0);
                ecrireDxf.documentDxf.entities.AddEntity(vp_coupe_stab);
                // defaultRatio becomes the larger of a height-driven and a width-driven ratio.
                // Example: HauteurCouvreur 10 gives 12 / 15.6 ≈ 0.77, and largeurTotale 2 gives 3
                // / 4.3 ≈ 0.70. So 0.77 wins, and the section's code 45 becomes 4.3 × 0.77 ≈ 3.31
                // while the side viewports get 12.
                vue_Cote_Z = (HauteurCouvreur + 2f) / paperWidth;
                productRatio = (largeurTotale + 1.0f) / vue_Flan_Z;
                if (vue_Cote_Z > productRatio)
                {
                    defaultRatio = vue_Cote_Z;
                }
                else
                {
                    defaultRatio = productRatio;
                }

                // These calls must come after the ratio choice. They overwrite the code 45 values
                // written when each viewport was built.
                vp_coupe_stab.AddReplace(45, vue_Flan_Z * defaultRatio);
                vp_elev.AddReplace(45, paperWidth * defaultRatio);
                vp_flan.AddReplace(45, paperWidth * defaultRatio);
                //---------------------------------------------------------------------------------
            }
            else
            {
                //valeur en m
                float paperRatio = 20.2f;
                paperWidth = 14f;
                vue_Flan_Z = 18f - paperWidth;

                // The path weight adds 2 here instead of 1. Example: paperHeight 10 and
                // largeurTotale 2 give pathRatio 16 and elevRatio 6, so portionPath = 16 / 22 ×
                // 20.2 ≈ 14.69 and portionElev ≈ 5.51.
                float pathRatio = 1.4f * paperHeight + 2f; // 1 ppour largeur chemin
                float elevRatio = 2.5f * largeurTotale + 1f;  // 1 pour largeur chemin 

                portionPath = pathRatio / (pathRatio + elevRatio) * paperRatio;
                portionElev = paperRatio - portionPath;

                // productRatio scales the length plus 0.8 by paperWidth / portionPath; with the
                // numbers above that is 14 / 14.69 × 10.8 ≈ 10.29. When this falls below
                // HauteurEchaf it is replaced by HauteurEchaf + 0.2, so 12 gives 12.2. Both side
                // viewports use it as code 45.
                productRatio = (paperWidth / portionPath) * (paperHeight + 0.8f);
                if (productRatio < HauteurEchaf)
                {
                    productRatio = HauteurEchaf + 0.2f;
                }

                Viewport vp_flan = new Viewport(Vport_Gauche_X, Vport_Bas_Y, HauteurFlan, 26);
                vp_flan.AddReplace(40, portionPath);
                vp_flan.AddReplace(41, paperWidth);
                vp_flan.AddReplace(45, productRatio);
                vp_flan.AddReplace(10, portionPath / 2f + 0.5f);
                // Code 20 is 19 - 7 - 0.5 = 11.5 for both side viewports; the section viewport
                // uses vue_Flan_Z / 2 + 0.5 = 2.5.
                vp_flan.AddReplace(20, 19f - paperWidth / 2 - 0.5f);
                vp_flan.AddReplace(44, Vport_Bas_Y - largeurTotale);
                vp_flan.AddReplace(331, ecrireDxf.CalqueGele[1]);
                vp_flan.AddData(331, ecrireDxf.CalqueGele[2]);
                if (crabHandle != null)
                {
                    vp_flan.AddData(331, crabHandle);
                }
                foreach (string ImbrikName in fctImbrikToUse)
                {
                    vp_flan.AddData(331, ImbrikName);
                }
                ecrireDxf.documentDxf.entities.AddEntity(vp_flan);
                //---------------------------------------------------------------------------------

                Viewport vp_elev = new Viewport(Vport_Gauche_X, Vport_Bas_Y, HauteurFlan, 16);
                vp_elev.AddReplace(40, portionElev);
                vp_elev.AddReplace(41, paperWidth);
                vp_elev.AddReplace(45, productRatio);
                vp_elev.AddReplace(10, portionPath + portionElev / 2f + 0.5f);
                vp_elev.AddReplace(20, 19f - paperWidth / 2 - 0.5f);
                vp_elev.AddReplace(331, ecrireDxf.CalqueGele[0]);
                if (crabHandle != null)
                {
                    vp_elev.AddData(331, crabHandle);
                }
                foreach (string ImbrikName in fctImbrikToUse)
                {
                    vp_elev.AddData(331, ImbrikName);
                }
                vp_elev.AddReplace(90, 835620);
                vp_elev.AddReplace(44, pathPos);
                ecrireDxf.documentDxf.entities.AddEntity(vp_elev);
                //---------------------------------------------------------------------------------

                defaultRatio = productRatio / paperWidth;
                vp_z = vue_Flan_Z * defaultRatio;

                if (isPassagePieton && orientationPP == 1)
                {
                    if (LargeurStructure == 0.7f)
                    {
                        Vport_Bas_Y += 0.7f;
                    }
                    else
                    {
                        Vport_Bas_Y += 0.4f;
                    }
                }

                Viewport vp_coupe_stab = new Viewport(Vport_Gauche_X, Vport_Bas_Y, HauteurFlan, 36);
                vp_coupe_stab.AddReplace(40, portionPath);
                vp_coupe_stab.AddReplace(41, vue_Flan_Z);
                vp_coupe_stab.AddReplace(45, vp_z);
                vp_coupe_stab.AddReplace(10, portionPath / 2f + 0.5f);
                vp_coupe_stab.AddReplace(20, vue_Flan_Z / 2f + 0.5f);
                vp_coupe_stab.AddReplace(36, 1);
                vp_coupe_stab.AddReplace(43, HauteurCouvreur - HauteurFlan + 1.95f);
                vp_coupe_stab.AddReplace(44, HauteurCouvreur - HauteurFlan - 1.95f);
                vp_coupe_stab.AddReplace(331, ecrireDxf.CalqueGele[0]);
                vp_coupe_stab.AddData(331, ecrireDxf.CalqueGele[3]);
                if (crabHandle != null)
                {
                    vp_coupe_stab.AddData(331, crabHandle);
                }
                vp_coupe_stab.AddReplace(90, 0);
                ecrireDxf.documentDxf.entities.AddEntity(vp_coupe_stab);
            }
            // Both dimension routines receive the defaultRatio and layout values of whichever
            // branch ran, along with the orientation flag.
            DimensionCoupeDessus(defaultRatio, portionPath, vue_Flan_Z, ecrireDxf.portrait);
            DimensionCoupeFlan(defaultRatio, portionElev, paperWidth, portionPath, 4.7f, ecrireDxf.portrait);
        }

        /// <summary>
        /// Lire le fichier des blocs planchers
        /// </summary>
        //========================================================================
        private void LireFichierPlancher()
        //========================================================================
        {
            // Covers the nine mesh length slots. A slot with no meshes is not written, so it keeps
            // its previous bloc_plancher entry.
            for (int i = 0; i < 9; i++)
            {
                string largMoise = string.Empty;
                if (NbMailles[i] > 0)
                {
                    // Slot 5 writes largeurCm first and then the BlocMoise suffix as text. The
                    // other slots parse the suffix and put the larger of the two numbers first.
                    // Examples: suffix 250 with largeurCm 70 gives "pl25070", and suffix 50 with
                    // 70 gives "pl7050". short.Parse throws if the text after the first two
                    // characters is not a whole number.
                    if (i == 5)
                    {
                        largMoise = "pl" + largeurCm + Constante.BlocMoise[i].Substring(2);
                    }
                    else
                    {
                        largMoise = "pl" + Math.Max(short.Parse(Constante.BlocMoise[i].Substring(2)), largeurCm) + Math.Min(short.Parse(Constante.BlocMoise[i].Substring(2)), largeurCm);
                    }
                    // The name is stored for later placement, and both branches below copy it with
                    // the same flag.
                    bloc_plancher[i] = largMoise;
                    if (!largMoise.Equals("pl7035"))
                    {
                        ecrireDxf.CopierFichier(largMoise, true);
                    }
                    else
                    {
                        ecrireDxf.CopierFichier(largMoise, true);
                    }
                    
                }
            }
        }

        //========================================================================
        private void LireFichierBlocAcces()
        //========================================================================
        {
            // compte is true on both branches and is passed to CopierFichier for the access blocks
            // only.
            bool compte;
            string largMoise = largeurCm.ToString(), hautMoise, prefixe;
            // semelle is indexed by i - 4, so slots 4 to 8 map to 150, 180, 200, 250 and 300.
            string[] semelle = new string[5] { "150", "180", "200", "250", "300" };
            // The suffix is the width in cm plus "t" when Panatrap is 1, and plus "a" otherwise;
            // largeurCm 100 gives "100t" or "100a".
            if (Panatrap == 1)
            {
                hautMoise = largMoise + "t";
            }
            else
            {
                hautMoise = largMoise + "a";
            }

            // With Panatrap 0 and an exact 0.7 structure, the names switch to the "pantb" prefix
            // with the fixed "60e" suffix.
            if (Panatrap == 0 && LargeurStructure == 0.7f)
            {
                prefixe = "pantb";
                hautMoise = "60e";
                compte = true;
            }
            else
            {
                prefixe = "pl";
                compte = true;
            }

            for (int i = 0; i < 9; i++)
            {
                // Only slots 4 to 8 can get an access block, and slot 5 always uses "pl" with the
                // "t" suffix whatever Panatrap is. Examples: slot 4, Panatrap 1, largeurCm 70
                // gives "pl15070t"; slot 5 gives "pl18070t"; slot 6 with Panatrap 0 on a 0.7
                // structure gives "pantb20060e".
                if (NbAcces[i] > 0 && i > 3)
                {
                    if (i == 5)
                    {
                        Bloc_Acces[i] = "pl" + semelle[i - 4] + largMoise + "t";
                    }
                    else if (i == 4 || i > 5)
                    {
                        Bloc_Acces[i] = prefixe + semelle[i - 4] + hautMoise;
                    }
                    ecrireDxf.CopierFichier(Bloc_Acces[i], compte);
                    // Each access slot also copies the width-70 plancher block "pl" +
                    // longueurMoise[i] + "70".
                    ecrireDxf.CopierFichier("pl" + Constante.longueurMoise[i] + "70", true);
                }
                else
                {
                    // Slots without access, and slots 0 to 3, get an empty string.
                    Bloc_Acces[i] = "";
                }
            }
            // These extra blocks apply only with idPlancherTousNiv 1 and a structure wider than
            // 1.5. Both loops index semelle with i - 4, so they expect NbAcces to be positive only
            // in slots 4 to 8.
            if (idPlancherTousNiv == 1 && LargeurStructure > 1.5)
            {
                if (Panatrap == 1)
                {
                    for (int i = 0; i < 9; i++)
                    {
                        if (NbAcces[i] > 0)
                        {
                            // With Panatrap 1, each access slot copies a plancher block and builds
                            // a normal and an inverse block with Creat_BlocImb_pl_ht. Their names
                            // are stored in the two Bloc_Acces_ht arrays before the blocks are
                            // added to the document.
                            bloc_plancher_ht[i] = "pl" + semelle[i - 4] + "70";
                            ecrireDxf.CopierFichier(bloc_plancher_ht[i], true);

                            Noemi.DXF.Block img_pataccess = Creat_BlocImb_pl_ht(float.Parse(semelle[i - 4]), largeurCm, "normal");
                            Noemi.DXF.Block img_pataccess_inv = Creat_BlocImb_pl_ht(float.Parse(semelle[i - 4]), largeurCm, "inverse");

                            Bloc_Acces_htNormal[i] = img_pataccess.Name;
                            Bloc_Acces_htInverse[i] = img_pataccess_inv.Name;

                            ecrireDxf.documentDxf.blocks.addBlock(img_pataccess);
                            ecrireDxf.documentDxf.blocks.addBlock(img_pataccess_inv);
                        }
                        else
                        {
                            Bloc_Acces[i] = "";
                        }
                    }
                }
                else
                {
                    for (int i = 0; i < 9; i++)
                    {
                        if (NbAcces[i] > 0)
                        {
                            // With Panatrap 0 only the normal name is set, to the copied "pantb"
                            // block; Bloc_Acces_htInverse is not touched.
                            bloc_plancher_ht[i] = "pl" + semelle[i - 4] + "70";
                            ecrireDxf.CopierFichier(bloc_plancher_ht[i], true);
                            ecrireDxf.CopierFichier("pantb" + semelle[i - 4] + "60e", true);
                            Bloc_Acces_htNormal[i] = "pantb" + semelle[i - 4] + "60e";
                        }
                    }
                }
                
            }
        }

        //========================================================================
        private void LireFichierGardeCorps()
        //========================================================================
        {
            // Type 2 takes BlocGcSecu and any other type above 1 takes BlocGcMds. Bloc_GC is
            // assigned the array reference, so it shares that Constante array rather than holding
            // a copy.
            if (idTypeGC > 1)//GC Sécu ou EN13374
            {
                string [] Bloc_GC_source;
                if (idTypeGC == 2)
                {
                    Bloc_GC_source = Constante.BlocGcSecu;
                }
                else
                {
                    Bloc_GC_source = Constante.BlocGcMds;
                }
                Bloc_GC = Bloc_GC_source;
                // Slots 2 to 8 are copied, skipping slot 5; slots 0 and 1 are not copied here.
                for (int i = 2; i < 9; i++)
                {
                    if (i != 5)
                    {
                        ecrireDxf.CopierFichier(Bloc_GC_source[i], false);
                    }
                }
            }
            else
            {
                // For idTypeGC of 1 or below, Bloc_GC refers to BlocMoise and nothing is copied.
                Bloc_GC = Constante.BlocMoise;
            }
        }

        /// <summary>
        /// Lire le fichier des normes specifique : Plancher
        /// </summary>
        //========================================================================
        private void LireFichierGardeCorpsPlinthe()
        //========================================================================
        {
            // The same three steps run first for the structure width and then for each used mesh
            // length. The "lc" block is always copied, the "pl" block only when its name is listed
            // in BlocPlinthe, and the "lcr" block only when the length is listed in
            // longueurMoiseR. Example: width 70 gives "lc70", plus "pl70" and "lcr70" when listed.
            string larg_moise = largeurCm.ToString();
            string Bloc_Normal_Court;
            larg_moise = largeurCm.ToString();

            Bloc_Normal_Court = "lc" + larg_moise;
            ecrireDxf.CopierFichier(Bloc_Normal_Court, false);

            // Recherche si existence du bloc Semelle correspondant a Largeur_Moise
            if (Array.Exists(Constante.BlocPlinthe, p => p.Equals("pl" + larg_moise)))
            {
                ecrireDxf.CopierFichier("pl" + larg_moise, false);
            }

            // Recherche si existence du bloc Norme Courte Retrecit correspondant a la Largeur_Moise
            if (Array.Exists(Constante.longueurMoiseR, lm => lm.Equals(larg_moise)))
            {
                string moise_court = "lcr" + larg_moise;
                ecrireDxf.CopierFichier(moise_court, false);
            }

            // Boucle a travers tous les plancher tout niveau prévus, et cherche à copier Norme Courte 
            //    et copier tout les Blocs Semelles concernant
            //    et copier tout les Blocs Norme Courte Raccourci concernant
            for (int i = 0; i < 9; i++)
            {
                // Slots with no meshes are skipped. A length equal to the structure width passes
                // the same names to CopierFichier a second time.
                if (NbMailles[i] > 0)
                {
                    string lg_moise = Constante.longueurMoise[i];

                    // ajouter la Norme Courte
                    string moise_court = "lc" + lg_moise;
                    ecrireDxf.CopierFichier(moise_court, false);

                    if (Array.Exists(Constante.BlocPlinthe, p => p.Equals("pl" + lg_moise)))
                    {
                        ecrireDxf.CopierFichier("pl" + lg_moise, false);
                    }

                    if (Array.Exists(Constante.longueurMoiseR, lm => lm.Equals(lg_moise)))
                    {
                        ecrireDxf.CopierFichier("lcr" + lg_moise, false);
                    }

                }
            }

            // Copier la pieces qui n'ont pas de variable dans le .overrule
            if (idPlancherTousNiv == 1)
            {
                ecrireDxf.CopierFichier("pl70", false);
                ecrireDxf.CopierFichier("25pot", false);
                ecrireDxf.CopierFichier("25df", false);
                ecrireDxf.CopierFichier("lc70", false);
            }
        }

        /// <summary>
        /// Lire le fichier des normes specifique : DiagonalePlancherHaut
        /// </summary>
        //========================================================================
        private void LireFichierDiagonalePlancherHaut()
        //========================================================================
        {
            for (int i = 0; i < 9; i++)
            {
                if (NbMailles[i] > 0)
                {
                    // For each used mesh slot, the diagonal name pairs the mesh length with the
                    // structure width in centimetres, smaller number first.
                    string diag_piedstclare = Constante.longueurMoise.GetValue(i).ToString();
                    // ToString follows the current culture, so both '.' and ',' are removed.
                    // Padding then rebuilds centimetres: 2 becomes "2" then "200", 1.5 becomes
                    // "15" then "150", and 0.7 becomes "07" then "070".
                    string moise = LargeurStructure.ToString().Replace(".", "").Replace(",", "");
                    if (moise.Length == 1)
                    {
                        moise = moise + "00";
                    }
                    else
                    {
                        moise = moise + "0";
                    }

                    // A leading zero is dropped only for exactly "035" or "070", so a 0.7
                    // structure ends as "70".
                    if (moise == "035" || moise == "070")
                    {
                        moise = moise.Substring(1, moise.Length - 1);
                    }

                    // The comparison is numeric and the smaller value goes first. Mesh "250" with
                    // width "70" gives "dpt70250", and mesh "100" with width "150" gives
                    // "dpt100150". Equal values put the mesh length first, which yields the same
                    // text.
                    if (float.Parse(diag_piedstclare) > float.Parse(moise))
                    {
                        ecrireDxf.CopierFichier("dpt" + moise + diag_piedstclare, true);
                    }
                    else
                    {
                        ecrireDxf.CopierFichier("dpt" + diag_piedstclare + moise, true);
                    }
                }
            }
        }

        //========================================================================
        private void LireFichierBlockMontant()
        //========================================================================
        {
            // Copies a fixed set of five blocks with no condition.
            ecrireDxf.CopierFichier("25m50", false);
            ecrireDxf.CopierFichier("25m100", false);
            ecrireDxf.CopierFichier("25m200", false);
            ecrireDxf.CopierFichier("25m300", false);
            ecrireDxf.CopierFichier("25e27", false);
        }

        //========================================================================
        private void LireFichierAmarrage()
        //========================================================================
        {
            // am is the anchor block chosen by idTypeRaccordAmarrage. Type 1 uses TORT4049 and
            // sets albe to false; every other type uses TORT2B4049 and keeps albe true. albe is
            // then passed to both mesPlans setters.
            string am;
            bool albe = true;

            if (idTypeRaccordAmarrage == 1)
            {
                ecrireDxf.CopierFichier("TORT4049", false);
                am = "TORT4049";
                albe = false;
            }
            else
            {
                ecrireDxf.CopierFichier("TORT2B4049", false);
                am = "TORT2B4049";
            }

            ecrireDxf.CopierFichier("demi-moise50", false); // Norme Courte
            ecrireDxf.CopierFichier("AnneauAncCrab", false);

            // idLargeurMaille picks one of six names, so it must be 0 to 5; GetValue throws
            // outside that range.
            var blocsMoise = new string[6] { "lc100", "lc150", "lc200", "lc250", "lc300", "demi-moise50" };
            string lgMoise = blocsMoise.GetValue(idLargeurMaille).ToString();
            ecrireDxf.CopierFichier(lgMoise, false);

            // The long block gets the ring, one anchor at 0 and another at -LargeurStructure, the
            // chosen moise and a repamlong insert. The short block gets the ring, a single anchor,
            // demi-moise50 and a repamcourt insert.
            Block amarLong = new Block("SC_Amarrage_long");
            Block amarCourt = new Block("SC_Amarrage_court");
            amarLong.AddEntity(new Insert("AnneauAncCrab", 0.053f, 0.15f, -0.086f, 90));
            amarCourt.AddEntity(new Insert("AnneauAncCrab", 0.053f, 0.15f, -0.086f, 90));

            amarLong.AddEntity(new Insert(am, 0f, 0f, Z_Decalage_am, 90));
            amarLong.AddEntity(new Insert(am, 0f, -LargeurStructure, Z_Decalage_am, 90));
            amarCourt.AddEntity(new Insert(am, 0f, 0f, Z_Decalage_am, 90));

            amarLong.AddEntity(new Insert(lgMoise, 0.053f, 0.17975001f, -0.086f, -90));
            amarCourt.AddEntity(new Insert("demi-moise50", 0.053f, 0.17975001f, -0.086f, -90));

            mesPlans.setAmarageLong(albe, lgMoise, 0.2f);
            mesPlans.setAmarageCourt(albe, lgMoise, 0.2f);

            amarLong.AddEntity(new Insert("repamlong", 0f, -LargeurStructure, Z_Decalage_am, 41, -1));
            amarCourt.AddEntity(new Insert("repamcourt", 0f, -LargeurStructure, Z_Decalage_am, 41, -1));

            ecrireDxf.documentDxf.blocks.addBlock(amarLong);
            ecrireDxf.documentDxf.blocks.addBlock(amarCourt);

            // Each Liste_Imbrik count matches the inserts above: two anchors in the long block and
            // one in the short.
            Liste_Imbrik tempImbrik = new Liste_Imbrik("SC_Amarrage_long", 0);
            tempImbrik.Add(new Liste_Imbrik(am, 2));
            tempImbrik.Add(new Liste_Imbrik(lgMoise, 1));
            tempImbrik.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            ecrireDxf.blocksImb.Add(tempImbrik);

            Liste_Imbrik tempImbrik2 = new Liste_Imbrik("SC_Amarrage_court", 0);
            tempImbrik2.Add(new Liste_Imbrik("demi-moise50", 1));
            tempImbrik2.Add(new Liste_Imbrik("AnneauAncCrab", 1));
            tempImbrik2.Add(new Liste_Imbrik(am, 1));
            ecrireDxf.blocksImb.Add(tempImbrik2);

            // The passage block repeats the long layout with a fixed 1.4 between anchors and lc200
            // as the moise. lc200 is copied first because it need not be among the blocks copied
            // above.
            if (isPassagePieton)
            {
                ecrireDxf.CopierFichier("lc200", false);
                Block amarPassage = new Block("SC_Amarrage_Passage_Pieton");
                amarPassage.AddEntity(new Insert("AnneauAncCrab", 0.053f, 0.15f, -0.086f, 90));

                amarPassage.AddEntity(new Insert(am, 0f, 0f, Z_Decalage_am, 90));
                amarPassage.AddEntity(new Insert(am, 0f, -1.4f, Z_Decalage_am, 90));

                amarPassage.AddEntity(new Insert("lc200", 0.053f, 0.17975001f, -0.086f, -90));

                amarPassage.AddEntity(new Insert("repamlong", 0f, -1.4f, Z_Decalage_am, 41, -1));
                ecrireDxf.documentDxf.blocks.addBlock(amarPassage);
                Liste_Imbrik tempImbrik1 = new Liste_Imbrik("SC_Amarrage_Passage_Pieton", 0);
                tempImbrik1.Add(new Liste_Imbrik(am, 2));
                tempImbrik1.Add(new Liste_Imbrik("AnneauAncCrab", 1));
                tempImbrik1.Add(new Liste_Imbrik("lc200", 1));
                ecrireDxf.blocksImb.Add(tempImbrik1);
            }
        }

        //========================================================================
        private void LireFichierDegagement()
        //========================================================================
        {
            // Each beam length present copies its own block. 25pnp goes with every one of them, so
            // it can be passed to CopierFichier up to three times.
            if (NbPoutre400 > 0)
            {
                ecrireDxf.CopierFichier("25p400", false);
                ecrireDxf.CopierFichier("25pnp", false);
            }
            if (NbPoutre500 > 0)
            {
                ecrireDxf.CopierFichier("25p500", false);
                ecrireDxf.CopierFichier("25pnp", false);
            }
            if (NbPoutre600 > 0)
            {
                ecrireDxf.CopierFichier("25p600", false);
                ecrireDxf.CopierFichier("25pnp", false);
            }
        }

        //========================================================================
        private void LireFichierConsole()
        //========================================================================
        {
            // The four size flags are reset on every call and then raised by
            // DefinirLongueurConsole for each non-null side. definitionConsole uses side index 0
            // for G, 1 for I, 2 for E and 3 for D.
            isConsole30 = false;
            isConsole50 = false;
            isConsole70 = false;
            isConsole100 = false;

            if (ConsoleG_cm != null)
            {
                // DefinirLongueurConsole has to run before LireFichierPlancherPlintheConsole for
                // the same side, because the latter reads the definitionConsole entries it sets.
                // The width is passed in centimetres, so 1.5 becomes 150.
                DefinirLongueurConsole(ConsoleG_cm, 0);
                LireFichierPlancherPlintheConsole(0, LargeurStructure * 100f);
            }
            if (ConsoleI_cm != null)
            {
                DefinirLongueurConsole(ConsoleI_cm, 1);
                LireFichierPlancherPlintheConsole(1, LargeurStructure * 100f);
            }
            if (ConsoleE_cm != null)
            {
                DefinirLongueurConsole(ConsoleE_cm, 2);
                LireFichierPlancherPlintheConsole(2, LargeurStructure * 100f);
            }
            if (ConsoleD_cm != null)
            {
                DefinirLongueurConsole(ConsoleD_cm, 3);
                LireFichierPlancherPlintheConsole(3, LargeurStructure * 100f);
            }

            // Each flagged size copies its console block and an lc block. Size 30 pairs with lc35;
            // the other sizes use the same number.
            if (isConsole30)
            {
                ecrireDxf.CopierFichier("25co30", false);
                ecrireDxf.CopierFichier("lc35", false);
            }
            if (isConsole50)
            {
                ecrireDxf.CopierFichier("25co50", false);
                ecrireDxf.CopierFichier("lc50", false);
            }
            if (isConsole70)
            {
                ecrireDxf.CopierFichier("25co70", false);
                ecrireDxf.CopierFichier("lc70", false);
            }
            if (isConsole100)
            {
                ecrireDxf.CopierFichier("25co100", false);
                ecrireDxf.CopierFichier("lc100", false);
            }
            // isPotelet copies 25pot; otherwise 25m100 and 25piqm are copied.
            if (isPotelet)
            {
                ecrireDxf.CopierFichier("25pot", false);
            }
            else
            {
                ecrireDxf.CopierFichier("25m100", false);
                ecrireDxf.CopierFichier("25piqm", false);
            }
        }

        //========================================================================
        private void LireFichierPassagePieton()
        //========================================================================
        {
            // After the two fixed blocks, every OrdreMailles entry except the last copies "pl70"
            // plus a mesh length. Entries are 1-based, so entry 3 gives "pl70" + longueurMoise[2].
            ecrireDxf.CopierFichier("25p140", false);
            ecrireDxf.CopierFichier("25pp140", false);

            for (int k = 0; k < OrdreMailles.Length - 1; k++)
            {
                ecrireDxf.CopierFichier("pl70" + Constante.longueurMoise[OrdreMailles[k] - 1], false);
            }
        }

        //========================================================================
        private void LireFichierAuvent()
        //========================================================================
        {
            // AuvCrab is always copied, then one of four blocks chosen by whether idToleAuvent and
            // idEpingleAuvent are zero or not.
            ecrireDxf.CopierFichier("AuvCrab", false);
            if (idToleAuvent == 0)
            {
                if (idEpingleAuvent == 0)
                {
                    ecrireDxf.CopierFichier("Auv-TOG212-EpinglesMills", true);
                }
                else
                {
                    ecrireDxf.CopierFichier("Auv-TOG220-EpinglesEE", true);
                }
            }
            else
            {
                if (idEpingleAuvent == 0)
                {
                    ecrireDxf.CopierFichier("Auv-Tolba212100-EpinglesMills", true);
                }
                else
                {
                    ecrireDxf.CopierFichier("Auv-Tolba220100-EpinglesEE", true);
                }
            }
        }

        //========================================================================
        private void LireFichierStabilisateur()
        //========================================================================
        {
            // Each side with a non-zero width copies "lc" plus the width in centimetres; 1.5 gives
            // "lc150".
            if (stabExterieur.largeur != 0)
            {
                ecrireDxf.CopierFichier("lc" + (stabExterieur.largeur * 100).ToString(), false);
            }
            if (stabDroit.largeur != 0)
            {
                ecrireDxf.CopierFichier("lc" + (stabDroit.largeur * 100).ToString(), false);
            }
            if (stabGauche.largeur != 0)
            {
                ecrireDxf.CopierFichier("lc" + (stabGauche.largeur * 100).ToString(), false);
            }
            if (stabInterieur.largeur!=0)
            {
                ecrireDxf.CopierFichier("lc" + (stabInterieur.largeur * 100).ToString(), false);
            }
           
        }

        //========================================================================
        private void LireFichierPlancherPlintheConsole(int index, float Longueur)
        //========================================================================
        {
            // Sides 0 and 3 (G and D) use the single length passed in. Sides 1 and 2 run over
            // every OrdreMailles entry except the last and use longueurMoise at that 1-based
            // index.
            if (index == 0 || index == 3)
            {
                LireFichierPlancherOrientation(Longueur.ToString(), index);
            }
            else
            {
                for (int k = 0; k < OrdreMailles.Length - 1; k++)
                {
                    LireFichierPlancherOrientation(Constante.longueurMoise[OrdreMailles[k] - 1], index);
                }
            }
        }

        //========================================================================
        private void LireFichierPlancherOrientation(string Longueur, int index)
        //========================================================================
        {

            // Rows 0 to 3 of definitionConsole stand for console sizes 30, 50, 70 and 100. Each
            // row set for this side copies "pl" + length + suffix with flag true and the plain
            // "pl" + length with false; row 0 uses suffix "35". Example: length "250" with row 2
            // gives "pl25070" and "pl250". The nine plinth blocks below are copied on every call,
            // whatever the flags.
            if (definitionConsole[0][index])
            {
                ecrireDxf.CopierFichier("pl" + Longueur + "35", true);
                ecrireDxf.CopierFichier("pl" + Longueur, false);
            }
            if (definitionConsole[1][index])
            {
                ecrireDxf.CopierFichier("pl" + Longueur + "50", true);
                ecrireDxf.CopierFichier("pl" + Longueur, false);
            }
            if (definitionConsole[2][index])
            {
                ecrireDxf.CopierFichier("pl" + Longueur + "70", true);
                ecrireDxf.CopierFichier("pl" + Longueur, false);
            }
            if (definitionConsole[3][index])
            {
                ecrireDxf.CopierFichier("pl" + Longueur + "100", true);
                ecrireDxf.CopierFichier("pl" + Longueur, false);
            }

            /*Traitement à part des plinthes pour les portillons */
            ecrireDxf.CopierFichier("pl35", false);
            ecrireDxf.CopierFichier("pl50", false);
            ecrireDxf.CopierFichier("pl70", false);
            ecrireDxf.CopierFichier("pl100", false);
            ecrireDxf.CopierFichier("pl150", false);
            ecrireDxf.CopierFichier("pl180", false);
            ecrireDxf.CopierFichier("pl200", false);
            ecrireDxf.CopierFichier("pl250", false);
            ecrireDxf.CopierFichier("pl300", false);
        }

        //========================================================================
        public void LireFichierTypeBase(int typeBase, Block block, Liste_Imbrik unBlockImb)
        //========================================================================
        {
            // The switch picks the base block (embase), the name stored as Bloc_Embase (maneton)
            // and an optional extra piece (maneton49). Types 3, 4, 6 and 7 also raise the shared
            // ecrireDxf.Z_VP, and an unknown type leaves all three names empty.
            string embase = string.Empty, maneton = string.Empty, maneton49 = string.Empty;
            switch (typeBase)
            {
                case 0:
                    embase = "25srvis";
                    maneton = "25sr";
                    break;

                case 1:
                    embase = "25srcoupv";
                    maneton = "25srcoup";
                    maneton49 = string.Empty;
                    break;

                case 2:
                    embase = "25srfvis";
                    maneton = "25srf";
                    maneton49 = string.Empty;
                    break;

                case 3:
                    embase = "25srip";
                    // Type 3 sets its maneton, which becomes Bloc_Embase a few lines down.
                    maneton = "25sri";
                    maneton49 = "25sriv";
                    // Z_VP is incremented, not set, so each call with type 3, 4, 6 or 7 adds again
                    // to its current value.
                    ecrireDxf.Z_VP = ecrireDxf.Z_VP + 0.038f;
                    break;

                case 4:
                    embase = "25sricp";
                    maneton = "25sric";
                    maneton49 = "25srivcoup";
                    ecrireDxf.Z_VP = ecrireDxf.Z_VP + 0.038f;
                    break;
                case 5:
                    embase = "semelle4049";
                    maneton = "semelle4049";
                    break;
                case 6:
                    embase = "roue700kr";
                    maneton = "roue700k";
                    maneton49 = "r700coul60";
                    ecrireDxf.Z_VP = ecrireDxf.Z_VP + 0.28f;
                    break;
                case 7:
                    embase = "r2tr";
                    maneton = "r2t";
                    maneton49 = "r2ttr";
                    ecrireDxf.Z_VP = ecrireDxf.Z_VP + 0.293f;
                    break;
                default:
                    break;
            }
            mesPlans.h_Embase = Z_base;
            // BlocPied is named from the current clock ticks, so each call gives a different name;
            // the block passed in is not renamed.
            BlocPied = "SC_Embase_" + DateTime.Now.Ticks.ToString();
            ecrireDxf.CopierFichier(embase, false);
            mesPlans.Bloc_Embase = maneton;
            // The base goes in at Z_VP after any raise made by the switch.
            block.AddEntity(new Insert(embase, 0, 0, ecrireDxf.Z_VP));
            // Types 0 to 4 add maneton49 at Z_base, and types 3 and 4 also add their own piece
            // 0.038 above Z_VP. Types 6 and 7 put their piece at Z_VP minus 0.008 or minus 0,
            // taken from the two-element array at typeBase - 6. Type 5 adds nothing further.
            if (typeBase < 5)
            {
                ecrireDxf.CopierFichier("maneton49", false);
                block.AddEntity(new Insert("maneton49", 0, 0, Z_base));
                if (typeBase > 2 )
                {
                    ecrireDxf.CopierFichier(maneton49, false);
                    block.AddEntity(new Insert(maneton49, 0, 0, ecrireDxf.Z_VP + 0.038f));
                }
            }
            else
            {
                if (typeBase > 5)
                {
                    ecrireDxf.CopierFichier(maneton49, false);
                    block.AddEntity(new Insert(maneton49, 0, 0, ecrireDxf.Z_VP - (float)new float[] { .008f, 0 }.GetValue(typeBase-6)));
                }
            }
            // unBlockImb records only the base and the type-specific piece, each with count 1; the
            // piece is left out when its name is empty, as for types 0, 1, 2 and 5.
            ecrireDxf.documentDxf.blocks.addBlock(block);
            unBlockImb.Add(new Liste_Imbrik(embase, 1));
            if (maneton49 != string.Empty) unBlockImb.Add(new Liste_Imbrik(maneton49, 1));
            ecrireDxf.blocksImb.Add(unBlockImb);
        }

        /// <summary>
        /// Definir les longueurs de console à importer
        /// </summary>
        /// <param name="Console"></param>
        /// <param name="indexListeConsole"></param>
        //========================================================================
        private void DefinirLongueurConsole(float[] Console, int indexListeConsole)
        //========================================================================
        {
            // Only exact values 30, 50, 70 and 100 are recognised; any other value, 0 included, is
            // ignored. This method only sets flags and definitionConsole entries to true, with one
            // row per size and one column per side.
            foreach (var currentConsole in Console)
            {
                if (currentConsole.Equals(30f))
                {
                    isConsole30 = true;
                    definitionConsole[0][indexListeConsole] = true;
                }
                else if (currentConsole.Equals(50f))
                {
                    isConsole50 = true;
                    definitionConsole[1][indexListeConsole] = true;
                }
                else if (currentConsole.Equals(70f))
                {
                    isConsole70 = true;
                    definitionConsole[2][indexListeConsole] = true;
                }
                else if (currentConsole.Equals(100f))
                {
                    isConsole100 = true;
                    definitionConsole[3][indexListeConsole] = true;
                }
            }
        }

        /// <summary>
        /// Donne la largeur maxi des consoles donnée en parametre
        /// </summary>
        /// <param name="Console"></param>
        /// <returns></returns>
        //========================================================================
        private float LargeurConsoleExterieure(float[] Console)
        //========================================================================
        {
            // Returns the largest entry converted from centimetres to metres. A null array, an
            // empty one or one with no positive entry gives 0; [30, 70, 50] gives 0.7.
            float LargeurConsole = 0f;
            if (Console != null)
            {
                foreach (var item in Console)
                {
                    if (item / 100f > LargeurConsole)
                    {
                        LargeurConsole = item / 100f;
                    }
                }
            }
            return LargeurConsole;
        }

        /// <summary>
        /// Donne la longueur de la console donnee en parametre
        /// Utilisé avec Longueur console/stab Gauche et Longueur console/stab Droit
        /// Le tableau pour les sens de la console sont dans les bains d'orientation crabs
        /// </summary>
        /// <param name="Console"></param>
        /// <returns></returns>
        //========================================================================
        private float longueurConsole(float[] Console)
        //========================================================================
        {
            // Same calculation as LargeurConsoleExterieure: the largest entry in metres, or 0.
            float LargeurConsole = 0f;
            if (Console != null)
            {
                foreach (var item in Console)
                {
                    if (item / 100f > LargeurConsole)
                    {
                        LargeurConsole = item / 100f;
                    }
                }
            }
           
            return LargeurConsole;
        }

        /// <summary>
        /// Pour la Largeur de la structure 
        /// </summary>
        //========================================================================
        private float LargeurConsoleStabilisateur()
        //========================================================================
        {
            // Returns exterior plus interior overhang in metres. Each side starts from its largest
            // console and is then raised by the stabiliser, passage and canopy rules in that
            // order.
            float LargeurConsoleExt = 0f;
            float LargeurConsoleInt = 0f;
            float LargPP = 0f;
            
            // passage pieton
            if (LargeurStructure == 0.7f)
            {
                // LargPP is 0.7 for an exact 0.7 structure, 0.4 for exactly 1, and 0 for any other
                // width.
                LargPP = 0.7f;
            }
            else if (LargeurStructure == 1f)
            {
                LargPP = 0.4f;
            }


            // calcul des consoles

            if (isConsole)
            {
                #region consoleExt
                if (ConsoleE_cm!=null)
                {
                    for (int i = 0; i < ConsoleE_cm.Length; i++)
                    {
                        if ((ConsoleE_cm[i] != 0) && (ConsoleE_cm[i] / 100f > LargeurConsoleExt))
                        {
                            LargeurConsoleExt = ConsoleE_cm[i] / 100f;
                        }
                    }
                } 
                #endregion

                #region consoleInt
                if (ConsoleI_cm!=null)
                {
                    for (int i = 0; i < ConsoleI_cm.Length; i++)
                    {
                        if ((ConsoleI_cm[i] != 0) && (ConsoleI_cm[i] / 100f > LargeurConsoleInt))
                        {
                            LargeurConsoleInt = ConsoleI_cm[i] / 100f;
                        }
                    }
                }
               
                // With a passage, an exterior console narrower than LargPP is widened to it here;
                // a zero exterior is left at 0 by this step.
                if (isPassagePieton)
                {
                    if (LargeurConsoleExt != 0 && LargeurConsoleExt < LargPP)
                    {
                        LargeurConsoleExt = LargPP;
                    }
                }
                #endregion
            }

            // calcul des stab

            if (isStabilisateur)
            {
                #region stabExt

                // Stabiliser widths are already in metres and are not divided by 100.
                if (stabExterieur.largeur > LargeurConsoleExt)
                {
                    LargeurConsoleExt = stabExterieur.largeur;
                }

                #endregion

                #region stabInt

                if (stabInterieur.largeur > LargeurConsoleInt)
                {
                    LargeurConsoleInt = stabInterieur.largeur;
                }

                #endregion
            }

            // case PP
            if (isPassagePieton)
            {
                // Orientation 0 raises the exterior and orientation 1 the interior to at least
                // LargPP, even with no console at all.
                if (orientationPP == 0)
                {
                    if (LargeurConsoleExt < LargPP)
                    {
                        LargeurConsoleExt = LargPP;
                    }
                }
                else if (orientationPP == 1)
                {
                    if (LargeurConsoleInt < LargPP)
                    {
                        LargeurConsoleInt = LargPP;
                    }
                }
            }
            // case auvent
            if (isAuvent)
            {
                // With a canopy, any exterior value below 1.6 is set to 1.5. Example without
                // canopy: 0.7 structure, passage orientation 1, I [50], no E and no stabiliser
                // gives interior 0.5 raised to 0.7, so the method returns 0.7.
                if (LargeurConsoleExt < 1.6)
                {
                    LargeurConsoleExt = 1.5f;
                }
            }
            return LargeurConsoleExt + LargeurConsoleInt;

        }

        /// <summary>
        /// Pour la Longueur de la structure 
        /// </summary>
        //========================================================================
        private float LongueurConsoleStabilisateur()
        //========================================================================
        {
            // Left plus right, each being the larger of its largest console and its stabiliser
            // width. Example: G [30, 70], no D, stabDroit 1.0 with isStabilisateur gives 0.7 + 1.0
            // = 1.7.
            float LongueurConsoleG = 0f;
            float LongueurConsoleD = 0f;
            
            if (isConsole)
            {
                if (ConsoleG_cm!=null)
                {
                    for (int i = 0; i < ConsoleG_cm.Length; i++)
                    {
                        if ((ConsoleG_cm[i] != 0) && (ConsoleG_cm[i] / 100f > LongueurConsoleG))
                        {
                            LongueurConsoleG = ConsoleG_cm[i] / 100f;
                        }
                    }
                }
                if (ConsoleD_cm!=null)
                {
                    for (int i = 0; i < ConsoleD_cm.Length; i++)
                    {
                        if ((ConsoleD_cm[i] != 0) && (ConsoleD_cm[i] / 100f > LongueurConsoleD))
                        {
                            LongueurConsoleD = ConsoleD_cm[i] / 100f;
                        }
                    }
                }
            }


            if (isStabilisateur)
            {
                if (stabGauche.largeur > LongueurConsoleG)
                {
                    LongueurConsoleG = stabGauche.largeur;
                }
                if (stabDroit.largeur > LongueurConsoleD)
                {
                    LongueurConsoleD = stabDroit.largeur;
                }
            }

            return LongueurConsoleG + LongueurConsoleD;
        }

        
        /// <summary>
        /// Pour le positionnement des mailles (Largeur Stucture) 
        /// </summary>
        //========================================================================
        public float LargeurMailleConsoleStabilisateur()
        //========================================================================
        {
            // Gives one exterior value, not a sum. It starts from the passage width, is replaced
            // by the largest exterior console when that is larger, and then by the exterior
            // stabiliser when that is larger; the canopy rule comes last.
            float LargeurConsole = 0f;
            
            // passage pieton
            if (isPassagePieton)
            {
                if (LargeurStructure == 0.7f)
                {
                    LargeurConsole = 0.7f;
                }
                else if (LargeurStructure == 1f)
                {
                    LargeurConsole = 0.4f;
                }
            }


            // calcul des consoles

            if ((isConsole) && (ConsoleE_cm != null) && (LargeurConsoleExterieure(ConsoleE_cm) > LargeurConsole))
            {
                LargeurConsole = longueurConsole(ConsoleE_cm);
            }


            // case PP dans la meme maille que la console
            if ((isPassagePieton) && (orientationPP == 1) && (isConsole) && (ConsoleI_cm != null) && (LargeurConsoleExterieure(ConsoleI_cm) > LargeurConsole))
            {
                // With passage orientation 1, the largest interior console competes for the same
                // value and wins when larger.
                LargeurConsole = longueurConsole(ConsoleI_cm);
            }

            // calcul des stab

            if ((isStabilisateur) && (stabExterieur.largeur > LargeurConsole))
            {
                LargeurConsole = stabExterieur.largeur;
            }

            // auvent
            if (isAuvent)
            {
                if (LargeurConsole < 1.6)
                {
                    LargeurConsole = 1.5f;
                }
            }

            return LargeurConsole;

        }

        /// <summary>
        /// Pour le positionnement des mailles (Longueur Moise) 
        /// </summary>
        //========================================================================
        public float LongueurMailleConsoleStabilisateur()
        //========================================================================
        {
            float LongueurConsole=0f;
            // calcul des consoles

            if (isConsole)
            {
                // When isConsole is set only the left console counts, giving 0 if that array is
                // null. The left stabiliser is then ignored even if wider; it is used only when
                // there are no consoles.
                LongueurConsole = longueurConsole(ConsoleG_cm);
            }

            // calcul des stab

            else if (isStabilisateur )
            {
                LongueurConsole= stabGauche.largeur;
            }

            
            return LongueurConsole;

        }

        //========================================================================
        private bool DimensionLongueurTotaleVueHaut()
        //========================================================================
        {
            // True when any left or right console entry is non-zero or either side stabiliser has
            // a non-zero width; isConsole and isStabilisateur are not checked.
            bool retour = false;
            if (ConsoleG_cm != null)
            {
                foreach (var currentConsole in ConsoleG_cm)
                {
                    if (currentConsole != 0) retour = true;
                }
            }
            if (ConsoleD_cm != null)
            {
                foreach (var currentConsole in ConsoleD_cm)
                {
                    if (currentConsole != 0) retour = true;
                }
            }
            if (stabGauche.largeur != 0) retour = true;
            if (stabDroit.largeur != 0) retour = true;
            return retour;
        }
    }
}
