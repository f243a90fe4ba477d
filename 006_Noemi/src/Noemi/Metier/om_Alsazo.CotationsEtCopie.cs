/*
 * Builds DXF content for a scaffold drawing and keeps its parts list in step: a nested top-floor
 * block with its items, the dimension chains of the top and side views, and the title-block
 * frames. The dimension methods read the mesh order (OrdreMailles, indexing into mailleSizes) and
 * the stabiliser and console widths. They scale every length by dividing by Coef, then hand
 * coordinates to ecrireDxf or add hand-built blocks and Dimension entities to
 * ecrireDxf.documentDxf. copier returns a new om_Alsazo with the same settings, fresh arrays and
 * rebuilt counters. ajouterPieceSupplementaire derives wedges, pins and guard rails from the
 * existing counters and the structure's size.
 */
using Noemi.DXF;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;

namespace Noemi.Metier
{
    public partial class om_Alsazo : om_Multidirectionnel
    {
        /// <summary>
        /// Returns true as soon as any entry is non-zero, negative values included. A null array,
        /// an empty array or one such as {0, 0, 0} returns false, so callers can test a console
        /// side without checking for null first.
        /// </summary>
        private bool IsConsoleDimension(float[] Console)
        {
            bool isConsoleDimensionSetting = false;
            if (Console != null)
            {
                foreach (float cDimension in Console)
                {
                    if (cDimension != 0)
                    {
                        isConsoleDimensionSetting = true;
                        break;
                    }
                }
            }


            return isConsoleDimensionSetting;
        }

        /// <summary>
        /// Builds a nested block for a top floor with a hatch. Its name adds the width, direction and
        /// current milliseconds to reduce name clashes between calls, but two calls in the same
        /// millisecond with the same length, width and direction still clash. Alongside the block, it records the parts list for it
        /// in blocksImb.
        /// </summary>
        public DXF.Block Creat_BlocImb_pl_ht(float longueur, float largeur, string direction)
        {
            DXF.Block retour = null;

            try
            {
                retour = new DXF.Block("SC_BlocPlancherHaut " + longueur.ToString() + " " + largeur.ToString() + " " + direction + " " + System.DateTime.Now.Millisecond.ToString());
                string plan;
                // Traverse placement: 90 degrees at y 0 by default. A direction of exactly
                // "inverse" turns it to 270 degrees and shifts it 0.7 in y; any other string keeps
                // the default.
                float decalageY = 0;
                int rot = 90;
                string code_designation = "";
                string code_GAE = "";
                string code_Design = "";

                ecrireDxf.CopierFichier("panta10060e", true);
                retour.AddEntity(new Insert("panta10060e", 0, 0, 0));
                if (direction == "inverse")
                {
                    rot = 270;
                    decalageY = 0.7f;
                }
                // The traverse block name is the width as text after "ti", so largeur 100 gives
                // "ti100". The same string picks the traverse item in the first switch below.
                ecrireDxf.CopierFichier("ti" + largeur.ToString(), false);
                retour.AddEntity(new Insert("ti" + largeur.ToString(), 1, decalageY, 0, rot));

                // A length of 150 uses the fixed pl15050 block. Any other length uses "pl" +
                // (length − 100) + "70", so 250 gives pl15070 and 200 gives pl10070.
                if (longueur == 150)
                {
                    plan = "pl15050";
                }
                else
                {
                    plan = "pl" + (longueur - 100).ToString() + "70";
                }

                // The copy step runs only for lengths other than 150.
                if (longueur != 150)
                {
                    ecrireDxf.CopierFichier(plan, true);
                }


                // For 150, two pl15050 inserts rotated 90 degrees at x 1.3 and 1.5; otherwise one
                // unrotated insert at x 1.
                if (longueur == 150)
                {
                    retour.AddEntity(new Insert(plan, 1.3f, 0, 0, 90));
                    retour.AddEntity(new Insert(plan, 1.5f, 0, 0, 90));
                }
                else
                {
                    retour.AddEntity(new Insert(plan, 1, 0, 0));
                }

                // The parts list takes the same name as the DXF block and then gets one item per
                // component, each with a reference code, a short code, a label and a count.
                Liste_Imbrik nouveauBloc = new Liste_Imbrik(retour.Name, 0);

                // The hatch and the access ladder are listed once each, whatever the length, width
                // or direction.
                Liste_Imbrik cc = new Liste_Imbrik();
                cc.CodeGAE = "120780-2";
                cc.Design = "panta10060";
                cc.Designation = "trappe1.00x060metallique";
                cc.nb = Convert.ToInt32(1);
                nouveauBloc.Add(cc);

                Liste_Imbrik ec = new Liste_Imbrik();
                ec.CodeGAE = "120755-4";
                ec.Design = "EchTrap";
                ec.Designation = "EchelleAccesTrappe";
                ec.nb = Convert.ToInt32(1);
                nouveauBloc.Add(ec);

                // Widths other than 70, 100, 150, 200, 250 and 300 match no case, so the traverse
                // item is added with the empty codes set at the top.
                switch ("ti" + largeur.ToString())
                {
                    case "ti70":
                        code_GAE = "381310-2";
                        code_designation = "trav.inter.0.70m.2rac.";
                        code_Design = "ti70";
                        break;
                    case "ti100":
                        code_GAE = "381311-0";
                        code_designation = "trav.inter.1.00m.2rac.";
                        code_Design = "ti100";
                        break;
                    case "ti150":
                        code_GAE = "381312-8";
                        code_designation = "trav.inter.1.50m.2rac.";
                        code_Design = "ti150";
                        break;
                    case "ti200":
                        code_GAE = "381313-6";
                        code_designation = "trav.inter.2.00m.2rac.";
                        code_Design = "ti200";
                        break;
                    case "ti250":
                        code_GAE = "381315-1";
                        code_designation = "trav.inter.2.50m.2rac.";
                        code_Design = "ti250";
                        break;
                    case "ti300":
                        code_GAE = "381316-9";
                        code_designation = "trav.inter.3.00m.2rac.";
                        code_Design = "ti300";
                        break;
                }
                Liste_Imbrik travInt = new Liste_Imbrik();
                travInt.CodeGAE = code_GAE;
                travInt.Designation = code_designation;
                travInt.Design = code_Design;
                travInt.nb = Convert.ToInt32(1);
                nouveauBloc.Add(travInt);

                // When plan matches no case, the three codes keep the traverse values from the
                // switch above. For example, 300 gives pl20070, which matches, but 350 gives
                // pl25070, which does not.
                switch (plan)
                {
                    case "pl10070":
                        code_GAE = "110031-2";
                        code_designation = "panacier1.00x0.30";
                        code_Design = "pan10030";
                        break;
                    case "pl15070":
                        code_GAE = "115031-7";
                        code_designation = "panacier1.50x0.30";
                        code_Design = "pan15030";
                        break;
                    case "pl20070":
                        code_GAE = "120031-0";
                        code_designation = "panacier2.00x0.30";
                        code_Design = "pan20030";
                        break;
                    case "pl15050":
                        code_GAE = "107021-8";
                        code_designation = "panacier0.20x0.70";
                        code_Design = "pan7020";
                        break;
                }
                Liste_Imbrik planAler = new Liste_Imbrik();
                planAler.CodeGAE = code_GAE;
                planAler.Designation = code_designation;
                planAler.Design = code_Design;
                planAler.nb = Convert.ToInt32(2);
                nouveauBloc.Add(planAler);


                // The list is registered only after every item is built, so an exception earlier
                // in the try leaves no entry in blocksImb.
                ecrireDxf.blocksImb.Add(nouveauBloc);
            }
            catch (MonException)
            {
                // An MonException is passed on unchanged, so it is not wrapped a second time.
                throw;
            }
            catch (Exception ex)
            {
                // Any other exception is wrapped with the ErreurBlockImbriq resource text plus a
                // method path, keeping the original as the inner exception.
                throw new MonException(maRM.GetString("ErreurBlockImbriq") + "\nNoemi.Metier.om_CreaDxf.Creat_BlocImb_pl_ht()", ex);
            }

            return retour;
        }

        /// <summary>
        /// Draws the top view's dimensions in two parts. First, a horizontal chain along the
        /// length: the left overhang, each mesh in OrdreMailles order, the right overhang, then an
        /// optional total length. Second, vertical rows to the right of the view for the interior
        /// part, the structure, the exterior part and the total width. largVue and HtVue are the
        /// view frame size used to centre the figure; portrait moves the rows for the portrait
        /// page.
        /// </summary>
        private void DimensionCoupeDessus(float Coef, float largVue, float HtVue, bool portrait)
        {
            int nbCote = 0;
            // OrdreMailles holds one-based indexes into mailleSizes, and an entry of -1 gives
            // nbMaille -2, which ends the chain. For example, {3, 1, -1} dimensions
            // mailleSizes[2], then mailleSizes[0], then stops. The array needs such a -1 before
            // its end, because the loop reads the next entry after each mesh.
            int nbMaille = OrdreMailles[nbCote] - 1;
            bool doubleCotation = false;
            float largeur = 0;
            // The totals include the stabiliser or console overhangs, so every position below is
            // centred on the full footprint.
            float largeurTotal = this.LargeurStructure + LargeurConsoleStabilisateur();
            float longueurTotal = this.LongueurStructure + LongueurConsoleStabilisateur();
            float LongMaille = 0;
            float LargMaille = 0;
            float distCotH = 0.8F + HtVue / 2 + ((largeurTotal / Coef) / 2);
            float distCList = 0;
            float textHauteur = 0;
            float decalageText = 0.05F;
            bool cml_coupeDessus_DoubleEmprise = false;
            if (portrait == false)
            { decalageText = -0.25F; } // inversé en landscape
            // Left end of the chain: the scaled total length is centred in the view, plus a 0.5
            // margin. With largVue 20, longueurTotal 8 and Coef 1 this gives 0.5 + 10 − 4 = 6.5.
            float distCotX = 0.5F + largVue / 2 - (longueurTotal / Coef) / 2;
            float distX = 0;
            float distY = 0;
            float hauteurPassagePieton = 0;

            LongMaille = LongueurMailleConsoleStabilisateur();
            LargMaille = LargeurMailleConsoleStabilisateur();

            if (portrait == true)
            { distCotH = distCotH + 6.4F; }

            // When the first entry is -1, no mesh width is read, largeur stays 0 and the loop
            // below is skipped.
            if (nbMaille != -2)
            {
                largeur = (float)mailleSizes.GetValue(nbMaille);
            }
            distCList = distCotH - 0.3F;
            // distX is the current segment's scaled length and distY its right end. Each call
            // below receives the start distCotX and the end distY.
            distX = largeur / Coef;
            distY = distCotX + distX;

            // The two adjustments leave HtVue/2 − (largeurTotal/Coef)/2, plus 6.4 in portrait.
            // With HtVue 10, largeurTotal 3, Coef 1 in landscape: 0.8 + 5 + 1.5 = 7.3, then 7.3 −
            // 3.8 = 3.5.
            distCotH = distCotH - ((largeurTotal / Coef) + 0.8F);//ecart vers au dessus pour la premiere ligne
            distCList = distCotH - 0.1F; //ecart vers au dessus pour la deuxieme ligne - ligne du dessous

            // The left segment is drawn only when a stabiliser or console is enabled and the left
            // side has a width. It is passed index -1, meshes get 0, 1, … and the right segment
            // gets -2.
            if ((isStabilisateur || isConsole) && (stabGauche.largeur != 0 || IsConsoleDimension(ConsoleG_cm)))
            {
                // Restarts the chain at the left edge with the left overhang's scaled length,
                // placed before the first mesh.
                distX = LongMaille / Coef;
                distCotX = 0.5F + largVue / 2 - (longueurTotal / Coef) / 2;
                distY = distCotX + distX;

                //Cotation Stab G-----------------------------------------------------------------
                float textDistH2Lignes = distCotH;
                float distCList2Lignes = distCList;
                // Si mosaique en X on augmente la hauteur des lignes pour eviter qu'elles ete accoler aux cote de maille
                if (OrdreMailles != null && OrdreMailles.Length - 1 == 1)
                {
                    textDistH2Lignes += 0.2F;
                    distCList2Lignes += 0.2F;
                }
                ecrireDxf.AjouterBlockCotationCoupeDessus(LongMaille, distX, distCotX, distY, distCList2Lignes, textDistH2Lignes, -1); // boucle sur les cadre du haut en partant de la gauche
                // Advances past the left segment and preloads the first mesh's width, so the loop
                // continues from the left segment's right end.
                distCotX = distCotX + distX;
                distX = largeur / Coef;
                distY = distY + distX;
            }

            // Each pass dimensions the current mesh, then reads the next entry. On reaching the -1
            // entry, distY is stretched by the right overhang, so after the loop the span
            // distCotX..distY is the right segment.
            while (nbMaille != -2)
            {
                float textDist2Lignes = distCotH;
                float distCList2Lignes = distCList;
                // Si mosaique en X on augmente la hauteur des lignes pour eviter qu'elles ete accoler aux cote de maille
                if (OrdreMailles != null && OrdreMailles.Length - 1 == 1)
                {
                    textDist2Lignes += 0.2F;
                    distCList2Lignes += 0.2F;
                }

                ecrireDxf.AjouterBlockCotationCoupeDessus(largeur, distX, distCotX, distY, distCList2Lignes, textDist2Lignes, nbCote); // boucle sur les cadre du haut en partant de la gauche
                nbCote++;
                distCotX = distCotX + distX;
                nbMaille = OrdreMailles[nbCote] - 1;
                if (nbMaille != -2)
                {
                    // Same lookup as the first one, read through ToString and float.Parse.
                    largeur = float.Parse(mailleSizes.GetValue(nbMaille).ToString());
                    distX = largeur / Coef;
                    distY = distY + distX;
                }
                else
                {
                    #region StabDroit ou Console D  

                    if ((isStabilisateur && stabDroit.largeur != 0) || (isConsole && IsConsoleDimension(ConsoleD_cm)))
                    {
                        // When the right console has a dimension, its length takes precedence over
                        // the right stabiliser width.
                        float dim = 0;
                        if (isConsole && IsConsoleDimension(ConsoleD_cm))
                        {
                            dim = this.longueurConsole(ConsoleD_cm);
                        }
                        else if (isStabilisateur && stabDroit.largeur != 0)
                        {
                            dim = stabDroit.largeur;
                        }

                        distX = dim / Coef;
                        distY = distY + distX;

                    } //fin StabilisateurDroit

                    #endregion


                }
            } //fin boucle grand X

            if (isStabilisateur || isConsole)
            {
                #region StabDroit
                // The right segment mirrors the left one. It uses stabDroit.largeur unless the
                // right console has a dimension, in which case the console length replaces it.
                if (stabDroit.largeur != 0 || IsConsoleDimension(ConsoleD_cm))
                {
                    LargMaille = stabDroit.largeur;
                    if (IsConsoleDimension(ConsoleD_cm))
                        LargMaille = this.longueurConsole(ConsoleD_cm);

                    float textDistH2Lignes = distCotH;
                    float distCList2Lignes = distCList;
                    // Si mosaique en X on augmente la hauteur des lignes pour eviter qu'elles ete accoler aux cote de maille
                    if (OrdreMailles != null && OrdreMailles.Length - 1 == 1)
                    {
                        textDistH2Lignes += 0.2F;
                        distCList2Lignes += 0.2F;
                    }
                    ecrireDxf.AjouterBlockCotationCoupeDessus(LargMaille, distX, distCotX, distY, distCList2Lignes, textDistH2Lignes, -2); // boucle sur les cadre du haut en partant de la gauche
                }
                #endregion
            }

            // The total-length row sits 0.4 lower than the chain and runs from the left edge back
            // to the final distY. It then increments nbCote, whose value later names the
            // total-width block.
            if (OrdreMailles.Length - 1 > 1 || this.DimensionLongueurTotaleVueHaut()) //Double cotation de longueur qui necessite
            {                                                                         //soit plusieur maille en x
                                                                                      //mosaique final superflux depuis la montage
                distCotH = distCotH - 0.4F;
                distCList = distCotH - 0.1F;
                distCotX = 0.5F + largVue / 2 - (longueurTotal / Coef) / 2;
                float textDistH2Lignes = distCotH;
                float distCList2Lignes = distCList;
                // Si mosaique en X on augmente la hauteur des lignes pour eviter qu'elles ete accoler aux cote de maille
                if (OrdreMailles != null && OrdreMailles.Length - 1 == 1)
                {
                    textDistH2Lignes += 0.2F;
                    distCList2Lignes += 0.2F;
                }
                ecrireDxf.AjouterBlockCotationCoupeDessus(longueurTotal, distX, distCotX, distY, distCList2Lignes, textDistH2Lignes, nbCote); // boucle sur les cadre du haut en partant de la gauche

                nbCote++;
            }
            // The width rows use the view's top edge distCotH and bottom edge distCList. With
            // HtVue 10, largeurTotal 3 and Coef 1 in landscape, distCotH = 0.5 + 5 + 1.5 = 7 and
            // distCList = 7 − 3 = 4.
            distCotH = 0.5F + HtVue / 2 + (largeurTotal / Coef) / 2;
            if (portrait == true)
            { distCotH = distCotH + 6.35F; } // difference de hauteur entre vue de dessus et vue de coté

            distCList = distCotH - ((largeurTotal) / Coef);

            #region Ordonnée dessous
            /*------------------------------------------------------------------------------------------------------------------*/
            /*---------------------------------------------Partie Ordonnée de la deuxième vue-----------------------------------*/
            /*------------------------------------------------------------------------------------------------------------------*/
            if (isStabilisateur || isConsole)
            {
                // The interior width comes from stabInterieur unless the interior console has a
                // dimension, in which case the console length replaces it.
                float stab_interieurLarge = stabInterieur.largeur;

                if (IsConsoleDimension(ConsoleI_cm))
                    stab_interieurLarge = this.longueurConsole(ConsoleI_cm);

                if (stab_interieurLarge != 0)
                {
                    // Records that a partial width row was drawn, which moves the total-width row
                    // further right at the end.
                    cml_coupeDessus_DoubleEmprise = true;

                    distX = stab_interieurLarge / Coef;
                    float valHalf = stab_interieurLarge / Coef / 2;

                    // Each hand-built block has: a 0.1-long tick at each end; a joining line at x
                    // distY + 0.25; two Solid triangles 0.08 long pointing at the ends; and the
                    // value in centimetres (metres × 100, rounded) at mid-span. This span runs
                    // down from the top edge by the interior width. decalageText shifts every y by
                    // 0.05 in portrait or −0.25 in landscape.
                    Block bloc = new Block("*DGC");
                    bloc.AddElement(new Line("1Cotation", distY + 0.2F, distCotH + decalageText, distY + 0.3F, distCotH + decalageText));
                    bloc.AddElement(new Line("1Cotation", distY + 0.2F, distCotH - distX + decalageText, distY + 0.3F, distCotH - distX + decalageText));
                    bloc.AddElement(new Line("1Cotation", distY + 0.25F, distCotH + decalageText, distY + 0.25F, distCotH - distX + decalageText));
                    bloc.AddElement(new Solid(distY + 0.23F, distCotH - distX + 0.08F + decalageText, distY + 0.27F, distCotH - distX + 0.08F + decalageText, distY + 0.25F, distCotH - distX + decalageText));
                    bloc.AddElement(new Solid(distY + 0.23F, distCotH - 0.08F + decalageText, distY + 0.27F, distCotH - 0.08F + decalageText, distY + 0.25F, distCotH + decalageText));
                    MText T = new MText(Math.Round(stab_interieurLarge * 100).ToString(), distY + 0.15F, distCotH - valHalf + decalageText, false);
                    // DXF group code 40 on the MText sets its text height, here 0.12.
                    T.AddReplace(40, 0.12F);
                    bloc.AddElement(T);
                    ecrireDxf.documentDxf.blocks.addBlock(bloc);
                    ecrireDxf.documentDxf.entities.AddEntity(new DXF.Dimension("*DGC", distY + 0.4F, distCList, distY + 0.3F, (distCotH - ((largeurTotal / Coef) / 2)), distY + 0.4F, distCotH, 90));

                    // This structure row starts where the interior row ends, at distCotH −
                    // interior/Coef, and extends a further LargeurStructure/Coef. Its label shows
                    // only LargeurStructure.
                    distX = (LargeurStructure + stab_interieurLarge) / Coef;
                    valHalf = LargeurStructure / Coef / 2;
                    Block bloc1 = new Block("*DLargeur");
                    bloc1.AddElement(new Line("1Cotation", distY + 0.2F, distCotH - stab_interieurLarge / Coef + decalageText, distY + 0.3F, distCotH - stab_interieurLarge / Coef + decalageText));
                    bloc1.AddElement(new Line("1Cotation", distY + 0.2F, distCotH - distX + decalageText, distY + 0.3F, distCotH - distX + decalageText));
                    bloc1.AddElement(new Line("1Cotation", distY + 0.25F, distCotH - stab_interieurLarge / Coef + decalageText, distY + 0.25F, distCotH - distX + decalageText));
                    bloc1.AddElement(new Solid(distY + 0.23F, distCotH - distX + 0.08F + decalageText, distY + 0.27F, distCotH - distX + 0.08F + decalageText, distY + 0.25F, distCotH - distX + decalageText));
                    bloc1.AddElement(new Solid(distY + 0.23F, distCotH - stab_interieurLarge / Coef - 0.08F + decalageText, distY + 0.27F, distCotH - stab_interieurLarge / Coef - 0.08F + decalageText, distY + 0.25F, distCotH - stab_interieurLarge / Coef + decalageText));

                    T = new MText(Math.Round(LargeurStructure * 100, 0).ToString(), distY + 0.15F, distCotH - stab_interieurLarge / Coef - valHalf + decalageText, false);
                    T.AddReplace(40, 0.12F);
                    bloc1.AddElement(T);
                    ecrireDxf.documentDxf.blocks.addBlock(bloc1);
                    ecrireDxf.documentDxf.entities.AddEntity(new DXF.Dimension("*DLargeur", distY + 0.4F, distCList, distY + 0.3F, (distCotH - ((largeurTotal / Coef) / 2)), distY + 0.4F, distCotH, 90));
                }
            }

            // The exterior side is also handled for an auvent, even when there is no stabiliser or
            // console.
            if (isStabilisateur || isConsole || isAuvent)
            {
                float stab_exterieurLarge = stabExterieur.largeur;



                // When the exterior console has a dimension, its length overrides
                // stabExterieur.largeur.
                if (IsConsoleDimension(ConsoleE_cm))
                    stab_exterieurLarge = this.longueurConsole(ConsoleE_cm);

                if (isPassagePieton && stab_exterieurLarge < hauteurPassagePieton)
                    stab_exterieurLarge = hauteurPassagePieton;

                //cette condition est là pour cacher la valeure 5 réservé pour les auvents en interne
                if (isAuvent && stab_exterieurLarge == 0)
                {
                    // With 5 the block below runs, so the structure width is still drawn for an
                    // auvent with no exterior width. The later check leaves out the exterior row
                    // for that same value.
                    stab_exterieurLarge = 5;
                }


                distX = (LargeurStructure + stab_exterieurLarge) / Coef;
                float valHalf = (LargeurStructure + stab_exterieurLarge) / Coef / 2;

                if (stab_exterieurLarge != 0)
                {
                    cml_coupeDessus_DoubleEmprise = true;
                    if (!doubleCotation)
                    {
                        valHalf = LargeurStructure / Coef / 2;
                        // Structure width measured down from the top edge distCotH and labelled in
                        // centimetres, e.g. 1.5 m gives 150.
                        Block bloc1 = new Block("*DLargeur");
                        bloc1.AddElement(new Line("1Cotation", distY + 0.2F, distCotH + decalageText, distY + 0.3F, distCotH + decalageText));
                        bloc1.AddElement(new Line("1Cotation", distY + 0.2F, distCotH - LargeurStructure / Coef + decalageText, distY + 0.3F, distCotH - LargeurStructure / Coef + decalageText));
                        bloc1.AddElement(new Line("1Cotation", distY + 0.25F, distCotH + decalageText, distY + 0.25F, distCotH - LargeurStructure / Coef + decalageText));
                        bloc1.AddElement(new Solid(distY + 0.23F, distCotH - LargeurStructure / Coef + 0.08F + decalageText, distY + 0.27F, distCotH - LargeurStructure / Coef + 0.08F + decalageText, distY + 0.25F, distCotH - LargeurStructure / Coef + decalageText));
                        bloc1.AddElement(new Solid(distY + 0.23F, distCotH - 0.08F + decalageText, distY + 0.27F, distCotH - 0.08F + decalageText, distY + 0.25F, distCotH + decalageText));

                        MText T = new MText(Math.Round(LargeurStructure * 100, 0).ToString(), distY + 0.15F, distCotH - valHalf + decalageText, false);
                        T.AddReplace(40, 0.12F);
                        bloc1.AddElement(T);
                        ecrireDxf.documentDxf.blocks.addBlock(bloc1);
                        ecrireDxf.documentDxf.entities.AddEntity(new DXF.Dimension("*DLargeur", distY + 0.4F, distCList, distY + 0.3F, (distCotH - ((largeurTotal / Coef) / 2)), distY + 0.4F, distCotH, 90));
                    }
                    // An auvent whose exterior width is exactly 5 gets no exterior row. In every
                    // other case the exterior span is measured up from the bottom edge distCList.
                    if (!isAuvent || stab_exterieurLarge != 5)
                    {
                        distX = stab_exterieurLarge / Coef;
                        valHalf = stab_exterieurLarge / Coef / 2;

                        Block bloc = new Block("*DCG");
                        bloc.AddElement(new Line("1Cotation", distY + 0.2F, distCList + distX + decalageText, distY + 0.3F, distCList + distX + decalageText));
                        bloc.AddElement(new Line("1Cotation", distY + 0.2F, distCList + decalageText, distY + 0.3F, distCList + decalageText));
                        bloc.AddElement(new Line("1Cotation", distY + 0.25F, distCList + distX + decalageText, distY + 0.25F, distCList + decalageText));
                        bloc.AddElement(new Solid(distY + 0.23F, distCList + 0.08F + decalageText, distY + 0.27F, distCList + 0.08F + decalageText, distY + 0.25F, distCList + decalageText));
                        bloc.AddElement(new Solid(distY + 0.23F, distCList + distX - 0.08F + decalageText, distY + 0.27F, distCList + distX - 0.08F + decalageText, distY + 0.25F, distCList + distX + decalageText));
                        MText T = new MText(Math.Round(stab_exterieurLarge * 100).ToString(), distY + 0.15F, distCList + valHalf + decalageText, false);
                        T.AddReplace(40, 0.12F);
                        bloc.AddElement(T);
                        ecrireDxf.documentDxf.blocks.addBlock(bloc);
                        ecrireDxf.documentDxf.entities.AddEntity(new DXF.Dimension("*DCG", distY + 0.4F, distCList, distY + 0.3F, (distCotH - ((largeurTotal / Coef) / 2)), distY + 0.4F, distCotH, 90));

                    }
                }
            }
            // The total-width row moves 0.15 further right when a partial row exists. In
            // landscape, decalageText goes from −0.25 back to 0; portrait keeps 0.05.
            textHauteur = 0.15F;
            if (!cml_coupeDessus_DoubleEmprise)
                textHauteur = 0;
            if (portrait == false)
                decalageText += 0.25F;
            // The total-width block spans distCList to distCotH and is labelled with largeurTotal
            // in centimetres, so 3 m gives 300. It uses ticks 0.3 long, arrowheads 0.15 long and
            // no 0.12 height override on its text.
            Block bloc2 = new Block("*D" + nbCote.ToString());
            bloc2.AddElement(new Line("1Cotation", distY + 0.25F + textHauteur, distCotH + decalageText, distY + 0.55F + textHauteur, distCotH + decalageText));
            bloc2.AddElement(new Line("1Cotation", distY + 0.25F + textHauteur, distCList + decalageText, distY + 0.55F + textHauteur, distCList + decalageText));
            bloc2.AddElement(new Line("1Cotation", distY + 0.45F + textHauteur, distCotH + decalageText, distY + 0.45F + textHauteur, distCList + decalageText));
            bloc2.AddElement(new Solid(distY + 0.41F + textHauteur, distCotH - 0.15F + decalageText, distY + 0.49F + textHauteur, distCotH - 0.15F + decalageText, distY + 0.45F + textHauteur, distCotH + decalageText));
            bloc2.AddElement(new Solid(distY + 0.41F + textHauteur, distCList + 0.15F + decalageText, distY + 0.49F + textHauteur, distCList + 0.15F + decalageText, distY + 0.45F + textHauteur, distCList + decalageText));
            bloc2.AddElement(new MText(Math.Round(largeurTotal * 100, 0).ToString(), distY + 0.35F + textHauteur - 0.05F, distCList + (largeurTotal / Coef) / 2 + decalageText, false));
            ecrireDxf.documentDxf.blocks.addBlock(bloc2);
            ecrireDxf.documentDxf.entities.AddEntity(new DXF.Dimension("*D" + nbCote.ToString(), distY + 0.4F, distCList, distY + 0.3F, (distCotH - ((largeurTotal / Coef) / 2)), distY + 0.4F, distCotH, 90));
            #endregion
        }

        /// <summary>
        /// Copies the start block for the given type: 0 selects 25df, 1 selects 25m50, and any
        /// other value copies nothing.
        /// </summary>
        protected void LireFichierDepartFacadeMontant(int typeDepart)
        {
            switch (typeDepart)
            {
                case 0:
                    ecrireDxf.CopierFichier("25df", false);
                    break;
                case 1:
                    ecrireDxf.CopierFichier("25m50", false);
                    break;
            }
        }

        /// <summary>
        /// Draws the side view's vertical dimension chain to the right of the front view. It has
        /// one row per post segment, then a last row of HauteurCouvreur + 1 − HauteurPlancher, then
        /// an overall row labelled HauteurCouvreur + 1, all in centimetres.
        /// </summary>
        private void DimensionCoupeFlan(float Coef, float largVue, float HtVue, float LargeVueFace, float HtVueDessus, bool portrait)
        {
            string text = "";
            int nbCote = 0;//sert a faire la difference avec les blocks et a terminer la boucle
            float LargMaillePotelet = 2; //2m
            float distPremierPlancher = 0.285F; //distance entre 1er pla et le niveau de sol
            float decaY = 0.5F; //Decalage en Y
            if (portrait == false)
            { decaY = -0.2F; } // inversé en landscape
            float distCote = LargeurStructure + LargeurConsoleStabilisateur();
            // Bottom of the chain: the scaled height HauteurCouvreur + 2 is centred in the view.
            // It is raised by Z_moise_sol and the 0.285 first-floor gap, both divided by Coef, and
            // offset by decaY and the top view's height HtVueDessus.
            float distCotY = decaY + HtVueDessus + HtVue / 2 - ((HauteurCouvreur + 2) / Coef) / 2 + Z_moise_sol / Coef + distPremierPlancher / Coef;
            float distY = 0;
            float LargMaille = 2;
            float LargMailleDP = 2 / Coef;
            // The chain's x lies past the front view width LargeVueFace plus half the scaled total
            // width. The dimension lines sit 0.4 further right.
            float distCotX = 0.5F + largVue / 2 + LargeVueFace + (distCote / Coef) / 2;
            float distX = distCotX + 0.4F;
            float textHauteur = 0;
            // For posts under 2 m the counter starts at 1 instead of 2, which changes how many 2 m
            // rows the loop draws.
            if (ht_pot < 2)
                LargMaillePotelet = 1;

            if (portrait == true)
            { distCotY = distCotY + 6F; }
            if (idFinitionExt == 1)
            {
                distCotY = distCotY + (0.43F / Coef) / 2;
            }
            distY = distCotY + (2 / Coef);

            // The first row uses the real first-level height when it is below 2 m and more than
            // 0.25 above Z_moise_sol. For example, Z_1niv 1.5 and Z_moise_sol 0.2 give a 1.3 m
            // first row labelled 130.
            if (Z_1niv < 2 && (Z_1niv - Z_moise_sol) > 0.25F)
            {
                LargMaille = Z_1niv - Z_moise_sol;
                distY = distCotY + (LargMaille / Coef);
            }
            textHauteur = distCotY + (LargMaille / Coef) / 2;

            // Trace with ht_pot 6 and that 1.3 m start: counter 2 → draws 130 → 3.3 → draws 200 →
            // 5.3 → draws 200 → 7.3, stop. After the first row every segment is 2 m, and distY is
            // preset one 2 m step above distCotY.
            while (LargMaillePotelet < this.ht_pot)
            {
                text = Math.Round(LargMaille * 100).ToString();
                // Each call gets the chain x, the dimension-line x, the segment's bottom y, the
                // label's mid y, the top y, the label text and the row index.
                ecrireDxf.AjouterBlockCotationCoupeFlan(distCotX, distX, distCotY, textHauteur, distY, text, nbCote); // boucle sur les cadre de gauche en partant d'en bas                
                LargMaillePotelet = LargMaillePotelet + LargMaille;
                LargMaille = 2;
                distCotY = distY;
                textHauteur = distCotY + LargMailleDP / 2;
                distY = distCotY + LargMailleDP;
                nbCote++;
            }
            // distY was preset a full 2 m step ahead, so it is moved by the difference to the real
            // last row. A 1.5 m last row moves it down 0.5/Coef; a row over 2 m moves it up.
            LargMaille = HauteurCouvreur + 1 - HauteurPlancher;
            distY = distY - (2 - LargMaille) / Coef;
            textHauteur = (distY - distCotY) / 2 + distCotY;
            text = Math.Round(LargMaille * 100).ToString();
            ecrireDxf.AjouterBlockCotationCoupeFlan(distCotX, distX, distCotY, textHauteur, distY, text, nbCote); // boucle sur les cadre de gauche en partant d'en bas
            nbCote++;

            // The overall row uses the same base without the Z_moise_sol term, so it starts
            // Z_moise_sol/Coef lower. It is set 0.5 further right than the chain and passed index
            // -3.
            distCotY = decaY + HtVueDessus + HtVue / 2 - ((HauteurCouvreur + 2) / Coef) / 2 + distPremierPlancher / Coef;
            if (portrait == true)
            { distCotY = distCotY + 6F; }
            if (idFinitionExt == 1)
                distCotY = distCotY + (0.43F / Coef) / 2;

            distX += 0.5F;
            textHauteur = (distY - distCotY) / 2 + distCotY;

            text = Math.Round((HauteurCouvreur + 1) * 100).ToString();
            ecrireDxf.AjouterBlockCotationCoupeFlan(distCotX, distX, distCotY, textHauteur, distY, text, -3);
        }

        /// <summary>
        /// Places the title-block frames (schema, client, characteristics, A4 border, mooring) as
        /// inserts in the document entities. Portrait lines them up on y 0 at x 6.5, 12.75 and 19,
        /// with the A4 frame at the origin. Landscape stacks them at x 27.7 with y 12.35, 6.1 and
        /// 0, and rotates the A4 frame by 90. Each insert gets DXF group code 67 set to 1, which
        /// places an entity in paper space.
        /// </summary>
        private void Cartouches()
        {
            Insert carSchema, carClient, carCarac, carA4;
            float cotSchemaL = 12.75F;

            float cotClientL = 6.5F;
            float cotCaracL = 19;
            float distAmarrageY = 6.5F;
            float distAmarrageX = cotCaracL;

            if (ecrireDxf.portrait)
            {
                carSchema = new Insert("cart_cadre_schema", cotClientL, 0, 0);
                carClient = new Insert("cart_cadre_client", cotSchemaL, 0, 0);
                carA4 = new Insert("cart_cadre_A4", 0, 0, 0);
                // The portrait mooring frame sits at x 18.6, y 6.5; in landscape it moves to x
                // 27.3 − 6.5 = 20.8, y 0.
                distAmarrageX -= 0.4F;
            }
            else
            {
                cotCaracL = 27.3F;
                distAmarrageY = 0;
                distAmarrageX = cotCaracL - cotClientL;

                carSchema = new Insert("cart_cadre_schema", cotCaracL + 0.4F, cotSchemaL - 0.4F, 0);
                carClient = new Insert("cart_cadre_client", cotCaracL + 0.4F, cotClientL - 0.4F, 0);
                carA4 = new Insert("cart_cadre_A4", cotCaracL + 0.4F, 0, 0, 90);
            }


            if (ecrireDxf.portrait)
                carCarac = new Insert("cart_cadre_caracteristique", cotCaracL, 0, 0);
            else
                carCarac = new Insert("cart_cadre_caracteristique", cotCaracL + 0.4F, 0, 0);

            carSchema.InsertData(2, new Data(67, 1));
            carClient.InsertData(2, new Data(67, 1));
            carCarac.InsertData(2, new Data(67, 1));

            ecrireDxf.documentDxf.entities.AddEntity(carSchema);
            ecrireDxf.documentDxf.entities.AddEntity(carClient);
            ecrireDxf.documentDxf.entities.AddEntity(carCarac);

            carA4.InsertData(2, new Data(67, 1));
            ecrireDxf.documentDxf.entities.AddEntity(carA4);

            string codeBlock;
            // The long mooring frame is used for raccord type 1 or a total width over 2.5 m. A 2.0
            // m structure with a 0.7 m overhang gives 2.7, so the long frame; exactly 2.5 keeps
            // the short one.
            if (idTypeRaccordAmarrage == 1 || ((LargeurStructure + LargeurConsoleStabilisateur()) > 2.5))
            {
                codeBlock = "cart_cadre_amarrage";
            }
            else
            {
                codeBlock = "cart_cadre_amarrage_court";
            }

            Insert carAmarrage = new Insert(codeBlock, distAmarrageX, distAmarrageY, 0);
            carAmarrage.InsertData(2, new Data(67, 1));
            ecrireDxf.documentDxf.entities.AddEntity(carAmarrage);
        }

        /// <summary>
        /// Builds a new om_Alsazo from this one's settings. Array fields get new arrays of the same
        /// length filled by CopyTo, so changing an element in the copy leaves the source untouched.
        /// Fields such as cataloguePiece, collecPiece and Consoles are assigned directly.
        /// </summary>
        public override om_Structure copier()
        {
            om_Alsazo copieAlsazo = new om_Alsazo();
            copieAlsazo.cataloguePiece = cataloguePiece;
            copieAlsazo.collecPiece = collecPiece;
            copieAlsazo.isLock = isLock;
            copieAlsazo.NomMateriel = NomMateriel;
            copieAlsazo.Commentaire = Commentaire;
            copieAlsazo.FichierPlan3D = FichierPlan3D;

            copieAlsazo.NomStructure = NomStructure;
            copieAlsazo.NbStructures = NbStructures;
            copieAlsazo.loaded = loaded;
            copieAlsazo.fmEtendu = fmEtendu;
            copieAlsazo.ListeVide = ListeVide;

            copieAlsazo.Largeur = Largeur;
            copieAlsazo.LargeurStructure = LargeurStructure;
            copieAlsazo.LongueurStructure = LongueurStructure;
            copieAlsazo.HauteurPlancher = HauteurPlancher;

            copieAlsazo.idGoupilles = idGoupilles;
            copieAlsazo.typeCalage = typeCalage;

            // Each counter is rebuilt against the copy instead of being shared, keeping its piece
            // and both the automatic and user counts.
            foreach (CompteurPiece nouveauCompteur in mesCompteursPiece)
            {
                CompteurPiece temporaireCompteur = new CompteurPiece(copieAlsazo, nouveauCompteur.piece);
                temporaireCompteur.nombreAuto = nouveauCompteur.nombreAuto;
                temporaireCompteur.nombreUser = nouveauCompteur.nombreUser;
                copieAlsazo.mesCompteursPiece.Add(temporaireCompteur);
            }

            copieAlsazo.AjoutMoiseSol = AjoutMoiseSol;
            copieAlsazo.isAuvent = isAuvent;
            copieAlsazo.Consoles = this.Consoles;
            copieAlsazo.Diag1sur2 = this.Diag1sur2;
            copieAlsazo.indexDiago = this.indexDiago;

            copieAlsazo.idEpingleAuvent = this.idEpingleAuvent;
            copieAlsazo.idFinitionExt = this.idFinitionExt;
            copieAlsazo.idFinitionInt = this.idFinitionInt;
            copieAlsazo.idOrientationGC = this.idOrientationGC;
            copieAlsazo.GCMontage = this.GCMontage;
            copieAlsazo.isGC1m50 = this.isGC1m50;
            copieAlsazo.HauteurCouvreur = this.HauteurCouvreur;
            copieAlsazo.HauteurSupDispo = this.HauteurSupDispo;
            copieAlsazo.hautInfDispo = this.hautInfDispo;
            copieAlsazo.idLargeurMaille = this.idLargeurMaille;
            copieAlsazo.isMoise1m = this.isMoise1m;
            copieAlsazo.Moise1sur2 = this.Moise1sur2;
            copieAlsazo.MontageEPI = this.MontageEPI;
            copieAlsazo.idMontDepExt = this.idMontDepExt;
            copieAlsazo.idMontDepInt = this.idMontDepInt;
            copieAlsazo.PassagePieton = this.PassagePieton;
            copieAlsazo.nbAmarrage = this.nbAmarrage;
            copieAlsazo.NbDegagements = this.NbDegagements;
            copieAlsazo.idTypeAmarrage = this.idTypeAmarrage;

            // These arrays, like tempConsole further down, are copied without a null check, so
            // they must be set on the source. The console, clearance, tempNUPValue and OrdreDegag
            // arrays are copied only when non-null; otherwise the copy keeps its own initial
            // value.
            copieAlsazo.OrdreAcces = new bool[this.OrdreAcces.Length];
            this.OrdreAcces.CopyTo(copieAlsazo.OrdreAcces, 0);

            copieAlsazo.NbAcces = new short[this.NbAcces.Length];
            this.NbAcces.CopyTo(copieAlsazo.NbAcces, 0);

            copieAlsazo.OrdreDiago = new bool[this.OrdreDiago.Length];
            this.OrdreDiago.CopyTo(copieAlsazo.OrdreDiago, 0);

            copieAlsazo.NbDiago = new short[this.NbDiago.Length];
            this.NbDiago.CopyTo(copieAlsazo.NbDiago, 0);

            copieAlsazo.OrdreMailles = new int[this.OrdreMailles.Length];
            this.OrdreMailles.CopyTo(copieAlsazo.OrdreMailles, 0);

            copieAlsazo.NbMailles = new short[this.NbMailles.Length];
            this.NbMailles.CopyTo(copieAlsazo.NbMailles, 0);

            // Stabiliser settings are written member by member into the copy's own stabDroit,
            // stabGauche, stabInterieur and stabExterieur.
            copieAlsazo.stabDroit.active = this.stabDroit.active;
            copieAlsazo.stabDroit.largeur = this.stabDroit.largeur;
            copieAlsazo.stabDroit.hauteur = this.stabDroit.hauteur;
            copieAlsazo.stabDroit.indexLargeur = this.stabDroit.indexLargeur;
            copieAlsazo.stabDroit.indexHauteur = this.stabDroit.indexHauteur;

            copieAlsazo.stabGauche.active = this.stabGauche.active;
            copieAlsazo.stabGauche.largeur = this.stabGauche.largeur;
            copieAlsazo.stabGauche.hauteur = this.stabGauche.hauteur;
            copieAlsazo.stabGauche.indexLargeur = this.stabGauche.indexLargeur;
            copieAlsazo.stabGauche.indexHauteur = this.stabGauche.indexHauteur;

            copieAlsazo.stabInterieur.active = this.stabInterieur.active;
            copieAlsazo.stabInterieur.largeur = this.stabInterieur.largeur;
            copieAlsazo.stabInterieur.hauteur = this.stabInterieur.hauteur;
            copieAlsazo.stabInterieur.indexLargeur = this.stabInterieur.indexLargeur;
            copieAlsazo.stabInterieur.indexHauteur = this.stabInterieur.indexHauteur;

            copieAlsazo.stabExterieur.active = this.stabExterieur.active;
            copieAlsazo.stabExterieur.largeur = this.stabExterieur.largeur;
            copieAlsazo.stabExterieur.hauteur = this.stabExterieur.hauteur;
            copieAlsazo.stabExterieur.indexLargeur = this.stabExterieur.indexLargeur;
            copieAlsazo.stabExterieur.indexHauteur = this.stabExterieur.indexHauteur;

            copieAlsazo.tempConsole = new int[this.tempConsole.Length];
            this.tempConsole.CopyTo(copieAlsazo.tempConsole, 0);

            if (this.ConsoleG_cm != null)
            {
                copieAlsazo.ConsoleG_cm = new float[this.ConsoleG_cm.Length];
                this.ConsoleG_cm.CopyTo(copieAlsazo.ConsoleG_cm, 0);
            }

            if (this.ConsoleI_cm != null)
            {
                copieAlsazo.ConsoleI_cm = new float[this.ConsoleI_cm.Length];
                this.ConsoleI_cm.CopyTo(copieAlsazo.ConsoleI_cm, 0);
            }

            if (this.ConsoleE_cm != null)
            {
                copieAlsazo.ConsoleE_cm = new float[this.ConsoleE_cm.Length];
                this.ConsoleE_cm.CopyTo(copieAlsazo.ConsoleE_cm, 0);
            }

            if (this.ConsoleD_cm != null)
            {
                copieAlsazo.ConsoleD_cm = new float[this.ConsoleD_cm.Length];
                this.ConsoleD_cm.CopyTo(copieAlsazo.ConsoleD_cm, 0);
            }

            // A new list holding the same Maille elements, so adding or removing meshes in the
            // copy leaves the source list as it was.
            copieAlsazo.OrdreMaille = new List<Maille>();
            copieAlsazo.OrdreMaille.AddRange(this.OrdreMaille);

            copieAlsazo.isConsole = this.isConsole;
            copieAlsazo.isOrdreConsole = this.isOrdreConsole;
            copieAlsazo.Panatrap = this.Panatrap;
            copieAlsazo.PassagePieton = this.PassagePieton;
            copieAlsazo.idPlancherTousNiv = this.idPlancherTousNiv;
            copieAlsazo.idProtecCouvreur = this.idProtecCouvreur;
            copieAlsazo.SortieSR = this.SortieSR;
            copieAlsazo.idToleAuvent = this.idToleAuvent;
            copieAlsazo.idTypeAmarrage = this.idTypeAmarrage;
            copieAlsazo.idTypeRaccordAmarrage = this.idTypeRaccordAmarrage;
            copieAlsazo.nbAmarrage = this.nbAmarrage;
            copieAlsazo.typeCalage = this.typeCalage;
            copieAlsazo.idTypeDepart = this.idTypeDepart;
            copieAlsazo.idTypeBase = this.idTypeBase;
            copieAlsazo.idTypeGC = this.idTypeGC;

            if (this.degagementMaille != null)
            {
                copieAlsazo.degagementMaille = new bool[this.degagementMaille.Length];
                this.degagementMaille.CopyTo(copieAlsazo.degagementMaille, 0);
            }
            if (this.hauteurDegagement != null)
            {
                copieAlsazo.hauteurDegagement = new float[this.hauteurDegagement.Length];
                this.hauteurDegagement.CopyTo(copieAlsazo.hauteurDegagement, 0);
            }

            copieAlsazo.isPassagePieton = this.isPassagePieton;
            copieAlsazo.isDegagement = this.isDegagement;
            copieAlsazo.isOrdreMaille = this.isOrdreMaille;
            copieAlsazo.isStabilisateur = this.isStabilisateur;
            copieAlsazo.isPotelet = this.isPotelet;
            copieAlsazo.isPoutre = this.isPoutre;
            copieAlsazo.GCCouvreur = this.GCCouvreur;

            if (this.tempNUPValue != null)
            {
                copieAlsazo.tempNUPValue = new int[this.tempNUPValue.Length];
                this.tempNUPValue.CopyTo(copieAlsazo.tempNUPValue, 0);
            }
            if (this.OrdreDegag != null)
            {
                copieAlsazo.OrdreDegag = new int[this.OrdreDegag.Length];
                this.OrdreDegag.CopyTo(copieAlsazo.OrdreDegag, 0);
            }
            copieAlsazo.cptTempM = this.cptTempM;
            copieAlsazo.orientationPP = this.orientationPP;
            copieAlsazo.fmEtendu = this.fmEtendu;
            copieAlsazo.idTypeConsoleCbb = this.idTypeConsoleCbb;
            copieAlsazo.NomMateriel = this.NomMateriel;
            return copieAlsazo;
        }

        /// <summary>
        /// Adds extra pieces on top of the automatic counts. These are wedges for the chosen
        /// typeCalage, pins or bolts from the counts of specific planks, and, for idTypeGC 0,
        /// assembly guard rails from the length and width. Each addition passes a reference, a
        /// label, a quantity and 0 to addPieceCompteurs.
        /// </summary>
        public void ajouterPieceSupplementaire()
        {
            int qteObligatoire = 0;
            string codeCal = "";
            string refCal = "";

            // Types 2 and 3 use the same madrier wedge reference. A typeCalage above 3 matches no
            // case and reaches addPieceCompteurs with empty codes.
            if (typeCalage > 0)
            {
                switch (typeCalage)
                {
                    //Calage Classique
                    case 1:
                        codeCal = "cal2020";
                        refCal = "NC0169";
                        break;
                    //Calage Madriers
                    case 2:
                        codeCal = "calmad721";
                        refCal = "NC0167";
                        break;
                    //Calage 3 Madriers
                    case 3:
                        codeCal = "calmad721";
                        refCal = "NC0167";
                        qteObligatoire *= 3;
                        break;
                }
                addPieceCompteurs(refCal, codeCal, qteObligatoire, 0);
            }
            int nbGoupilleObligatoire = 0;
            int nbGoupilleSObligatoire = 0;
            // Plank counts are summed only when a pin type is set. The four references add to the
            // pin or bolt total, and 240000-0 adds to the S.60 total.
            if (this.idGoupilles > 0)
            {
                foreach (CompteurPiece planche in mesCompteursPiece)
                {
                    if (planche.piece.Reference == "250101-3" || planche.piece.Reference == "250102-1" || planche.piece.Reference == "250103-9" || planche.piece.Reference == "253027-7")
                    {
                        nbGoupilleObligatoire += planche.nombreAuto;
                    }
                    if (planche.piece.Reference == "240000-0")
                    {
                        nbGoupilleSObligatoire += planche.nombreAuto;
                    }
                }
            }
            if (idGoupilles == 1)
            {
                addPieceCompteurs(Code_GoupilleS, "GOUPILLE S", nbGoupilleObligatoire, 0);
            }
            else if (idGoupilles == 2)
            {
                addPieceCompteurs("NS2070-1", "Boulons 10x70", nbGoupilleObligatoire, 0);
            }
            // Added whatever idGoupilles is, with a count of 0 when no pin type is set.
            addPieceCompteurs("270009-4", "GOUPILLE S.60", nbGoupilleSObligatoire, 0);

            if (this.idTypeGC == 0)
            {
                float l = float.Parse(LongueurStructure.ToString());
                float la = float.Parse(LargeurStructure.ToString());
                // Along the length, whole 1.33 m stretches give 1.30 m rails and the remainder
                // gives 0.90 m rails. For l = 5: 5/1.33 = 3.76 → 3, and (5 − 3.99)/0.9 = 1.12 → 1.
                int nb130 = Int32.Parse((Math.Truncate(l / 1.33)).ToString());
                int nb90 = Int32.Parse((Math.Truncate((l % 1.33) / 0.9)).ToString());
                int nb130la = 0;
                int nb90la = 0;
                // A width of 0.70 adds two dedicated 0.70 rails and no width rails to the counts
                // below. A width of 2.00 adds four 0.90 rails. Any other width uses the same split
                // doubled, so 1.00 gives 0 long and 2 short.
                if (la == 0.7f)
                { //0.7
                    addPieceCompteurs("241007-4", "GC SECU RET 0.70 MONTAGE/EXPLO", 2, 0);
                }
                else if (la == 2f)
                { //2.00
                    nb90la = 4;
                }
                else
                {
                    nb130la = Int32.Parse(((Math.Truncate(la / 1.33)) * 2).ToString());
                    nb90la = Int32.Parse(((Math.Truncate((la % 1.33) / 0.9)) * 2).ToString());
                }
                addPieceCompteurs("023699-2", "GC de montage de 1.30 m", (nb130 + nb130la), 0);
                addPieceCompteurs("023705-7", "GC de montage de 0.90 m", (nb90 + nb90la), 0);

            }
        }

    }
}
