/*
 * Builds a DXF drawing in two stages. First, an in-memory document is filled with sections, a
 * layer table, blocks copied from the library .dxf files under Constante.CheminBase\bibli_dxf,
 * dimension blocks and inserts; copied handles are renumbered through ToolBox.getCode5 and part
 * quantities are reported to the om_Structure. Second, EcrireDansGabarit streams the template
 * _gabarit.dxf into the output, rewriting header, viewport, layer, block-record, title-block text
 * and plot-setting values, and splicing the generated tables, blocks, entities and objects in at
 * fixed markers. documentDxf must be assigned and CreationDxf called before blocks or layers are
 * added, and DefinirCodeCinq must run before EcrireDansGabarit because the handle seed written
 * there comes from Constante.LastCodeDXF.
 */
namespace Noemi.Metier
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Text;
    using Noemi.DXF;
    using Noemi.Utilitaires;

    // en DXF, la largeur est selon Y, l'altitude est selon Z et la profondeur est selon X
    public class om_CreaDxf
    {
        // La resources manager
        private System.Resources.ResourceManager maRM;
        public int lastCodeDXF;
        public float Z_VP = 0f;
        /// <summary>
        /// Stays null until the caller assigns a Document. CreationDxf, CopierFichier, AddEntity
        /// and the writing methods all dereference it, so it must be set first.
        /// </summary>
        public Document documentDxf = null;
        /// <summary>
        /// Holds the title-block values. EcrireDansGabarit substitutes them for the champ_
        /// placeholders found in the template's MTEXT records. It is created in the constructor, so
        /// it is never null unless replaced.
        /// </summary>
        public Cartouche_Param cartouche = null;
        /// <summary>
        /// Selects the insert positions and viewport placement in BlockEPVue3D. It also selects the
        /// orientation value written into the rewritten plot settings: 0 when true, 1 when false.
        /// </summary>
        public bool portrait { get ; set ; }
        /// <summary>
        /// Receives every part count through addPieceCompteurs and addPieceDXFCompteurs. Its
        /// runtime type (om_TaldaNor, om_Tourechaf, om_Circulaire) also selects title-block wording
        /// and the viewport target.
        /// </summary>
        protected om_Structure structure = null;
        /// <summary>
        /// The LAYER table created in CreationDxf. Layers read from library files, addLayer and
        /// GelerCalqueGabarit all work on this same instance, which stays null until CreationDxf
        /// runs.
        /// </summary>
        protected Table tableLayer;
        public string NomPlan = "";

        /// <summary>
        /// Filled by LireGabaritCalqueAGele with one value per matching layer record of the
        /// template. That method stops only once exactly four entries are present.
        /// </summary>
        public List<string> CalqueGele = new List<string>();
        /// <summary>
        /// Root of a two-level tree. Each nested library block copied by CopierFichier adds one
        /// child here, holding the parts found in that file with their codes and quantities.
        /// decBlocksImb and the plancher list methods read it back.
        /// </summary>
        public Liste_Imbrik blocksImb = new Liste_Imbrik();

        /// <summary>
        /// Sets up only the resource manager, the structure reference and an empty title block. No
        /// DXF document or layer table exists until the caller assigns documentDxf and calls
        /// CreationDxf.
        /// </summary>
        public om_CreaDxf(om_Structure structure)
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            this.structure = structure;
            cartouche = new Cartouche_Param();
        }
        public void LireGabaritCalqueAGele()
        {
            /* Ouvre un fichier DXF nommé "_gabarit.dxf" dans le répertoire de base de l'application (Constante.CheminBase + "\\bibli_dxf\\").
                *  Lit ligne par ligne le fichier jusqu'à ce que 4 calques aient été ajoutés à la liste CalqueGele.
                *  Filtre les lignes "LAYER" pour identifier les définitions de calques.
                *  Teste si le nom du calque est parmi "BATSOL", "BATMUR", "BATEO" ou "Y Repere amarrage". 
                */
            // Lire le gabarit pour récupérer les calques à geler
            using (StreamReader srGabarit = new StreamReader(Constante.CheminBase + "\\bibli_dxf\\_gabarit.dxf"))
            {
                // Reads the template in DXF order, where each group code line is followed by its
                // value line. The two lines read after a LAYER marker therefore give the value
                // that is kept as the entry.
                string ligne = string.Empty;
                string nomCalcul = string.Empty;
                // The loop ends only when four entries have been added. The template must hold at
                // least four records whose names match one of the four listed, because each
                // duplicate match also counts toward the four.
                while (CalqueGele.Count != 4)
                {
                    ligne = srGabarit.ReadLine();
                    if (ligne.Equals("LAYER"))
                    {
                        // The first read passes the group code line and the second reads its
                        // value. That value is kept before the scan moves on to the record's name.
                        ligne = srGabarit.ReadLine();
                        ligne = srGabarit.ReadLine();
                        nomCalcul = ligne;
                        // Skips forward to the layer-record subclass marker. In the record, the
                        // name follows two lines later, after its group code 2 line.
                        while (!ligne.Equals("AcDbLayerTableRecord"))
                        {
                            ligne = srGabarit.ReadLine();
                        }
                        ligne = srGabarit.ReadLine();
                        ligne = srGabarit.ReadLine();
                        // The comparison is exact and case-sensitive. A layer named "batsol" in
                        // the template would not be counted.
                        if (ligne.Equals("BATSOL") || ligne.Equals("BATMUR") || ligne.Equals("BATEO") || ligne.Equals("Y Repere amarrage"))
                        {
                            // Adds the value read two lines after the LAYER marker, not the
                            // matched layer name itself.
                            CalqueGele.Add(nomCalcul);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Creates empty tables, blocks, entities and objects sections and hangs them on
        /// documentDxf. It must precede CopierFichier, addLayer and GelerCalqueGabarit, which use
        /// documentDxf.blocks and tableLayer.
        /// </summary>
        public void CreationDxf()
        {
            Tables tables = new Tables();
            documentDxf.SetTables(tables);
            Blocks blocks = new Blocks();
            documentDxf.SetBlocks(blocks);
            Entities entities = new Entities();
            documentDxf.SetEntities(entities);
            Objects objects = new Objects();
            documentDxf.SetObjects(objects);

            // The layer table is added first. BlockEPVue3D reads documentDxf.tables.elements[0] as
            // the layer table, so other tables must not be inserted ahead of it.
            tableLayer = new Table("LAYER");
            documentDxf.tables.addTable(tableLayer);
        }
        /// <summary>
        /// Copies a block whose nesting is looked up in the nested-block list.
        /// </summary>
        public bool CopierFichier(string nomFichier)
        {
            // isBlocImbrique decides from the name alone whether the file is read as a nested
            // block, whose parts are recorded in blocksImb, or as a plain block.
            return CopierFichier(nomFichier, isBlocImbrique(nomFichier));
        }


        /// <summary>
        /// Returns true only when the library file was found and parsed without an exception. An
        /// empty name, an already loaded block, a missing file or a read error all give false; a
        /// read error is also shown and pushed as a NoemiError.
        /// </summary>
        public bool CopierFichier(string nomFichier, bool imbrique)
        {
            bool copieReussie = false; //var d'initialisation au retour de la fonciton
            if (!string.IsNullOrEmpty(nomFichier))
            {
                // NomBlocs is compared against the upper-case name, so a block is copied once per
                // drawing. For example, a second call for "LC150" returns false, while the two
                // names tested here are re-read on every call.
                if ((!documentDxf.blocks.NomBlocs.Contains(nomFichier.ToUpper()) || nomFichier.ToLower() == "panta10060e".ToLower() || nomFichier.ToLower() == "EchTrap".ToLower()))
                {
                    // The path is built with backslashes under the library folder, with the block
                    // name used as the file name.
                    string fichierDxf = Constante.CheminBase + "\\bibli_dxf\\" + nomFichier + ".dxf";
                    // Windows finds the file whatever the case of the name (LC150.dxf for "lc150");
                    // a case-sensitive file system is searched for it.
                    if (!File.Exists(fichierDxf))
                        fichierDxf = Array.Find(Directory.GetFiles(Constante.CheminBase + "\\bibli_dxf"), f => string.Equals(Path.GetFileName(f), nomFichier + ".dxf", StringComparison.OrdinalIgnoreCase)) ?? fichierDxf;
                    // When neither the exact name nor a case-insensitive match exists in the
                    // folder, nothing is read and the method returns false.
                    if (File.Exists(fichierDxf))
                    {
                        try
                        {
                            using (StreamReader srDxf = new StreamReader(fichierDxf))
                            {
                                // The layer reader and the block readers share one StreamReader.
                                // Layers must therefore be read first, and the block parser
                                // continues from the line where the layer table ended.
                                ChargerCalqueFromBlock(tableLayer, srDxf);

                                if (imbrique)
                                {
                                    // A new child is appended for this file with a quantity of 1.
                                    // Index Count-1 below refers to that child until the next
                                    // CopierFichier call appends another.
                                    blocksImb.Add(new Liste_Imbrik(nomFichier, 1));
                                    // Fills the new child with the parts found in the file's
                                    // blocks and adds those blocks to the document.
                                    ChargerBlocksImbriques(srDxf, nomFichier, blocksImb.mesPiecesImbriquees[blocksImb.mesPiecesImbriquees.Count-1]);

                                    // Each part found in the nested file is followed up. Panel
                                    // parts are loaded as nested blocks in their own right; every
                                    // other part re-enters this method for the same file as a
                                    // plain block, and the already-loaded check decides whether
                                    // anything more is read.
                                    foreach (Liste_Imbrik li in blocksImb.mesPiecesImbriquees[blocksImb.mesPiecesImbriquees.Count-1].mesPiecesImbriquees)
                                    {
                                        // Only "panta10060e" is compared exactly. The two prefixes
                                        // are compared on the lower-case designation.
                                        if (li.Designation == "panta10060e" || li.Designation.ToLower().StartsWith("pantb") || li.Designation.ToLower().StartsWith("panatrap"))
                                        {
                                            // The recursive copy uses Design, the block name
                                            // stored for the part, rather than Designation. This
                                            // matters because the file to open is named after the
                                            // block.
                                            CopierFichier(li.Design, true);
                                        }
                                        else
                                        {
                                            CopierFichier(nomFichier, false);
                                        }
                                    }
                                }
                                else
                                {
                                    // Plain blocks are parsed without recording sub-parts. Their
                                    // part codes are still registered from ATTDEF "Code" tags in
                                    // CreaBlock.
                                    ChargerBlocks(srDxf, nomFichier);
                                }
                                // This is reached only if every read above completed, so any
                                // exception leaves the result false.
                                copieReussie = true;
                            }
                        }
                        catch (Exception exc)
                        {
                            // The message names the method and the library file, so the user can
                            // see which .dxf failed. The exception is not rethrown, and the caller
                            // only sees false.
                            NoemiError err = new NoemiError(maRM.GetString("Erreur"), "Noemi.Metier.om_CreaDxf.LireFichier()", exc.Message + "\n" + nomFichier + ".dxf");
                            err.ShowError();
                            err.PushError();
                        }
                    }
                }
            }
            return copieReussie;
        }
        public void LireFichierSolMur()
        {
            /* Crée un bloc DXF nommé "BlockMur" qui contient une référence à une entité nommée "Mur" à la position (0, 0, 0).
             * Crée un bloc DXF nommée "BlockMurEO" qui contient une référence à une entité nommée "MurEO" à la position (0, 0, 0).
             * Crée un bloc DXF nommé "BlockSol" qui contient une référence à une entité nommée "Sol" à la position (0, 0, 0).
             * Ajoute les trois blocs créés à l'objet document DXF "documentDxf" à l'aide de la méthode "addBlock".
             */
            Block blockMur = new Block("BlockMur");
            // Each wrapper block holds a single insert at the origin. The referenced blocks Mur,
            // MurEO and Sol must be defined in the drawing for the wrappers to show anything.
            blockMur.AddEntity(new Insert("Mur", 0, 0, 0));
            documentDxf.blocks.addBlock(blockMur);
            Block blockMurEO = new Block("BlockMurEO");
            blockMurEO.AddEntity(new Insert("MurEO", 0, 0, 0));
            documentDxf.blocks.addBlock(blockMurEO);
            Block blockSol = new Block("BlockSol");
            blockSol.AddEntity(new Insert("Sol", 0, 0, 0));
            documentDxf.blocks.addBlock(blockSol);
        }

        public void DefinirCodeCinq()
        {
            /* le code 5 correspond à l'identifiant unique de chaque entité dans un fichier DXF.
             * Par exemple, si le fichier DXF contient déjà des entités avec des identifiants jusqu'à 1000, il est important de choisir un code de départ supérieur à 1000 pour éviter les conflits.
             */

            using (StreamReader srGabarit = new StreamReader(Constante.CheminBase + "\\bibli_dxf\\_gabarit.dxf"))
            {
                // Reads the template only to find the $HANDSEED header variable. It does not write
                // anything.
                string gab = srGabarit.ReadLine();
                // Trouver dans $HANDSEED la dernière valeur que l'utilisateur aura alors définie comme le premier code 5 utile en partant de la borne 1 XX XX ( borne entière dans le domaine réservé par autocad).
                while (gab !="$HANDSEED")
                {
                    gab = srGabarit.ReadLine();
                }
                // The first read passes the group code line and the second reads the handle value,
                // written as hexadecimal text.
                gab = srGabarit.ReadLine();
                // For example, a value of "1F4" parses to 500. EcrireDansGabarit later writes 500
                // + 300000 back as the new seed.
                gab = srGabarit.ReadLine();
                // On stock le code retrouver
                Constante.LastCodeDXF = Int32.Parse(gab, System.Globalization.NumberStyles.HexNumber);
            }
        }

        /// <summary>
        /// Every entity added through this method also updates the part counts. Dimension and
        /// title-block entities are added directly to documentDxf.entities and bypass this count.
        /// </summary>
        public void AddEntity(Entity myEntity)
        {
            // The entity is stored before counting, so it is written even when its designation
            // matches no known part.
            documentDxf.entities.AddEntity(myEntity);
            decBlocksImb(myEntity);
        }

        /// <summary>
        /// Parcourt la liste des blocs imbriqués pour ajouter les informations sur les pièces compteur 
        /// (Code GAE, quantité, type)à la structure principale.
        /// </summary>
        
        public void decBlocksImb(Entity myEntity)
        {
            // The value held at data index 4 of the entity is used as the designation. It is
            // compared exactly with the Designation of each nested-block entry.
            string Design = myEntity.GetData(4).value.ToString();
            // Only designations recorded by a nested copy are looked up in the tree. Anything else
            // falls to the final else branch and counts as a single plain piece.
            if(blocksImb.mesPiecesImbriquees.Exists(p => p.Designation == Design))
            {
                // Panel designations containing "pantb" take their own branch. There, each
                // matching entry contributes all of its sub-parts.
                if(Design.ToLower().Contains("pantb"))
                {
                    // suppr starts at the number of top-level entries and is decremented for each
                    // non-matching one. For example, with three entries and one match it ends at
                    // 1, and it ends at 0 only when no entry matched.
                    int suppr = blocksImb.mesPiecesImbriquees.Count;
                    foreach(Liste_Imbrik li in blocksImb.mesPiecesImbriquees)
                    {
                        // This branch compares the lower-cased entry name with Design as given. A
                        // mixed-case Design passes the exact Exists test above but matches nothing
                        // here, which leaves suppr at 0.
                        if(li.Designation.ToLower() == Design)
                        {
                            foreach(Liste_Imbrik li2 in li.mesPiecesImbriquees)
                            {
                                // Sub-parts are counted with their own quantity nb under the
                                // lower-case block name.
                                structure.addPieceCompteurs(li2.CodeGAE, li2.Design.ToLower(), li2.nb,0);
                            }
                        }
                        else
                        {
                            suppr--;
                        }
                    }
                    if(suppr == 0)
                    {
                        // When no entry matched, the designation is recorded with no code and a
                        // quantity of 0.
                        structure.addPieceDXFCompteurs("", Design, 0,0);
                    }
                }
                else
                {
                    // Every entry whose Designation equals Design exactly contributes its
                    // sub-parts. If the same nested block was copied twice, its parts are counted
                    // twice.
                    foreach (Liste_Imbrik li in blocksImb.mesPiecesImbriquees)
                    {
                        if (li.Designation == Design)
                        {
                            // This family mirrors most of the name rules in isBlocImbrique. For
                            // these blocks, every sub-part is counted as recorded, with its own
                            // code, designation and quantity.
                            if (li.Designation.StartsWith("TOEC-PT") || li.Designation.StartsWith("dpt")
                               || li.Designation.StartsWith("dpTC") || li.Designation.StartsWith("mpa")
                               || System.Text.RegularExpressions.Regex.IsMatch(li.Designation, "^p[l0-9]")
                               || System.Text.RegularExpressions.Regex.IsMatch(li.Designation, "^t[0-9]")
                               || System.Text.RegularExpressions.Regex.IsMatch(li.Designation, "^nt[0-9]")
                               || System.Text.RegularExpressions.Regex.IsMatch(li.Designation, "^pt[0-9]")
                               || System.Text.RegularExpressions.Regex.IsMatch(li.Designation, "^ap[0-9]{3}sg")
                               || li.Designation.StartsWith("SC_BlocPlancherHaut") || li.Designation.StartsWith("TC4960_")
                               || li.Designation.StartsWith("escalu650vol-") || li.Designation.StartsWith("ESCALU650-")
                               || li.Designation.StartsWith("escc10m")
                               || li.Designation.StartsWith("gcgm") || li.Designation.StartsWith("esc150")
                               || li.Designation.StartsWith("esc200") || li.Designation.StartsWith("gcpm")
                               || li.Designation.StartsWith("TOEC-p") || li.Designation.StartsWith("TOEC-dTC")
                               || li.Designation.StartsWith("TCOL-CONTREVENTEMENT"))
                            {
                                foreach (Liste_Imbrik li2 in li.mesPiecesImbriquees)
                                {
                                    structure.addPieceCompteurs(li2.CodeGAE, li2.Designation, li2.nb,0);
                                }
                            }
                            else
                            {
                                // For other nested blocks, the sub-parts are filtered. Some are
                                // skipped, some are replaced by fixed codes, and the rest are
                                // counted by name only.
                                foreach (Liste_Imbrik li2 in li.mesPiecesImbriquees)
                                {
                                    // These designations are kept out of the general count.
                                    // panta10060e and blochmad721 are handled by the fixed-code
                                    // branches below, while "ti" and "pl" sub-parts are not
                                    // counted at all.
                                    if (li2.Designation != "blochmad721" && li2.Designation != "panta10060e"
                                       && !li2.Designation.StartsWith("ti") && !li2.Designation.StartsWith("pl"))
                                    {
                                        if (li2.Designation.ToLower().Contains("panatrap"))
                                        {
                                            // A panatrap sub-part counts once under its block
                                            // name, whatever its recorded nb.
                                            structure.addPieceCompteurs(li2.CodeGAE, li2.Design, 1,0);
                                        }
                                        else if(li2.Designation.Equals("EpingleaToleTELTARIX"))
                                        {
                                            // The listed sheet and pin designations keep their
                                            // code and recorded quantity.
                                            structure.addPieceCompteurs(li2.CodeGAE, li2.Designation, li2.nb,0);
                                        }
                                        else if(li2.Designation.Equals("EpingleMILLS"))
                                        {
                                            structure.addPieceCompteurs(li2.CodeGAE, li2.Designation, li2.nb,0);
                                        }
                                        else if(li2.Designation.Equals("TOLEIVOIRE2.20ONDULEE"))
                                        {
                                            structure.addPieceCompteurs(li2.CodeGAE, li2.Designation, li2.nb,0);
                                        }
                                        else if(li2.Designation.Equals("ToleBacAcier2.12x1.00"))
                                        {
                                            structure.addPieceCompteurs(li2.CodeGAE, li2.Designation, li2.nb,0);
                                        }
                                        else if(li2.Designation.Equals("ToleBacAcier2.20x1.00"))
                                        {
                                            structure.addPieceCompteurs(li2.CodeGAE, li2.Designation, li2.nb,0);
                                        }
                                        else
                                        {
                                            // Any other sub-part is recorded with no code under
                                            // its lower-case designation. This is the same path
                                            // plain DXF pieces take.
                                            structure.addPieceDXFCompteurs("", li2.Designation.ToLower(), li2.nb,0);
                                        }
                                    }
                                    else if (li2.Designation == "panta10060e")
                                    {
                                        // One panta10060e sub-part is counted as two fixed-code
                                        // pieces, one of each, instead of its own entry.
                                        structure.addPieceCompteurs("120780-2", "panta10060", 1,0);
                                        structure.addPieceCompteurs("120755-4", "EchTrap", 1,0);
                                    }
                                    else if (li2.Designation == "blochmad721")
                                    {
                                        // One blochmad721 sub-part counts as three pieces of the
                                        // fixed code.
                                        structure.addPieceCompteurs("NC0167", "calmad721", 3,0);
                                    }
                                }
                            }                      
                        }
                    }
                }
            }
            else
            {
                // Entities whose designation is not a nested block count as one piece with no
                // code.
                structure.addPieceDXFCompteurs("", Design,1,0);
            }
        }
        
        //renvoi true si le bloc doit être imbriqué pour recup des pieces
        public bool isBlocImbrique(string bloc)
        {
            bool res = false;
            // Matching is case-sensitive and anchored at the start of the name. For example,
            // "dpt12" and "t300" are nested, while "T300" and "xt3" are not.
            res = (bloc.StartsWith("TOEC-PT") || bloc.StartsWith("dpt") || bloc.StartsWith("dpTC")
                        || bloc.StartsWith("mpa") || System.Text.RegularExpressions.Regex.IsMatch(bloc, "^p[l0-9]")
                        || System.Text.RegularExpressions.Regex.IsMatch(bloc, "^t[0-9]")
                        || System.Text.RegularExpressions.Regex.IsMatch(bloc, "^nt[0-9]")
                        || System.Text.RegularExpressions.Regex.IsMatch(bloc, "^pt[0-9]")
                        || System.Text.RegularExpressions.Regex.IsMatch(bloc, "^ap[0-9]{3}sg")
                        || bloc.StartsWith("SC_BlocPlancherHaut") || bloc.StartsWith("TC4960_")
                        || bloc.StartsWith("escalu650vol-") || bloc.StartsWith("ESCALU650-")
                        || bloc.StartsWith("escc10m") 
                        || bloc.StartsWith("gcgm") || bloc.StartsWith("esc150") || bloc.StartsWith("esc200") || bloc.StartsWith("gcpm")
                        || bloc.Equals("blochmad721") || bloc.Equals("panta10060e") || bloc.StartsWith("ti") || bloc.StartsWith("pantb")
                        || bloc.StartsWith("amcourt") || bloc.StartsWith("amlong") || bloc.StartsWith("SC_Amarrage") || bloc.StartsWith("pl")
                        || bloc.StartsWith("TOEC-p") || bloc.StartsWith("TOEC-dTC") || bloc.StartsWith("TCOL-CONTREVENTEMENT"));

            // Names starting with "pl" are decided by length alone, overriding the test above.
            // "pl12" (4 characters) is plain, while "pl1234" (6 characters) is nested.
            if (bloc.StartsWith("pl"))
            {
                res = (bloc.Length > 5);
            }

            return res;
        }
        
        //renvoit la liste des noms de planchers presents dans une liste imbrique
        public List<string> getListePlancher(Liste_Imbrik pieceImb, string bloc)
        {
            List<string> res = new List<string>();
            // A match does not stop the loop, so several entries with the same name all contribute
            // their leaves.
            foreach(Liste_Imbrik li in pieceImb.mesPiecesImbriquees)
            {
                if(li.Designation == bloc)
                {
                    res.AddRange(getListePlancherImb(li));
                }
                else
                {
                    res.AddRange(getListePlancher(li, bloc));
                }
            }
            return res;
        }
        //renvoi tout les noms de planchers presents dans un bloc imbrique
        public List<string> getListePlancherImb(Liste_Imbrik pieceImb)
        {
            List<string> res = new List<string>();
            foreach(Liste_Imbrik li in pieceImb.mesPiecesImbriquees)
            {
                if(li.mesPiecesImbriquees.Count > 0)
                {
                    res.AddRange(getListePlancherImb(li));
                }
                else
                {
                    // For example, a leaf with nb 3 and Design "x" adds "x" three times. A leaf
                    // with nb 0 or less adds nothing.
                    for(int i = li.nb; i>0; i--)
                    {
                        res.Add(li.Design);
                    }
                }
            }
            return res;
        }

        private void ChargerBlocks(StreamReader sr, string nomBlok)
        {
            /* 
             * Charge et analyse un fichier DXF pour extraire les définitions de blocs ([Block] ... [EndBlk]).
             * Pour chaque bloc trouvé, il récupère le nom et le contenu du bloc.
             * Ensuite, il ajoute ces blocs à un objet documentDxf pour pouvoir les utiliser plus tard.
             * Enfin, il appelle CreaBlock(sr, nomBlok) pour créer un bloc avec un nom spécifique.
             */
            string attribut;
		    // attribut and valeur are always read as a pair: a group code line, then its value
		    // line.
		    string valeur;

            //On enlève la première ligne sans intêret
            string line = sr.ReadLine();

            /* 
             * 2020-10-15
             * Le fichier DXF a la fin mal formée (suppression des valeurs attribuées aux variables.
             * Du coup le programme sortait sur exception.
             * Horrible, mais ça passe en ajoutant la condition !sr.EndOfStream
             */
            if (sr.EndOfStream)
                throw new InvalidDataException(maRM.GetString("fichierCorrompu"));

		    // At most seven further lines are searched for the BLOCK marker. If none is found, the
		    // block loop is skipped and the rest of the file goes straight to CreaBlock.
		    int nbLigne = 0;
		    while (line != "BLOCK") // evite de lire les blocs ENDBLK dans la balise ou energielib se ballade
		    {
			    line = sr.ReadLine();
			    nbLigne++;
			    if (nbLigne >= 7)
				    break;
		    }
            /*
             * note 2013-02-05 10h13
             * Problème dans le cadre de l'intégration des spécificités de chaque société.
             * Dans certains gabarits les diag cadre dans le bloc __SOL sont mises en Multi-Texte, difficilement gérable avec le dxf
             * Du coup pour résoudre le problème, on sépare l'intérieur (ce qui est inframable à l'intérieur) des blocs, et on y rajoute les propriétés.
             */
            while (line == "BLOCK" && !sr.EndOfStream)
            {

                // One Block is created per BLOCK record of the library file.
                DXF.Block block = new DXF.Block();


                // Lecture du nom du bloc
                while (line != "2")
                {
                    line = sr.ReadLine();
                }

                line = sr.ReadLine();
                // The line after the first group code 2 line is taken as the block name. The same
                // text is also given to setCodesFinaux.
                block.SetName(line);
                block.setCodesFinaux(line);

                // On lit jusqu'au prochain bloc, enfin, on s'arrête à la première entité du bloc
                while ((line != "" || sr.Peek().ToString() != "48") && !sr.EndOfStream)
                {
                    line = sr.ReadLine();
                }

                // Entities are read only when the header scan did not stop on an ENDBLK line.
                // Otherwise the block stays empty.
                if (line != "ENDBLK")
                {
                    // La première entité du bloc
                    // On crée une lecture en // pour compte la ligne suivante (pour être sur d'arriver à lire la ligne précédemment attribuée à ValLigne
                    attribut = sr.ReadLine();
                    valeur = sr.ReadLine();

                    StringBuilder str = new StringBuilder();

                    // Pairs are copied until the value ENDBLK. The 0/ENDBLK pair itself is not
                    // stored in the block.
                    while (valeur != "ENDBLK" && !sr.EndOfStream)
                    {

                        // Handles must be unique within a DXF file. Each group 5 value from the
                        // library is therefore replaced by a fresh one from ToolBox.getCode5, so a
                        // file copied next to others keeps distinct handles.
                        if (attribut == "5")
                        {
                            valeur = Noemi.Utilitaires.ToolBox.getCode5();
                        }

                        // Each line is stored followed by "\n", so the stored text mirrors the
                        // file's line layout.
                        str.Append(attribut);
                        str.Append("\n");
                        str.Append(valeur);
                        str.Append("\n");

                        attribut = sr.ReadLine();
                        valeur = sr.ReadLine();

                    }

                    // The last "\n" is trimmed. For example, "0\nLINE\n" becomes "0\nLINE"; any
                    // stored pair gives at least four characters, so shorter text means no
                    // entities.
                    if (str.Length > 2)
                        block.Entitees = str.ToString().Substring(0, str.Length - 1);
                    else
                        block.Entitees = "";
                }
                // On rajoute le bloc à la liste des bloks

                documentDxf.blocks.addBlock(block);

                // The two reads move past the end marker. The loop continues only if the second
                // line read is another BLOCK; otherwise the remainder of the file goes to
                // CreaBlock.
                line = sr.ReadLine();
                line = sr.ReadLine();
            }
            // Crée le bloc principal à partir du reste du fichier
            CreaBlock(sr, nomBlok);
        }

        private void CreaBlock(StreamReader sr, string nom)
        {
            // The main block of a plain library file takes the file's block name, so inserts of
            // that name draw these entities.
            DXF.Block block = new DXF.Block(nom);
            StringBuilder str = new StringBuilder();
            String ligne1 = "", ligne2 = "", nomPiece = "";

            // The reader must still have lines left after the block definitions.
            if (sr.EndOfStream)
                throw new InvalidDataException(maRM.GetString("fichierCorrompu"));

            // Four lines are skipped by position and are not stored in the block.
            for (int i = 0; i < 4; i++)
            {
                sr.ReadLine();
            }
            ligne1 = sr.ReadLine();
            ligne2 = sr.ReadLine();
           
            // Pairs are stored until a code 0 line followed by ENDSEC, which ends the section.
            while (ligne1 != "0" || ligne2 != "ENDSEC")
            {
                str.Append(ligne1);
                str.Append("\n");
                str.Append(ligne2);
                str.Append("\n");

                // The pairs of an ATTDEF record are walked one by one. This is needed to pick up
                // the part code carried by an attribute tagged "Code".
                if (ligne2 == "ATTDEF")
                {
                    ligne1 = sr.ReadLine();
                    ligne2 = sr.ReadLine();
                    // The inner loop stops at the next ATTDEF value or at the section end. The
                    // pair it stops on is stored by the outer loop, which then handles a following
                    // ATTDEF the same way.
                    while (ligne2 != "ATTDEF" && (ligne1 != "0" || ligne2 != "ENDSEC") && !sr.EndOfStream)
                    {
                
                        if (ligne1 == "5")
                        {
                            ligne2 = Noemi.Utilitaires.ToolBox.getCode5();
                        }

                        // The group 1 value is remembered so that a later "Code" tag can use it.
                        // This relies on the value pair preceding the tag pair within the record.
                        if (ligne1 == "1")
                        {
                            nomPiece = ligne2;
                        }

                        if (ligne1 == "2")
                        {
                            // The tag is compared ignoring case. The part code is registered
                            // against this file's block name with a quantity of 0.
                            if (ligne2.ToUpper() == "Code".ToUpper())
                            {
                                structure.addPieceDXFCompteurs(nomPiece, nom,0,0);
                            }
                        }
                        str.Append(ligne1);
                        str.Append("\n");
                        str.Append(ligne2);
                        str.Append("\n");
                        ligne1 = sr.ReadLine();
                        ligne2 = sr.ReadLine();
                    }
                }
                else
                {
                    ligne1 = sr.ReadLine();
                    ligne2 = sr.ReadLine();
                    // En cas d'entitée ayant un handle, changer le code associé en utilisant le curseur de lecture.
                    if (ligne1 == "5")
                    {
                        ligne2 = Noemi.Utilitaires.ToolBox.getCode5();
                    }
                }
            }

            // An empty section leaves str empty. Substring(0, -1) then throws
            // ArgumentOutOfRangeException, which reaches the handler in CopierFichier.
            block.Entitees = str.ToString().Substring(0, str.Length - 1);
            documentDxf.blocks.addBlock(block);
        }

        private void ChargerBlocksImbriques(StreamReader sr, string nomBlok, Liste_Imbrik tab)
        {
            /* 
             * Charge les blocs DXF, en particulier ceux imbriqués, à partir d’un fichier DXF externe.
             * Extrait les blocs imbriqués ([Block] ... [EndBlk]).
             * Récupère le nom, les attributs et les contenus des blocs imbriqués.
             * Ajoute ces blocs à la structure de données documentDxf.blocks.
             * Appelle CreaBlockImbriques(sr, nomBlok, tab, sousPieces, stemp) pour générer les blocs imbriqués proprement dits.
             */
			string attribut;
			// As in ChargerBlocks, attribut and valeur always hold one group code line and its
			// value line.
			string valeur;
            // Holds the latest group 1 value. A following "Code" or "Designation" tag assigns it
            // to the current block's column of stemp.
            string nomPiece = "";

            // Counts only blocks that have entities, and serves as the column index into stemp.
            int pieceSimple = 0;
            // Collects sub-part tag names from every block of the file. CreaBlockImbriques
            // compares these against the group 2 values of the main block to choose how quantities
            // are derived.
            List<string> sousPieces = new List<string>();

            // Row 0 holds the designation, row 1 the part code and row 2 the block name. The 40
            // columns allow at most 40 blocks with entities; a 41st throws at SetValue and ends in
            // CopierFichier's handler.
            string[,] stemp = new string[3, 40];


            //On enlève la première ligne sans intêret
            string ligne1 = sr.ReadLine();

            /* 
             * 2020-10-15
             * Le fichier DXF a la fin mal formée (suppression des valeurs attribuées aux variables.
             * Du coup le programme sortait sur exception.
             * Horrible, mais ça passe en ajoutant la condition !sr.EndOfStream
             */
            if (sr.EndOfStream)
                throw new InvalidDataException(maRM.GetString("fichierCorrompu"));

            // The search for the first BLOCK marker is limited to seven lines, the same as in
            // ChargerBlocks.
            int nbLigne = 0;
            while (ligne1 != "BLOCK") // evite de lire les blocs ENDBLK dans la balise ou energielib se ballade
            {
                ligne1 = sr.ReadLine();
                nbLigne++;
                if (nbLigne >= 7)
                    break;
            }

            while (ligne1 == "BLOCK" && !sr.EndOfStream)
            {

                DXF.Block block = new DXF.Block();

                // Lecture du nom du bloc
                while (ligne1 != "2")
                {
                        ligne1 = sr.ReadLine();
                }

                ligne1 = sr.ReadLine();
                block.SetName(ligne1);
                block.setCodesFinaux(ligne1);
                // All three rows are indexed by pieceSimple, which counts only blocks that have
                // entities.
                stemp.SetValue(ligne1, 2, pieceSimple);

                // On lit jusqu'au prochain bloc, enfin, on s'arrête à la première entité du bloc 
                while ((ligne1 != "" || sr.Peek().ToString() != "48") && ligne1 != "ENDBLK" && !sr.EndOfStream)
                {
                    ligne1 = sr.ReadLine();
                }


                if (ligne1 != "ENDBLK")
                {
                    // La première entité du bloc
                    attribut = sr.ReadLine();
                    valeur = sr.ReadLine();

                    StringBuilder str = new StringBuilder();

					while (valeur != "ENDBLK" && !sr.EndOfStream)
					{
                        // Handles are renumbered first. Group 1 values are stored as nomPiece, and
                        // group 2 tags decide where that value goes.
                        if (attribut == "5")
                        {
                            valeur = Noemi.Utilitaires.ToolBox.getCode5();
                        }

                        else if (attribut == "1")
						{
							nomPiece = valeur;
						}
						else if (attribut == "2")
						{
							// A "Code" tag stores the last group 1 value as the part code of this
							// block, and a "Designation" tag stores it as the designation. The
							// comparisons ignore case.
							if (valeur.ToLower() == "Code".ToLower())
							{
								stemp.SetValue(nomPiece, 1, pieceSimple);
							}
							else if (valeur.ToLower() == "Designation".ToLower())
							{
								stemp.SetValue(nomPiece, 0, pieceSimple);
							}

                            // Tags other than the listed descriptive ones, and anything starting
                            // with "A$", are taken as names of sub-parts used. Each occurrence
                            // adds one entry to sousPieces.
                            if (valeur.ToLower() != "Designation".ToLower() && valeur.ToLower() != "Poids".ToLower()
                               && valeur.ToLower() != "Type".ToLower() && valeur.ToLower() != "Code".ToLower()
                               && !valeur.StartsWith("A$") && valeur.ToLower() != "panpatte".ToLower())
                            {
                                sousPieces.Add(valeur);
                            }
						}
                        str.Append(attribut);
                        str.Append("\n");
                        str.Append(valeur);
                        str.Append("\n");

                        attribut = sr.ReadLine();
                        valeur = sr.ReadLine();

                    }

                    // The trailing "\n" is removed. A block with no stored pairs keeps an empty
                    // string.
                    if (str.Length > 2)
                        block.Entitees = str.ToString().Substring(0, str.Length - 1);
                    else
                        block.Entitees = "";

                    // The code is registered against the block name only when both are known. A
                    // block with a designation but no code is recorded in stemp yet not registered
                    // here.
                    if (stemp[1, pieceSimple] != null && stemp[2, pieceSimple] != null)
                    {
                        structure.addPieceDXFCompteurs(stemp[1, pieceSimple],stemp[2, pieceSimple],0,0);
                    }
                    // The column advances only for blocks with entities. An empty block's name in
                    // row 2 is overwritten by the next block.
                    pieceSimple++;

                }

                // Every block definition is added to the document, whether or not it has entities.
                documentDxf.blocks.addBlock(block);

                // The two reads pass the end marker. The loop goes on only if the second line is
                // BLOCK.
                ligne1 = sr.ReadLine();
                ligne1 = sr.ReadLine();
            }
            // The accumulated part table and sub-part tags are passed on, so the main block can be
            // matched against the parts defined in this file.
            CreaBlockImbriques(sr, nomBlok, tab, sousPieces, stemp);
        }

        private void CreaBlockImbriques(StreamReader sr, string nom, Liste_Imbrik tab, List<string> sousPieces, string[,] stemp)
        {
            /* 
             * Charge un bloc imbriqué à partir du second fichier DXF.
             * Extrait les informations du bloc imbriqué (entités, attributs, etc.).
             * Récupère les pièces qui constituent le bloc imbriqué (par exemple panta10060e est composé de cpt090190, tbl90010 et viscot8x90).
             * Ajoute ces pièces dans une structure documentDxf.blocks.
             * Met à jour les quantités de pièces si elles existent déjà.
             */
            DXF.Block block = new DXF.Block(nom);
            // ligne1 holds the group code and ligne2 its value, as in CreaBlock.
            String ligne1,ligne2;
            // Counts the group 2 values seen outside ATTDEF records, and indexes tempPC.
            int pieceComplexe = 0;
            // Holds up to 60 such values. A 61st group 2 pair overflows the array and ends in
            // CopierFichier's handler.
            String[] tempPC = new String[60];
            int nbattdef = 0;

            if (sr.EndOfStream)
                throw new InvalidDataException(maRM.GetString("fichierCorrompu"));


            for (int i = 0; i < 4; i++)
            {
                sr.ReadLine();
            }
            ligne1 = sr.ReadLine();
            ligne2 = sr.ReadLine();
            // The text is built by concatenation and trimmed at the end, only when something was
            // stored.
            block.Entitees = "";

            // Besides the code 0 / ENDSEC pair, an EOF value or the end of the stream also ends
            // the section.
            while ((ligne1 != "0" || ligne2 != "ENDSEC")  && ligne2 != "EOF" && !sr.EndOfStream)
            {                
                // Every pair is stored as it was read, after any handle replacement made when it
                // was read.
                block.Entitees += ligne1 + "\n" + ligne2 + "\n";

                // ATTDEF records are copied with renumbered handles. Their group 2 tags also
                // trigger the plain reload of this block when it is not loaded yet.
                if (ligne2 == "ATTDEF")
                {
                    ligne1 = sr.ReadLine();
                    ligne2 = sr.ReadLine();
                    while (ligne2 != "ATTDEF" && (ligne1 != "0" || ligne2 != "ENDSEC")
                           && !sr.EndOfStream)
                    {
                        if (ligne1 == "5")
                        {
                            ligne2 = Noemi.Utilitaires.ToolBox.getCode5();
                        }
                        if (ligne1 == "2")
                        {
                            if (ligne2.ToUpper() == "Code".ToUpper() && ligne1.Length>6)
                            {
                                structure.addPieceDXFCompteurs(ligne1, nom,0,0);
                            }
                            // The block being built, when not yet loaded, is read again from its
                            // library file as a plain block: CreaBlock registers its code and adds
                            // its name, once. Its layers go into a throwaway table, so they are not
                            // added to the drawing.
                            if (!documentDxf.blocks.NomBlocs.Contains(nom.ToUpper()))
                            {
                                StreamReader srDxf = new StreamReader(Constante.CheminBase + "\\bibli_dxf\\" + nom + ".dxf");
                                ChargerCalqueFromBlock(new Table(" "), srDxf);
                                ChargerBlocks(srDxf, nom);
                            }
                        }
                        block.Entitees += ligne1 + "\n" + ligne2 + "\n";
                        ligne1 = sr.ReadLine();
                        ligne2 = sr.ReadLine();
                    }
                }
                else
                {
                    ligne1 = sr.ReadLine();
                    ligne2 = sr.ReadLine();
                    // En cas d'entitée ayant un handle, changer le code associé en utilisant le curseur de lecture.
                    if (ligne1 == "5")
                    {
                        ligne2 = Noemi.Utilitaires.ToolBox.getCode5();
                    }
				    else if (ligne1 == "2")
				    {
					    // Each group 2 value outside an ATTDEF is recorded. These values are later
					    // compared with the part block names to count how often each part is used.
					    tempPC[pieceComplexe] = ligne2;
					    pieceComplexe++;
					    // Every recorded group 2 pair scans all 40 columns of stemp. The part list
					    // is therefore built on the first such pair, and later pairs only find
					    // existing codes.
					    for (int i = 0; i < stemp.GetLength(1); i++)
					    {
                            bool dejavu = false;
						    // Only columns with both a designation and a code become parts. A
						    // column missing either one is ignored.
						    if (stemp[0, i] != null && stemp[1, i] != null)
						    {
                                // boucle pour vérifier qu'il n'y a pas de doublons
                                for (int j = 0; j < tab.mesPiecesImbriquees.Count; j++)
                                {
                                    // Duplicates are detected by code alone. Two columns with the
                                    // same code and different designations give one part, the
                                    // first one found.
                                    if (stemp[1, i] == tab.mesPiecesImbriquees[j].CodeGAE)
                                        dejavu = true;
                                }
                                // si pas de doublons
                                if (dejavu == false)
                                {
                                    // A new part starts with a quantity of 1. The counting passes
                                    // below raise it to the number of uses found.
                                    Liste_Imbrik lsttemp = new Liste_Imbrik();
                                    lsttemp.CodeGAE = stemp[1, i];
                                    lsttemp.nb = 1;
                                    lsttemp.Design = stemp[2, i];
                                    lsttemp.Designation = stemp[0, i];
                                    tab.Add(lsttemp);
                                }
						    }
					    }
					    nbattdef++;
				    }
                }
			}
            
			// total counts sub-part tags, with epingent and epingMills each counting twice. For
			// example, tags ["a", "epingent"] give 3.
			int total = 0;

            // Détermine le nombre réel de pièces utilisées.
			foreach(string sousPiece in sousPieces)
			{
				if (sousPiece != null)
				{
                    total++;
					if (sousPiece.Equals("epingent") || sousPiece.Equals("epingMills"))
					{
						total++;
					}
				}
			}

			// total2 counts the filled slots of tempPC, which equals pieceComplexe.
			int total2 = 0;
			for (int k = 0; k < tempPC.Length; k++)
			{
				if (tempPC[k] != null)
					total2++;
			}
            
            // Quantities come from the group 2 values when there are at least as many of them as
            // counted tags, or when the name contains "esc". Otherwise they come from the tags.
            // For example, tags ["a", "a", "b"] (3) against group 2 values ["a", "b"] (2) use the
            // tags.
            if ((total <= total2 || nom.Contains("esc")))
            {
				// Each occurrence of a part's block name in tempPC adds one, except that the first
				// occurrence only confirms the starting 1. For example, a name found three times
				// ends with nb 3.
				foreach (Liste_Imbrik li2 in tab.mesPiecesImbriquees)
				{
					bool already = false;
					for (int i = 0; i < tempPC.Length; i++)
					{
						if (tempPC.GetValue(i) != null && li2.Design.ToString() == tempPC.GetValue(i).ToString())
						{
							if (li2.nb == 1 && !already)
							{
								already = true;
							}
							else
							{
								li2.nb++;
							}
						}
					}
				}
            }
            else
            {
                // Si la pièce est trouvée dans la liste (li2.design est comparé avec sousPieces.ToString()),
                // Si c’est la première occurrence (li2.nb == 1), on évite d’incrémenter deux fois.
                // Si epingent ou epingMills, double le nombre.
                foreach (Liste_Imbrik li2 in tab.mesPiecesImbriquees)
				{
                    // The same rule applied to the tags: the first match with nb 1 only sets
                    // exist, and each later match adds one. For example, "a" tagged twice ends
                    // with nb 2.
                    foreach (string str in sousPieces)
                    {
                        if (str!=null && li2.Design == str)
						{
                            if (li2.nb != 1 || li2.exist)
                            li2.nb++;
                            li2.exist = true;
						}
                    }
					// Pin parts are doubled after counting. For example, epingent tagged twice
					// goes from 2 to 4; this happens only in this branch.
					if (li2.Design.Equals("epingent") || li2.Design.Equals("epingMills"))
					{
						li2.nb = li2.nb * 2;
					}
				}
            }

            // The main block is added only when some pair was stored. The trailing "\n" is trimmed
            // first.
            if (block.Entitees.Length != 0)
            {
                block.Entitees = block.Entitees.Substring(0, block.Entitees.Length - 1);
                documentDxf.blocks.addBlock(block);
            }
        }

        private void ChargerCalqueFromBlock(Table tableCalque, StreamReader sr)
		{
            /* 
             * Recherche les calques (LAYER) déclarés dans le fichier.
             * Extrait les informations sur les calques : nom, couleur, ligne type, etc.
             * Ajoute ces calques à l'objet tableCalque.
             */

            // Saute jusqu'à la déclaration de table
            String ligne = sr.ReadLine();

            // The file must have more than one line, otherwise it is rejected as corrupt before
            // any parsing.
            if (sr.EndOfStream)
                throw new InvalidDataException(maRM.GetString("fichierCorrompu"));


            // The first LAYER line found is taken as the start of the layer table.
            while (ligne != "LAYER" && !sr.EndOfStream)
            {
                ligne = sr.ReadLine();
            }

            // Ligne à sauter :
            // LAYER
            // 5
            // 2
            // 0
            // 70
            // 2
            for (int i = 0; i < 7; i++)
            {
                // The table header is skipped by position. The library files must keep exactly
                // this layout for the next read to land on the first LAYER record marker.
                sr.ReadLine();
            }
			
			ligne = sr.ReadLine();
			// One layer record is read per pass, as long as the line reached is another LAYER
			// marker.
			while (ligne == "LAYER" && !sr.EndOfStream)
			{
				
				String c62, c6;

				// Ligne bidon
				for (int i = 0; i < 7; i++)
				{
					// Seven lines of the record are skipped by position. The eighth read is the
					// value used as the layer's name.
					sr.ReadLine();
				}

				// Ligne qui nous interesse
				String numero = sr.ReadLine();

				// Lignes à sauter
				sr.ReadLine();
				sr.ReadLine();
				sr.ReadLine();
                // Values are taken at fixed offsets and passed on as read. The second one goes
                // through Int16.Parse, so a non-numeric line there throws FormatException, which
                // ends in CopierFichier's handler.
                c62 = sr.ReadLine();
                sr.ReadLine();
                c6 = sr.ReadLine();

				// Ligne qui nous interesse
				Layer calque = new Layer(numero, Int16.Parse(c62), c6);
				// One more line is skipped. The following line must be LAYER for another record to
				// be read, so a record with extra groups ends the loop or shifts every offset.
				sr.ReadLine();
                
				// Layers go into the table passed in. CreaBlockImbriques passes a throwaway table
				// so that a reload does not add them to the drawing.
				tableCalque.AddTableEntry(calque);
                ligne = sr.ReadLine();
			}
        }

		public void AjouterBlockCotationCoupeDessus(float lgM, float LongDim, float XGauche, float XDef, float YBas, float YDef, int index)
		{
			// Negative indexes are mapped to fixed numbers, so block names stay distinct from
			// those built from non-negative indexes. For example, -1 gives "*D1111" while 5 gives
			// "*D5".
			if (index == -1)
			{
				index = 1111;
			}
			else if (index == -2)
			{
				index = 2222;
			}

			float yD = YDef;
			float yB = YBas;
			// Midpoint of the dimension. For example, XGauche 0 and XDef 3 give 1.5.
			float milieu = XGauche + (XDef - XGauche) / 2;

			// Names starting with "*D" are the anonymous-block form that DXF dimensions use to
			// reference their drawn geometry.
			Block block = new Block("*D" + index);

			// Two extension lines rise from YBas to 0.1 above the dimension line. A third line
			// joins them at YDef.
			block.AddElement(new Line("1Cotation", XGauche, yB, XGauche, yD + 0.1f));
			block.AddElement(new Line("1Cotation", XDef, yB, XDef, yD + 0.1f));
			block.AddElement(new Line("1Cotation", XGauche, yD, XDef, yD));
			// Each arrowhead is a solid triangle 0.15 long and 0.08 wide, with its tip on an end
			// of the dimension line.
			block.AddElement(new Solid(XGauche + 0.15f, yD + 0.04f, XGauche + 0.15f, yD - 0.04f, XGauche, yD));
			block.AddElement(new Solid(XDef - 0.15f, yD + 0.04f, XDef - 0.15f, yD - 0.04f, XDef, yD));
			// The text is the length times 100, rounded to a whole number. For example, lgM 2.57
			// shows "257", placed 0.15 above the midpoint.
			MText mt = new MText((Math.Round(100 * lgM, 0)).ToString(), milieu, yD + 0.15f, true);
            // For these short lengths, the text height (group 40 of MTEXT) is replaced by 0.12.
            // The comparison is exact on float values.
            if (lgM == 0.3f || lgM == 0.5f || lgM == 0.35f)
            {
                mt.AddReplace(40, 0.12f);
            }
			block.AddElement(mt);

            // The block and the DIMENSION that references it are added straight to documentDxf.
            // They skip AddEntity and so are not counted as parts.
            this.documentDxf.blocks.addBlock(block);
            this.documentDxf.entities.AddEntity(new Dimension("*D" + index, XDef, YDef, milieu, YDef + 0.1f, XDef - LongDim, YBas));
		}

        public void AjouterBlockCotationCoupeFlan(float XGauche, float XDef, float YDef, float YTexte, float YHaut, string HtStructure, int index)
        {
            // Negative indexes from -3 to -1 are mapped to fixed numbers after the "*D3" prefix.
            // For example, -1 gives "*D35555".
            if (index == -3)
            {
                index = 3333;
            }
            else if (index == -2)
            {
                index = 4444;
            }
            else if (index == -1)
            {
                index = 5555;
            }

            Block block = new DXF.Block("*D3" + index);

            // Two horizontal extension lines at YHaut and YDef run from XGauche+0.1 to XDef+0.1.
            // The vertical dimension line is at XDef.
            block.AddElement(new Line("1Cotation", XGauche + 0.1f, YHaut, XDef + 0.1f, YHaut));
            block.AddElement(new Line("1Cotation", XGauche + 0.1f, YDef, XDef + 0.1f, YDef));
            block.AddElement(new Line("1Cotation", XDef, YDef, XDef, YHaut));
            // The two arrowheads point down to YDef and up to YHaut, each 0.15 long and 0.08 wide.
            block.AddElement(new Solid(XDef - 0.04f, YDef + 0.15f, XDef + 0.04f, YDef + 0.15f, XDef, YDef));
            block.AddElement(new Solid(XDef - 0.04f, YHaut - 0.15f, XDef + 0.04f, YHaut - 0.15f, XDef, YHaut));
            // The height text is placed 0.15 left of the dimension line, at YTexte.
            block.AddElement(new MText(HtStructure, XDef - 0.15f, YTexte, false));

            this.documentDxf.blocks.addBlock(block);
            // Unlike the horizontal dimension, this call passes 90 as a final argument. Like that
            // one, it bypasses AddEntity and part counting.
            this.documentDxf.entities.AddEntity(new Dimension("*D3" + index, XDef, YDef, XDef - 0.1f, YTexte, XGauche, YHaut, 90));
        }

        public void BlockInsertCartouche(string nom, float x, float y, float z)
        {
            Insert bloc = new Insert(nom, x, y, z);
            // Group 67 with value 1 marks the entity as lying in paper space, so the title block
            // appears on the layout rather than in the model.
            bloc.InsertData(2, new Data(67, 1));
            this.documentDxf.entities.AddEntity(bloc);
        }

        public void BlockInsertCartouche(string nom, float x, float y, float z, float angle)
        {
            // Same as the overload above, with a rotation angle passed to the Insert.
            Insert bloc = new Insert(nom, x, y, z, angle);
            bloc.InsertData(2, new Data(67, 1));
            this.documentDxf.entities.AddEntity(bloc);
        }

        /// <summary>
        /// Copies the template into sw line by line. The markers $HANDSEED, $TILEMODE, VPORT
        /// (twice), LAYER, BLOCK_RECORD, BLOCKS, ENTITIES, OBJECTS and Model must appear in this
        /// order, because each loop reads until its marker and a missing one runs past the end of
        /// the template.
        /// </summary>
        public void EcrireDansGabarit(StreamReader srGabarit, StreamWriter sw, float longueur, float largeur, float hauteur, string nomMat)
        {
            // Les modules de gestion des textes en dxf sont toujours en format mtext (alors, c'est un peu plus chiant)
            S_WinReg registres = S_WinReg.Instance;
            // The material name is passed to BlockEPVue3D, which receives it as its TypeMateriel
            // argument.
            string tailleTexte = nomMat;
            List<string> tempLayers = new List<string>();
            // Gerer la zone de plot
            float x1 = -0.5f;
            float x3 = -1.0f;
            float d1 = 0.4f;
            // Half the length and half the width give the view centre and target. For example,
            // longueur 10 and largeur 4 give 5 and 2.
            float x28 = (longueur / 2);
            float x29 = (largeur / 2);

            string s;
            string temp = srGabarit.ReadLine();
            while (temp != "$HANDSEED")
            {
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
            }
            // The variable name and its group code line are copied as they are. Only the value
            // line is replaced.
            sw.WriteLine(temp);
            temp = srGabarit.ReadLine();
            sw.WriteLine(temp);
            // On passe l'ancien code.
            srGabarit.ReadLine();
            // On donne le bon code.
            int codeHandSeed = Constante.LastCodeDXF + 300000;
            temp = codeHandSeed.ToString("X4");
            // The new seed is the first line written by this loop. The copy then resumes from the
            // template up to $TILEMODE.
            while (temp != "$TILEMODE")
            {
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
            }
            sw.WriteLine(temp);
            temp = srGabarit.ReadLine();
            sw.WriteLine(temp);
            // In DXF, TILEMODE 0 opens the drawing on a layout and 1 on model space. The choice
            // follows structure.Vue2D3D.
            if (structure.Vue2D3D)
                // le gabarit est reconfigure en affichage 2D 
                sw.WriteLine("0");
            else
                // le gabarit est reconfigure en affichage 3D 
                sw.WriteLine("1");
            // on saute le "0" du gabarit.
            temp = srGabarit.ReadLine();
            // The template's own TILEMODE value was read just before and is dropped. This line
            // starts the next copy.
            temp = srGabarit.ReadLine();
            // tout ceci pour configurer en autocad les vues en 2d qui seront imprimées.
            while (temp != "VPORT")
            {
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
                
            }
            // The first VPORT is the table name and the second is the first record. Pairs are
            // rewritten only after the second one.
            sw.WriteLine(temp);
            temp = srGabarit.ReadLine();
            while (temp != "VPORT")
            {
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
                
            }
            sw.WriteLine(temp);
            temp = srGabarit.ReadLine();
            // From here the VPORT records are read as code/value pairs until the value ENDTAB.
            // Only code lines exactly two characters long are examined, so a padded code is copied
            // unchanged.
            s = srGabarit.ReadLine();
            while (s != "ENDTAB")
            {
                if (temp != null)
                {
                    switch (temp.Length)
                    {
                        case 2:
                            switch (temp[0])
                            {
                                case '1':
                                    switch (temp)
                                    {
                                        case "12":
                                            // la largeur en 2D
                                            s = x28.ToString().Replace(",", ".");
                                            break;
                                        case "16":
                                            // distance entre limite min et 0
                                            s = x1.ToString().Replace(",", ".");
                                            break;
                                        case "17":
                                            // largeur
                                            s = x28.ToString().Replace(",", ".");
                                            break;
                                    }
                                    break;
                                case '2':
                                    switch (temp)
                                    {
                                        case "22":
                                            // hauteur en 2D
                                            s = x29.ToString().Replace(",", ".");
                                            break;
                                        case "26":
                                            // distance entre limite min et 0
                                            s = x3.ToString().Replace(",", ".");
                                            break;
                                        case "27":
                                            // hauteur
                                            s = x29.ToString().Replace(",", ".");
                                            break;
                                    }
                                    break;
                                case '3':
                                    switch (temp)
                                    {
                                        case "36":
                                            s = d1.ToString().Replace(",", ".");
                                            break;
                                        case "37":
                                            // The view target's height is half the structure
                                            // height, so the view is aimed at its middle.
                                            s = ((hauteur / 2)).ToString().Replace(",", ".");
                                            break;
                                    }
                                    break;
                                case '4':
                                    switch (temp)
                                    {
                                        case "40":
                                            // longueur
                                            s = (Math.Max((x28 * 2), hauteur) + 2).ToString().Replace(",", ".");
                                            break;
                                    }
                                    break;
                            }
                            break;
                    }
                }
                // Each pair is written back, changed or not. The closing ENDTAB pair is written
                // after the loop.
                sw.WriteLine(temp + "\n" + s);
                temp = srGabarit.ReadLine();
                s = srGabarit.ReadLine();
                
            }
            sw.WriteLine(temp + "\n" + s);
            temp = srGabarit.ReadLine();
            while (temp != "LAYER")
            {
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
                
            }
            // The template's layer records are copied until a "0" line followed by a line starting
            // with 'E', or an ENDTAB line. The generated tables are then written just before the
            // template closes its layer table.
            while ((temp != "0" || srGabarit.Peek() != 'E') && temp != "ENDTAB")
            {
                sw.WriteLine(temp);
                if (temp == "2")
                {
                    temp = srGabarit.ReadLine();
                    // On liste dans une liste tous les layers du fihcier gabarit qui doit le rester pour inserer dans l'ordre le ou les layers ajoutes.
                    tempLayers.Add(temp);
                }
                else
                {
                    temp = srGabarit.ReadLine();
                }
            }
            Writer.WriteTables(documentDxf.tables, sw);
            // The line that stopped the loop is written after the generated tables, so the
            // template's table end follows them.
            sw.WriteLine(temp);
            temp = srGabarit.ReadLine();
            while (temp != "BLOCK_RECORD")
            {
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
            }
            // temp still holds "ENDTAB" when this loop ends. It is not written yet, so the
            // generated records land before it.
            while (temp != "ENDTAB")
            {
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();                
            }
            // One BLOCK_RECORD is written per generated block name, each with a fresh handle. Each
            // record ends with a "0" line, so the next record or the template's ENDTAB follows
            // correctly.
            for (int i = 0; i < documentDxf.blocks.NomBlocs.Count; i++)
            {
				String code5 = Noemi.Utilitaires.ToolBox.getCode5();
                sw.WriteLine("BLOCK_RECORD\n5\n" + code5 + "\n100" + "\nAcDbSymbolTableRecord\n100" + "\nAcDbBlockTableRecord\n2");
                sw.WriteLine(documentDxf.blocks.NomBlocs[i] + "\n0");
            }
            // The held ENDTAB line is written first, then the copy continues up to the BLOCKS
            // section name.
            while (temp != "BLOCKS")
            {
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
            }
            try
            {
			    sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
                s = srGabarit.ReadLine();
                string texte = "";
                string taille = "";
                bool paper_space = false;
                // Five spaces are put in front of some field values. The prefix is cleared on
                // every pair when Culture.CurrentIsBR() returns false.
                String culture = "     ";

			    while (s != "ENDSEC")
                {
                    if (!Culture.CurrentIsBR())
                        culture = ""; 
                    // An MTEXT record is buffered in texte up to its group 44 pair. centrage can
                    // then rewrite the text height already buffered from group 40 before the
                    // record is written.
                    if (s == "MTEXT")
                    {
                        // Code pour supprimer les valeurs %%%%% et les remplacer par le center du mtext.
                        texte = "";
                        taille = "";
					    while (temp != "44")
					    {
						    // The group 40 value of this MTEXT is kept. centrage looks for it in
						    // the buffered text to replace it with a height fitted to the field's
						    // content.
						    if (temp == "40")
						    {
							    taille = s;
						    }
                            if (s.Contains("champ"))
                            {
                                // ste runs from the last "champ" to the end of the value, minus
                                // the last character. For example, "…champ_date}" gives
                                // "champ_date", so a placeholder at the very end of a value loses
                                // a letter and matches nothing.
                                int indice = s.LastIndexOf("champ");
                                string ste = s.Substring(indice, s.Length - indice - 1);
                                if (ste != null)
                                {
                                    // Dispatch goes by length, then by one character, then by
                                    // exact name, and a value is replaced only when all three
                                    // agree. For example, "champ_date" has length 10 and 'd' at
                                    // index 6.
                                    switch (ste.Length)
                                    {

                                        case 15:
                                            // At index 10, "champ_clavetage" has 'e',
                                            // "champ_nomdiago:" has 'i', "champ_nomclient" has 'l'
                                            // and "champ_execution" has 'u'.
                                            switch (ste[10])
                                            {
                                                case 'e':
                                                    //champ_clavetage
                                                    switch (ste)
                                                    {
                                                        case "champ_clavetage":
														    s = s.Replace("champ_clavetage", cartouche.ch_clavetage);
                                                            break;
                                                    }
                                                    break;
                                                case 'i':
                                                    //champ_nomdiago
                                                    switch (ste)
                                                    {
                                                        // The colon is part of the matched name but is not
                                                        // replaced, so the template's colon remains after
                                                        // the inserted name.
                                                        case "champ_nomdiago:":
														    s = s.Replace("champ_nomdiago", structure.Plan_champ_nom_diago);
                                                            break;
                                                    }
                                                    break;
                                                case 'l':
                                                    //champ_nomclient
                                                    switch (ste)
                                                    {
                                                        case "champ_nomclient":
														    s = s.Replace("champ_nomclient", maRM.GetString("Client"));
                                                            break;
                                                    }
                                                    break;
                                                case 'u':
                                                    //champ_execution
                                                    switch (ste)
                                                    {
                                                        case "champ_execution":
														    // The same value also has any "champ_schema" text
														    // replaced.
														    s = s.Replace("champ_execution", maRM.GetString("Execution")).Replace("champ_schema", maRM.GetString("Schema"));
                                                            break;
                                                    }
                                                    break;
                                            }
                                            break;
                                        case 10:
                                            switch (ste[6])
                                            {
                                                case 'n':
                                                    //champ_nota
                                                    switch (ste)
                                                    {
                                                        case "champ_nota":
                                                            // The choice of note depends on an exact,
                                                            // case-sensitive match of the material name.
                                                            if (cartouche.ch_Materiel.Equals("Tourechaf"))
                                                                s = s.Replace("champ_nota", maRM.GetString("NotaTE"));
                                                            else
                                                                s = s.Replace("champ_nota", maRM.GetString("NotaMulti"));
                                                            break;
                                                    }
                                                    break;
                                                case 'd':
                                                    //champ_date
                                                    switch (ste)
                                                    {
                                                        case "champ_date":                                                       
                                                                s = s.Replace("champ_date", cartouche.ch_Date);
                                                            break;
                                                    }
                                                    break;
                                                case 'p':
                                                    //champ_plan
                                                    switch (ste)
                                                    {
                                                        case "champ_plan":
														    s = s.Replace("champ_plan", cartouche.ch_NoPlan);
                                                            // The plan number's text height is recomputed from
                                                            // its length with a width factor of 3.7.
                                                            texte = centrage(cartouche.ch_NoPlan, texte, 3.7f, taille);
                                                            break;
                                                    }
                                                    break;
                                                case 'l':
                                                    //champ_long
                                                    switch (ste)
                                                    {
                                                        case "champ_long":
														    // Both "champ_long" and "champ_larg" have 'l' at
														    // index 6, so the inner switch tells them apart.
														    s = s.Replace("champ_long", culture + cartouche.ch_Longueur);
                                                            break;
                                                        case "champ_larg":
														    s = s.Replace("champ_larg", culture + cartouche.ch_Largeur);
                                                            break;
                                                    }
                                                    break;
                                                case 'h':
                                                    //champ_haut
                                                    switch (ste)
                                                    {
                                                        case "champ_haut":
														    s = s.Replace("champ_haut", culture + cartouche.ch_Hauteur);
                                                            break;
                                                    }
                                                    break;
                                                case 's':
                                                    //champ_surf
                                                    switch (ste)
                                                    {
                                                        case "champ_surf":
                                                            // Volume structures show their number of levels in
                                                            // the surface field.
                                                            if (structure is om_TaldaNor)
                                                            {
															    s = s.Replace("champ_surf", culture + cartouche.ch_nbniv);
                                                            }
                                                            else
                                                            {
															    s = s.Replace("champ_surf", culture + cartouche.ch_Surface);
                                                            }
                                                            break;
                                                    }
                                                    break;


                                            }
                                            break;
                                        case 11:
                                            switch (ste[6])
                                            {
                                                case 'e':
                                                    //champ_echaf
                                                    switch (ste)
                                                    {
                                                        case "champ_echaf":
                                                            if (structure is om_TaldaNor)
                                                            {
															    s = s.Replace("champ_echaf", maRM.GetString("CaracteristiqueTE"));
                                                            }
                                                            else
                                                            {
															    s = s.Replace("champ_echaf", maRM.GetString("Caracteristique"));
                                                            }
                                                            break;
                                                    }
                                                    break;
                                                case 'n':
                                                    //champ_nbniv
                                                    switch (ste)
                                                    {
                                                        case "champ_nbniv":
														    // The level count is written after ": ".
														    s = s.Replace("champ_nbniv",": " + cartouche.ch_nbniv);
                                                            break;
                                                    }
                                                    break;
                                                case 'd':
                                                    //champ_diago
                                                    switch (ste)
                                                    {
                                                        case "champ_diago":
                                                            if (structure is om_TaldaNor)
                                                            {
                                                                s = s.Replace("champ_diago", cartouche.ch_hautmax);
                                                            }
                                                            else
                                                            {
                                                                s = s.Replace("champ_diago", cartouche.ch_Diago);
                                                            }
                                                            break;
                                                    }
                                                    break;
                                            }
                                            break;
                                        case 25:
                                            switch (ste[9])
                                            {
                                                case 'a':
                                                    //champ_caracteristiquetour(caractéristique Tour) 
                                                    switch (ste)
                                                    {
                                                        case "champ_caracteristiquetour":
                                                            s = s.Replace("champ_caracteristiquetour", maRM.GetString("CaracteristiqueTE"));
                                                            break;
                                                    }
                                                    break;
                                                case 't':
                                                    //champ_cart_cadre_amarrage
                                                    switch (ste)
                                                    {
                                                        case "champ_cart_cadre_amarrage":
														    s = s.Replace("champ_cart_cadre_amarrage", maRM.GetString("CartCadreAmarrage"));
                                                            break;
                                                    }
                                                    break;
                                            }
                                            break;
                                        case 12:
                                            // At index 10, "champ_client" has 'n', "champ_poids:"
                                            // has 's', "champ_niveau" has 'a' and "champ_nomgc:"
                                            // has 'c'.
                                            switch (ste[10])
                                            {
                                                case 'n':
                                                    //champ_client
                                                    switch (ste)
                                                    {
                                                        case "champ_client":
														    s = s.Replace("champ_client", cartouche.ch_Client);
                                                            // The client name's text height is recomputed with a
                                                            // width factor of 6.9.
                                                            texte = centrage(cartouche.ch_Client, texte, 6.9f, taille);
                                                            break;
                                                    }
                                                    break;
                                                case 's':
                                                    //champ_poids
                                                    switch (ste)
                                                    {
                                                        case "champ_poids:":
                                                            // For om_Tourechaf the colon is replaced along with
                                                            // the name. Other structures keep the template's
                                                            // colon.
                                                            if (structure is om_Tourechaf)
                                                            {
                                                                s = s.Replace("champ_poids:", maRM.GetString("Poids"));
                                                            }
                                                            else
                                                            {
                                                                s = s.Replace("champ_poids", maRM.GetString("Poids"));
                                                            }
                                                            break;
                                                    }
                                                    break;
                                                case 'a':
                                                    //champ_niveau
                                                    switch (ste)
                                                    {
                                                        case "champ_niveau":
														    s = s.Replace("champ_niveau"," " + maRM.GetString("NbNiveau"));
                                                            break;
                                                    }
                                                    break;
                                                case 'c':
                                                    //champ_nomgc
                                                    switch (ste)
                                                    {
                                                        case "champ_nomgc:":
                                                            if (structure is om_TaldaNor)
                                                            {
															    s = s.Replace("champ_nomgc", maRM.GetString("HautMin"));
                                                            }
                                                            else
                                                            {
															    s = s.Replace("champ_nomgc", maRM.GetString("GC"));
                                                            }
                                                            break;
                                                    }
                                                    break;

                                            }
                                            break;
                                        case 17:
                                            switch (ste[9])
                                            {
                                                case 'c':
                                                    //champ_nomchantier
                                                    switch (ste)
                                                    {
                                                        case "champ_nomchantier":
														    s = s.Replace("champ_nomchantier",maRM.GetString("Chantier") + " :");
                                                            break;
                                                    }
                                                    break;
                                                case 'h':
                                                    //champ_nomhauteur
                                                    switch (ste)
                                                    {
                                                        case "champ_nomhauteur:":
														    s = s.Replace("champ_nomhauteur", maRM.GetString("Hauteur"));
                                                            break;
                                                    }
                                                    break;
                                                case 'l':
                                                    //champ_nomlargeur
                                                    switch (ste)
                                                    {
                                                        case "champ_nomlargeur:":
                                                            s = s.Replace("champ_nomlargeur", structure.Plan_champ_nom_largeur);
                                                            break;
                                                    }
                                                    break;
                                                case 's':
                                                    //champ_nomsurface
                                                    switch (ste)
                                                    {
                                                        case "champ_nomsurface:":
                                                            if (structure is om_TaldaNor)
                                                            {
															    s = s.Replace("champ_nomsurface", "Niveaux");
                                                            }
                                                            else
                                                            {
															    s = s.Replace("champ_nomsurface", maRM.GetString("Surface"));
                                                            }
                                                            break;
                                                    }
                                                    break;
                                            }
                                            break;
                                        case 14:
                                            switch (ste[6])
                                            {
                                                case 'c':
                                                    //champ_chantier
                                                    switch (ste)
                                                    {
                                                        case "champ_chantier":
														    s = s.Replace("champ_chantier", cartouche.ch_Chantier);
                                                            // The site name's text height is recomputed with a
                                                            // width factor of 6.9.
                                                            texte = centrage(cartouche.ch_Chantier, texte, 6.9f, taille);
                                                            break;
                                                    }
                                                    break;
                                                case 'a':
                                                    //champ_amarrage
                                                    switch (ste)
                                                    {
                                                        case "champ_amarrage":
                                                            if (structure is om_TaldaNor)
                                                            {
                                                                // For om_TaldaNor, a rolling type clears the field,
                                                                // and other types show the fork value.
                                                                if(((om_TaldaNor)structure).tecType == TecType.roulant)
                                                                {
																    s = s.Replace("champ_amarrage", "");
                                                                }
                                                                else
                                                                {
                                                                    s = s.Replace("champ_amarrage", cartouche.ch_fourche);
                                                                }
                                                            }
                                                            else
                                                            {
															    s = s.Replace("champ_amarrage", cartouche.ch_Amarrage);
                                                            }
                                                           texte = centrage(cartouche.ch_Amarrage, texte, 7.2f, taille);
                                                            break;
                                                    }
                                                    break;
                                            }
                                            break;


                                        case 13:
                                            // At index 10, "champ_typemat", "champ_hautmin" and
                                            // "champ_hautmax" all have 'm', so the inner switch
                                            // tells them apart.
                                            switch (ste[10])
                                            {
                                                case 'a':
                                                    //champ_nomdate
                                                    switch (ste)
                                                    {
                                                        case "champ_nomdate":
														    s = s.Replace("champ_nomdate", maRM.GetString("DateC"));
                                                            break;
                                                    }
                                                    break;
                                                case 'l':
                                                    //champ_nomplan
                                                    switch (ste)
                                                    {
                                                        case "champ_nomplan":
														    s = s.Replace("champ_nomplan", maRM.GetString("NumPlan"));
                                                            break;
                                                    }
                                                    break;
                                                case 'm':
                                                    //champ_typemat
                                                    switch (ste)
                                                    {
                                                        case "champ_typemat":
														    s = s.Replace("champ_typemat", maRM.GetString("TypeMat"));
                                                            break;
                                                        case "champ_hautmin":
                                                            s = s.Replace("champ_hautmin", ": " + cartouche.ch_hautmin);
                                                            break;
                                                        case "champ_hautmax":
                                                            s = s.Replace("champ_hautmax", ": " + cartouche.ch_hautmax);
                                                            break;
                                                    }
                                                    break;
                                                case 'e':
                                                    //champ_nbpieds
                                                    switch (ste)
                                                    {
                                                        case "champ_nbpieds":
														    s = s.Replace("champ_nbpieds", cartouche.ch_nbpieds);
                                                            break;
                                                    }
                                                    break;
                                                case 'c':
                                                    //champ_fourche
                                                    switch (ste)
                                                    {
                                                        case "champ_fourche":
														    s = s.Replace("champ_fourche", cartouche.ch_fourche);
                                                            break;
                                                    }
                                                    break;
                                                case 's':
                                                    //champ_Adresse
                                                    switch (ste)
                                                    {
                                                        case "champ_adresse":
                                                            string adresse = "";
                                                            string adr1 = registres.getParamReg("Adresse1");
                                                            string adr2 = registres.getParamReg("Adresse2");
                                                            // The two registry lines are joined with " - " only
                                                            // when both are set. Otherwise a fixed text is used.
                                                            if (string.IsNullOrEmpty(adr1) || string.IsNullOrEmpty(adr2))
                                                            {
                                                                adresse = "10 rue de l'Exemple - 00000 VILLE";
                                                            }
                                                            else
                                                            {
                                                                adresse = adr1 + " - " + adr2;
                                                            }
                                                            s = s.Replace("champ_adresse",adresse);
                                                            // truc ajoute le 10032010
                                                            texte = centrage(adresse, texte, 7.2f, taille);
                                                            break;
                                                    }
                                                    break;
                                                case 'f':
                                                    //champ_tel-fax
                                                    switch (ste)
                                                    {
                                                        case "champ_tel-fax":
                                                            string telephone = registres.getParamReg("Telephone");
                                                            string courriel;
                                                            // The contact line joins the phone number from the
                                                            // registry, or a fixed number when none is set, with
                                                            // a mail text chosen by Constante.societe.
                                                            if (Constante.societe == "EE")
                                                            {
                                                                courriel = "info@contact-a.example";
                                                            }
                                                            else
                                                            {

                                                                courriel = "info@contact-b.example";
                                                            }

                                                            if (string.IsNullOrEmpty(telephone))
                                                            {
                                                                telephone = "TEL : 01 00 00 00 00";
                                                            }
                                                            else
                                                            {
                                                                telephone = "TEL : " + telephone;
                                                            }
                                                            string ligneContact = telephone + " - " + courriel;
                                                            s = s.Replace("champ_tel-fax", ligneContact);

                                                            // truc ajouter le: 10032010
                                                            if (Constante.societe == "EE")
                                                            {
                                                                // The width factor depends on the same company
                                                                // setting: 7.6 in one case, 7.8 in the other.
                                                                texte = centrage(ligneContact, texte, 7.6f, taille);
                                                            }
                                                            else
                                                            {
                                                                texte = centrage(ligneContact, texte, 7.8f, taille);
                                                            }
                                                            break;
                                                    }
                                                    break;
                                            }
                                            break;
                                        case 9:
                                            switch (ste[6])
                                            {
                                                case 'm':
                                                    //champ_mat
                                                    switch (ste)
                                                    {
                                                        case "champ_mat":
														    s = s.Replace("champ_mat", cartouche.ch_Materiel);
                                                            break;
                                                    }
                                                    break;
                                                case 'p':
                                                    //champ_pds
                                                    switch (ste)
                                                    {
                                                        case "champ_pds":
                                                            if (structure is om_Tourechaf)
                                                            {
															    s = s.Replace("champ_pds", ": " + cartouche.ch_Poids);
                                                            }
                                                            else
                                                            {
                                                                s = s.Replace("champ_pds", culture + cartouche.ch_Poids);
                                                            }
                                                            break;
                                                    }
                                                    break;
                                            }
                                            break;
                                        case 16:
                                            // At index 14, "champ_hauteurmin" has 'i' and
                                            // "champ_hauteurmax" has 'a'.
                                            switch (ste[14])
                                            {
                                                case 'i':
                                                    //champ_hauteurmin
                                                    switch (ste)
                                                    {
                                                        case "champ_hauteurmin":
														    s = s.Replace("champ_hauteurmin", maRM.GetString("HautMin"));
                                                            break;
                                                    }
                                                    break;


                                                case 'a':
                                                    //champ_hauteurmax
                                                    switch (ste)
                                                    {
                                                        case "champ_hauteurmax":
														    s = s.Replace("champ_hauteurmax", maRM.GetString("HautMax"));
                                                            break;
                                                    }
                                                    break;

                                            }
                                            break;
                                        case 18:
                                            switch (ste)
                                            {
                                                case "champ_nomlongueur:":
                                                    s = s.Replace("champ_nomlongueur", structure.Plan_champ_nom_longueur);
                                                    break;
                                            }
                                            break;
                                        case 8:
                                            switch (ste)
                                            {
                                                case "champ_GC":
                                                    if (structure is om_TaldaNor)
                                                    {
                                                        s = s.Replace("champ_GC", cartouche.ch_hautmin);
                                                    }
                                                    else
                                                    {
                                                        s = s.Replace("champ_GC", cartouche.ch_TypeGC);
                                                    }
                                                    break;
                                            }
                                            break;
                                        case 31:
                                            switch (ste)
                                            {
                                                case "champ_cart_cadre_amarrage_court":
                                                    s = s.Replace("champ_cart_cadre_amarrage_court", maRM.GetString("CartCadreAmarrageCourt"));
                                                    break;
                                            }
                                            break;

                                    }
                                }
                            }
                        
                            // Every pair of the MTEXT record is buffered, replaced or not. The
                            // group 44 pair that ends the loop is written by the line after the
                            // buffer.
                            texte = texte + temp + "\n" + s + "\n";
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                        }
                        // The whole record is written here, with any height changed by centrage.
                        // For other entities texte stays as left and is not written.
                        sw.Write(texte);
                    }

                    sw.WriteLine(temp + "\n" + s);

                    // This runs one pair after the "*Paper_Space0" name pair. The viewports and
                    // title-block inserts are written inside that block, after the pair that
                    // follows its name.
                    if (paper_space)
                    {
                        BlockEPVue3D(sw, x28, x29, x1, x3, d1, hauteur, longueur, tailleTexte);
                        paper_space = false;
                    }
                    if (temp.Equals("3") && s.Equals("*Paper_Space0"))
                    {
                        paper_space = true;
                    }                

                    temp = srGabarit.ReadLine();
                    s = srGabarit.ReadLine();
                }
            
                // The template's 0/ENDSEC pair is held back. The generated block definitions are
                // written first, then that pair joined as "0\nENDSEC" is written by the loop
                // below.
                Writer.WriteBlocksElements(documentDxf.blocks, sw);
                temp = temp + "\n" + s;
                // On lit jusqu'à arriver à la section ENTITIES
                while (temp != "ENTITIES")
                {
                    sw.WriteLine(temp);
                    temp = srGabarit.ReadLine();
                
                }
                // The generated entities are written right after the ENTITIES name line, ahead of
                // the template's own entities.
                sw.WriteLine(temp);
                temp = srGabarit.ReadLine();
                Writer.WriteEntities(documentDxf.entities, sw);

                while (temp != "OBJECTS")
                {
                    sw.WriteLine(temp);
                    temp = srGabarit.ReadLine();
                
                }

                while (temp != "Model")
                {
                    sw.WriteLine(temp);
                    temp = srGabarit.ReadLine();
                
                }

                // Il manque le hendle précédent, on saute !
                // Il s'agit des 3 lignes suivantes
                for (int i = 0; i < 3; i++)
                {
                    sw.WriteLine(temp);
				    temp = srGabarit.ReadLine();
                }
                // Ajoute les 2 vues : 2Dvues et la vue3D
                sw.WriteLine("3\nVues2D\n350\n" + Noemi.Utilitaires.ToolBox.getCode5() + "\n3");
                sw.WriteLine("Vue3D\n350\n" + Noemi.Utilitaires.ToolBox.getCode5());

                bool pdfCreator = false;
                s = srGabarit.ReadLine();
                while (s != "ENDSEC")
                {
                    sw.WriteLine(temp + "\n" + s);
                    temp = srGabarit.ReadLine();
                    s = srGabarit.ReadLine();
                    // After each AcDbPlotSettings marker, up to seven more pairs are copied. The
                    // record is rewritten only when none of them is a code 2 value naming the
                    // printer tested there.
                    if (s.Equals("AcDbPlotSettings"))
                    {
                        sw.WriteLine(temp + "\n" + s);
                        temp = srGabarit.ReadLine();
                        s = srGabarit.ReadLine();
                        // The first pair after the marker is written without being checked. The
                        // check applies to each following pair as it is read.
                        for (int j = 0; j < 7; j++)
                        {
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            // si PDF creator utilise depuis Autocad 2012
                            if (temp.Equals("2") && s.Equals("PDFCreator"))
                            {
                                pdfCreator = false;
                                break;
                            }
                            pdfCreator = true;
                        }

                        // Nom de l'impression valide
                        if(pdfCreator)
                        {
                            // A default printer configuration name is written before the held
                            // pair. Every value set below then replaces the pair at a fixed
                            // position, so the template's plot-settings record must keep this
                            // exact order.
                            sw.WriteLine("2\nDefault Windows System Printer.pc3");
                            sw.WriteLine(temp + "\n" + s);
                            // Changement de la taille
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            // The paper size is set to 210 by 297, the A4 size in millimetres.
                            s = "210.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "297.0";
                            sw.WriteLine(temp + "\n" + s);
                            // On saute l'ancien Marge bas gauche haut droit, pour aller dans output area size constaté depuis plot PDFCreator
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "6.825";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "6.825";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            // Saute
                            for (int j = 0; j < 3; j++)
                            {
                                //Repasse en mode normal
                                sw.WriteLine(temp + "\n" + s);
                                temp = srGabarit.ReadLine();
                                s = srGabarit.ReadLine();
                            }
                            // Ne doit pas étirer pour le A4
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "1.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "0.1";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            // Les lignes de bords, imprimées... c'est mieux vu que Pdfcreator défoncent tout.. les bords.
                            s = "4772";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "1.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            // Changement du paramètrage pour permettre l'orientation "Default
                            if (portrait)
                            {
                                // Portrait
                                s = "0";
                            }
                            else
                            {
                                // paysage
                                s = "1";
                            }
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            // Echelle
                            s = "1.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            // Attention à changer pour passer du monochrome au couleur.
                            s = "monochrome.ctb";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            for (int i = 0; i < 1; i++)
                            {
                                sw.WriteLine(temp + "\n" + s);
                                temp = srGabarit.ReadLine();
                                s = srGabarit.ReadLine();
                            }
                            // Un texte peut être vide
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "0.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "2.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            // On passe des lignes
                            for (int i = 0; i < 8; i++)
                            {
                                sw.WriteLine(temp + "\n" + s);
                                temp = srGabarit.ReadLine();
                                s = srGabarit.ReadLine();
                            }

                            // Width
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "12.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "9.0";
                            for (int i = 0; i < 6; i++)
                            {
                                sw.WriteLine(temp + "\n" + s);
                                temp = srGabarit.ReadLine();
                                s = srGabarit.ReadLine();
                            }
                            // Height
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "19.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "27.7";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            for (int i = 0; i < 4; i++)
                            {
                                sw.WriteLine(temp + "\n" + s);
                                temp = srGabarit.ReadLine();
                                s = srGabarit.ReadLine();
                            }
                            // Hread 
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "0.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "0.0";
                            for (int i = 0; i < 4; i++)
                            {
                                sw.WriteLine(temp + "\n" + s);
                                temp = srGabarit.ReadLine();
                                s = srGabarit.ReadLine();
                            }
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            s = "0.0";
                            sw.WriteLine(temp + "\n" + s);
                            temp = srGabarit.ReadLine();
                            s = srGabarit.ReadLine();
                            pdfCreator = false;
                        }
                    }
                }
                // The generated objects are written before the template's last pair, and the file
                // then ends with the 0/EOF pair.
                Writer.WriteObjects(documentDxf.objects, sw);
                sw.WriteLine(temp + "\n" + s);
                sw.Write("0\nEOF");
                // Both streams are disposed only when the whole copy succeeds. On an exception
                // they are left to the caller.
                sw.Dispose();
                srGabarit.Dispose();
            }
            catch (MonException)
            {
                // A MonException already carries its message and is passed up unchanged. Any other
                // exception is wrapped with the localized message and this method's name.
                throw;
            }
            catch (Exception ex)
            {
                throw new MonException(maRM.GetString("ErreurDxf") + "\nNoemi.Metier.om_CreaDxf.EcrireDansGabarit()", ex);
            }
        }

        //pour centrer les textes du cartouche, en fonction de leur taille et longueur
        private string centrage(string Texte, string cumul, float indice, string taille)
        {
            // An empty text leaves the buffer unchanged. Otherwise taille must be non-empty,
            // because String.Replace throws on an empty search string.
            if (Texte != "")
            {
                // Height is the width factor divided by the text length, rounded to two decimals.
                // For example, 6.9 over 30 characters gives 0.23.
                string indic = Math.Round(indice / Texte.Length, 2).ToString();
                // The height is capped at 0.3. For example, 6.9 over 10 characters gives 0.69,
                // which becomes 0.3.
                if (float.Parse(indic) > 0.3)
                {
                    indic = "0.3";
                }
                // Every occurrence of the old height text in the buffered record is replaced, with
                // a decimal point in place of any comma.
                cumul = cumul.Replace(taille, indic.Replace(",", "."));
            }
            return cumul;
        }

        private void BlockEPVue3D(StreamWriter sw, float x, float y, float dx, float dy, float dz, float hauteur, float longueur, string TypeMateriel)
        {
            /*
             * Ajoute les blocs de cartouche (cart_cadre_schema, cart_cadre_client, cart_cadre_caracteristique ou cart_cadre_tourechaf, cart_cadre_A4).
             * Adapte ces blocs selon l'orientation du tableau (portrait ou non portrait).
             * Gère l'affichage des viewports (le cadre du plan à l’impression) en fonction de la complexité de la structure (om_TaldaNor ou non).
             * Écrit les informations correspondantes dans le fichier sw, qui contient le gabarit de dessin DXF.
             */

            // largeur entre le centre du viewport et le bord.
            float largeurCartClient = 12.75f;
            // Hauteur a ajouter dans portrait pour le cadre des materiaux.
            float y2 = 6.5f;
            // largeur entre le centre du viewport et le bord de l'autre cote (droit).
            float largeurCartGC = 27.3f;
            // Les éléments concernant l'EP3D et le viewport seront mis bien au place au niveau du modèle de gabarit en fonction du type d'orientation (portrait ou non portrait)
            
            float yTemp, xTemp;
            // The four inserts are written straight to the stream inside the paper-space block.
            // They are not added to documentDxf.
            Insert insert1, insert2, insert3, insert4;
            if (portrait)
            {
				// In portrait, the frames are laid out along X from the A4 frame at the origin,
				// with the characteristics frame depending on the structure type.
				insert1 = new DXF.Insert("cart_cadre_schema", largeurCartClient - 6.25f, 0, 0);
				insert3 = new DXF.Insert("cart_cadre_client", largeurCartClient, 0, 0);
                if (structure is om_Tourechaf)
                {
                    insert2 = new DXF.Insert("cart_cadre_tourechaf", 19f, 0, 0);
                }
                else
                {
	                insert2 = new DXF.Insert("cart_cadre_caracteristique", 19f, 0, 0);
                }                
                insert4 = new DXF.Insert("cart_cadre_A4", 0, 0, 0);
                xTemp = 9.5f;
                yTemp = 17.1f;
            }
            else
            {
                // In landscape, the frames are stacked at X 27.7. The A4 frame is rotated by 90.
                insert1 = new DXF.Insert("cart_cadre_schema", largeurCartGC + .4f, largeurCartClient - .4f, 0);
	            insert3 = new DXF.Insert("cart_cadre_client", largeurCartGC + .4f, y2 - .4f, 0);
                insert2 = new DXF.Insert("cart_cadre_caracteristique", largeurCartGC + .4f, 0, 0);
                insert4 = new DXF.Insert("cart_cadre_A4", largeurCartGC + .4f, 0, 0, 90);
                xTemp = 10.6f;
                yTemp = 9.50f;
            }
			// Group 67 with value 1 places each insert in paper space.
			insert1.InsertData(2, new Data(67, 1));
			insert2.InsertData(2, new Data(67, 1));
			insert3.InsertData(2, new Data(67, 1));
            insert4.InsertData(2, new Data(67, 1));

            // The first viewport is centred at (xTemp, yTemp) for the chosen orientation.
            Noemi.DXF.Viewport viewport = new Noemi.DXF.Viewport(xTemp, yTemp, 0f, portrait);// x de 10.6(2ep3d) l(leur taille) et Z de 0 et l'orientation

            // Cette valeur permet d'agrandir la frame du viewport (cadre du plan), qui fera l'impression dans le pdf.
            viewport.InsertData(13, new Data(12, 12.44));
            viewport.InsertData(14, new Data(22, 13.85));

            // The first viewport's target is set to 0 in X and Y.
            viewport.AddReplace(17, 0d);
            viewport.AddReplace(27, 0d);
            List<string> layers = new List<string>();
            // Only these named layers are collected. Their handles are attached to the second
            // viewport under code 331. The alsazo layer applies only to volume structures, and
            // MelvaRio applies only to others.
            foreach(Element elem in documentDxf.tables.elements[0].elements)
            {
                // documentDxf.tables.elements[0] is read as the layer table. This holds when
                // CreationDxf added it first. Group 2 gives the layer name and group 5 its handle.
                if((string)elem.GetDataFor(2).value == "YTexteMR")
                {
                    layers.Add((string)elem.GetDataFor(5).value);
                }
                if((string)elem.GetDataFor(2).value == "YFlecheplanDiagCrab")
                {
                    layers.Add((string)elem.GetDataFor(5).value);
                }
                if ((string)elem.GetDataFor(2).value == "YTextePoutrelleAlu")
                {
                    layers.Add((string)elem.GetDataFor(5).value);
                }
                if ((string)elem.GetDataFor(2).value == "YTextePoutresBois")
                {
                    layers.Add((string)elem.GetDataFor(5).value);
                }
                //material vertical volumetrique : le layers avec alsazo sera visible, sinon il est exclus.
                if (structure is om_TaldaNor && (string)elem.GetDataFor(2).value == "NoemiAlsazo")
                {
                    layers.Add((string)elem.GetDataFor(5).value);
                }
                if (!(structure is om_TaldaNor) && (string)elem.GetDataFor(2).value == "MelvaRio")
                {
                    layers.Add((string)elem.GetDataFor(5).value);
                }
            }


            // recuperer la surface du papier
            Noemi.DXF.Viewport viewportTemp = new Noemi.DXF.Viewport(xTemp, yTemp, 0, portrait);
            // formater pour faire correspondre les dimensions "hauteur" et "laegeur" de autocad, les coef seront à appliquer à posteriori
            float lrgTemp = x * 2;
            float hTemp = y * 2;
            
            // With lrgTemp 10 and hTemp 4: (9.848 + 3.316) × 0.95 = 12.506.
            double wLiberePapierRevient = (lrgTemp * 0.9848 + hTemp * 0.829) * 0.95;
            // With the same values and a height of 8: 8 + 1.736 + 2.236 = 11.972.
            double hLiberePapierRevient = (double)hauteur + (lrgTemp * 0.1736 + hTemp * 0.559);
            // Groups 40 and 41 are read as set by the Viewport constructor. The two ratios compare
            // them with the height and width computed above.
            double scaleAdapatateur = Convert.ToDouble(viewportTemp.GetDataFor(40).value);
            double w2LiberePapier = Convert.ToDouble(viewportTemp.GetDataFor(41).value) / hLiberePapierRevient;
            double otherPossibilite = scaleAdapatateur / wLiberePapierRevient;
            // For circular structures the target is the origin rather than the centre of the plan.
            if (this.structure is om_Circulaire)
            {
                x = 0;
                y = 0;
            }
            // Changement dynamique du point de vue
            viewportTemp.AddReplace(17, x);
            viewportTemp.AddReplace(27, y);       
            viewportTemp.AddReplace(37, hauteur / 2);

            viewportTemp.AddReplace(16, dx);
            viewportTemp.AddReplace(26, dy);
            viewportTemp.AddReplace(36, dz);

            // This equals the larger of hLiberePapierRevient and wLiberePapierRevient × group 41 /
            // group 40. The view height thus leaves room for both the height and the width at the
            // viewport's proportions.
            viewportTemp.AddReplace(45, (float)(hLiberePapierRevient * w2LiberePapier / Math.Min(w2LiberePapier, otherPossibilite)));

            viewportTemp.AddReplace(90, 16384);
            // One group 331 entry is added per collected layer handle, in table order.
            foreach (string layer in layers)
            {
                viewportTemp.AddData(331, layer);
            }

            // Both viewports are written before the four title-block inserts.
            Writer.WriteElement(viewport, sw);
            Writer.WriteElement(viewportTemp, sw);

            Writer.WriteElement(insert1, sw);
            Writer.WriteElement(insert2, sw);
            Writer.WriteElement(insert3, sw);
            Writer.WriteElement(insert4, sw);


        }

        /// <summary>
        /// Only the generated layer table is searched, not the template's layers. tableLayer must
        /// exist, so CreationDxf must run first.
        /// </summary>
        public void GelerCalqueGabarit(string layerName)
        {
            foreach (Element layer in tableLayer.elements)
            {
                // Names are compared ignoring case. Only the first matching layer is changed, and
                // nothing happens when none matches.
                if (((string)layer.GetDataFor(2).value).ToUpper() == layerName.ToUpper())
                {
					// Group 70 of a layer holds its flags, and value 1 marks it frozen. Replacing
					// the value overwrites any other flags set there.
					layer.AddReplace(70, 1);
                    return;
                }
            }
        }

        public void addLayer(string nom)
        {
            // The new layer uses colour 7 and linetype Continuous. Names already present are not
            // checked, so a repeated call adds a second record.
            Layer calque = new DXF.Layer(nom,(short)7,"Continuous");
            tableLayer.AddTableEntry(calque);
        }
	}
}
