/*
 * Models a job's list of parts: om_Liste holds the structures and MonDecompte, a CollectionPiece
 * of om_Piece, and each piece is tied to per-structure CompteurPiece counters held both in its
 * mesCompteurs and in the structure's mesCompteursPiece. Piece totals, PoidsTotal and the prices
 * count only structures flagged isOnTotalStruct. A price is the user override when it is zero or
 * more, else the tariff price. mesCompteurs is XmlIgnore, so serializeCompteur stores each piece
 * reference in its counter before saving and deserializeCompteur relinks counters to a catalogue
 * after loading. CollectionPiece matches pieces by Reference and carries the catalogue merge and
 * cleanup steps.
 */
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Noemi.Metier
{
    /// <summary>
    /// Tree node carrying a designation, a count and an optional code, with child nodes in
    /// mesPiecesImbriquees; each constructor allocates that list, so Add never meets a null list.
    /// </summary>
    public class Liste_Imbrik
    {
        public string CodeGAE;
        public string Designation;
        public int nb;
        public string Design;            // pour methode A
        public bool exist;               // pour methode B


        public List<Liste_Imbrik> mesPiecesImbriquees;  // pour methode A

        public Liste_Imbrik()
        {
            mesPiecesImbriquees = new List<Liste_Imbrik>();
        }

        public Liste_Imbrik(string design, int nb)
        {
            this.Designation = design;
            this.nb = nb;
            mesPiecesImbriquees = new List<Liste_Imbrik>();
        }
        public Liste_Imbrik(string design, int nb, string codeGAE)
        {
            this.Designation = design;
            this.nb = nb;
            this.CodeGAE = codeGAE;
            mesPiecesImbriquees = new List<Liste_Imbrik>();
        }

        /// <summary>
        /// Adds the given amount with no bound check, so a negative argument lowers the count.
        /// </summary>
        public void Incrementer(int nb)
        {
            this.nb += nb;
        }
        public void Incrementer()
        {
            nb++;
        }

        // pour methode A
        public void Add(Liste_Imbrik listeImb)
        {
            this.mesPiecesImbriquees.Add(listeImb);
        }

    }
    /// <summary>
    /// List of pieces whose lookups all walk the list in order and compare Reference with ==, which
    /// is case-sensitive; the first matching piece wins when references repeat.
    /// </summary>
    public class CollectionPiece : System.Collections.Generic.List<om_Piece>
    {

        /// <summary>
        /// Stops at the first match; a null argument matches a piece whose Reference is also null.
        /// </summary>
        public bool Exists(string uneRef)
        {
            bool trouve = false;

            for (int i = 0; (!trouve) && i < this.Count; i++)
            {
                trouve = uneRef == this[i].Reference;

            }
            return trouve;
        }
        /// <summary>
        /// Empties only each piece's own counter list; the pieces stay in the collection and the
        /// structures keep their counter lists.
        /// </summary>
        public void reinitialisation()
        {
            foreach (om_Piece unePiece in this)
            {
                unePiece.mesCompteurs.Clear();
            }
        }
        /// <summary>
        /// Supprimer les pièces qui n'ont pas de compteurs pour le total
        /// </summary>
        public CollectionPiece Filtrer()
        {
            // Builds a new collection sharing the same piece objects; the test is on the number of
            // counters, not on their sum, so a piece whose counters all hold zero is kept.
            CollectionPiece newCollec = new CollectionPiece();
            foreach (om_Piece unePiece in this)
            {
                if (unePiece.mesCompteurs.Count > 0)
                {
                    newCollec.Add(unePiece);
                }
            }
            return newCollec;
        }
        /// <summary>
        /// renvoie une collection non filtrée
        /// </summary>
        /// <returns></returns>
        public CollectionPiece Copie()
        {
            // Shallow copy: list membership is independent, but the piece objects are shared, so
            // editing a piece through the copy changes it in the source too.
            CollectionPiece newCollec = new CollectionPiece();
            foreach(om_Piece unePiece in this)
            {
                newCollec.Add(unePiece); 
            }
            return newCollec;
        }



        public int Index(string reference)
        {
            int i = 0;
            // -1 is returned when no piece has the reference.
            int result = -1;
            bool fini = false;
            while ((i < this.Count) && !fini)
            {
                if (reference == this[i].Reference)
                {
                    result = i;
                    fini = true;
                }
                i++;
            }
            return result;
        }

        public om_Piece Trouver(string reference)
        {
            int i = 0;
            // null is returned when no piece has the reference.
            om_Piece result = null;
            bool fini = false;
            while ((i < this.Count) && !fini)
            {
                if (reference == this[i].Reference)
                {
                    result = this[i];
                    fini = true;
                }
                i++;
            }
            return result;
        }

        public om_Piece TrouverAvecOuSansCle(string reference)
        {
            int i = 0;
            om_Piece result = null;
            bool fini = false;
            while ((i < this.Count) && !fini)
            {
                // A null stored reference is read as empty so Length and Substring do not throw.
                string refCurrent = this[i].Reference ?? string.Empty;
                if (reference == refCurrent || (refCurrent.Length > 2 && reference == refCurrent.Substring(0, refCurrent.Length - 2)))
                {
                    result = this[i];
                    fini = true;
                }
                i++;
            }
            return result;
        }

        public om_Piece TrouverDXF(string nomDXF)
        {
            int i = 0;
            om_Piece result = null;
            bool fini = false;
            while ((i < this.Count) && !fini)
            {
                // Case-insensitive through ToLower on both sides; pieces with no DesignationDXF
                // are skipped, while a null nomDXF throws on ToLower.
                if (this[i].DesignationDXF != null && nomDXF.ToLower() == this[i].DesignationDXF.ToLower())
                {
                    result = this[i];
                    fini = true;
                }
                i++;
            }
            return result;
        }


        #region majCatalogue

        /// <summary>
        /// Brings the default list into this collection and rewrites the argument to hold, in its
        /// own order, this collection's instance for each shared reference. Example: this [A1, B1]
        /// and default [B2, C2] end as this [A1, B1, C2] and default [B1, C2]; pieces only in this
        /// stay in this but are not put in the argument.
        /// </summary>
        public void mergeListeCollecPieces(CollectionPiece Piece_collec_defaut)
        {
            bool estNouveau = true;
            List<om_Piece> trierCollec = new List<om_Piece>();
            List<om_Piece> ajout = new List<om_Piece>();
            foreach (om_Piece nouveau in Piece_collec_defaut)
            {
                estNouveau = true;
                foreach (om_Piece ancien in this)
                {
                    if (ancien.Reference == nouveau.Reference)
                    {
                        trierCollec.Add(ancien);
                        estNouveau = false;
                        break;
                    }
                }
                if (estNouveau)
                {
                    ajout.Add(nouveau);
                    trierCollec.Add(nouveau);
                }

            }
            // New pieces are added only after the loops, because the inner loop enumerates this
            // list and changing it there would make the enumerator throw.
            this.AddRange(ajout);
            // The argument is rebuilt only here, since the outer loop was enumerating it.
            Piece_collec_defaut.Clear();
            Piece_collec_defaut.AddRange(trierCollec);
        }



              


        /// <summary>
        /// Copies the user's effective prices onto matching pieces, clearing the override instead
        /// when the user value equals this piece's tariff. Example: tariff 10, current 12, user 10
        /// sets the override to -1 so PrixVenteHT reads the tariff 10 again; a user value of 15
        /// becomes the override.
        /// </summary>
        public void mergeTarifCollecPieces(CollectionPiece Piece_collec_user)
        {
            foreach (om_Piece pUser in Piece_collec_user)
            {
                foreach (om_Piece pCurrent in this)
                {
                    if (pCurrent.Reference == pUser.Reference)
                    {
                        if (pCurrent.PrixVenteHT != pUser.PrixVenteHT)
                        {
                            // -1 makes isPrixVenteUser false, so the getter falls back to the
                            // tariff.
                            if (pCurrent.PrixVenteTarif == pUser.PrixVenteHT)
                                pCurrent.PrixVenteHT = -1M;
                            else
                                pCurrent.PrixVenteHT = pUser.PrixVenteHT;
                        }

                        if (pCurrent.PrixLocHT != pUser.PrixLocHT)
                        {
                            if (pCurrent.PrixLocTarif == pUser.PrixLocHT)
                                pCurrent.PrixLocHT = -1M;
                            else
                                pCurrent.PrixLocHT = pUser.PrixLocHT;
                        }
                        break;
                    }
                }
            }
        }





        /// <summary>
        /// Writes tariff prices from the other collection's effective prices times the ratios.
        /// Example: source rental 20 with ratioLoc 0.5 gives PrixLocTarif 10. User overrides are
        /// left as they are, so PrixLocHT still returns one when set; unmatched pieces keep their
        /// old tariff.
        /// </summary>
        public void AjouterTarifSCAFF(CollectionPiece collecPiecesTarif, decimal ratioVente, decimal ratioLoc)
        {
            foreach (om_Piece pCurrent in this)
            {
                foreach (om_Piece pTarif in collecPiecesTarif)
                {
                    if (pCurrent.Reference == pTarif.Reference)
                    {
                        pCurrent.PrixLocTarif = pTarif.PrixLocHT * ratioLoc;
                        pCurrent.PrixVenteTarif = pTarif.PrixVenteHT * ratioVente;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Same matching as AjouterTarif but writes the user prices, so a scaled value of zero or
        /// more becomes an override that hides the tariff.
        /// </summary>
        public void AjouterTarifSCAFFUser(Noemi.Persistance.bd_Tarif tarifUser, decimal ratioVente, decimal ratioLoc)
        {
            foreach (om_Piece pCurrent in this)
            {
                foreach (Noemi.Persistance.TarifPiece pTarifUser in tarifUser.listTarifPiece)
                {
                    if (pCurrent.Reference == pTarifUser.Reference)
                    {
                        pCurrent.PrixLocUser = pTarifUser.PrixLocHT * ratioLoc;
                        pCurrent.PrixVenteUser = pTarifUser.PrixVenteHT * ratioVente;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Sets the tariff prices from the stored tariff entries times the ratios; the first entry
        /// with the same reference is used and unmatched pieces are unchanged.
        /// </summary>
        public void AjouterTarif(Noemi.Persistance.bd_Tarif tarifUser, decimal ratioVente, decimal ratioLoc)
        {
            foreach (om_Piece pCurrent in this)
            {
                foreach (Noemi.Persistance.TarifPiece pTarifUser in tarifUser.listTarifPiece)
                {
                    if (pCurrent.Reference == pTarifUser.Reference)
                    {
                        pCurrent.PrixLocTarif = pTarifUser.PrixLocHT * ratioLoc;
                        pCurrent.PrixVenteTarif = pTarifUser.PrixVenteHT * ratioVente;
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Copies the user reference of the first entry with the same reference; pieces without an
        /// entry keep their current value.
        /// </summary>
        public void AjouterRef(Noemi.Persistance.bd_Ref refUser)
        {
            foreach (om_Piece pCurrent in this)
            {
                foreach (Noemi.Persistance.RefPiece pRefUser in refUser.listRefPiece)
                {
                    if (pCurrent.Reference == pRefUser.Reference)
                    {
                        pCurrent.RefUser = pRefUser.RefUser;
                        break;
                    }
                }
            }
        }



        /// <summary>
        /// Takes the designation of the same-reference piece in the default collection; pieces
        /// absent from it keep their own.
        /// </summary>
        internal void replaceDefUser(CollectionPiece piece_collec_defaut)
        {
            foreach (om_Piece uneP in this)
            {
                om_Piece resDef = piece_collec_defaut.Trouver(uneP.Reference);
                if (resDef!=null)
                {
                    uneP.Designation = resDef.Designation;
                }
                
            }
        }

        /// <summary>
        /// Drops pieces whose reference is not in piece_collec_All and returns how many were
        /// dropped; removal runs in a second pass because removing inside the foreach would throw.
        /// </summary>
        internal int menageDePrintemps(CollectionPiece piece_collec_All)
        {
            List<om_Piece> piecesToRemove = new List<om_Piece>();

            foreach (om_Piece pUser in this)
            {
                if (piece_collec_All.Trouver(pUser.Reference) == null)
                {
                    piecesToRemove.Add(pUser);
                }
            }
            foreach (om_Piece pRem in piecesToRemove)
            {
                this.Remove(pRem);
            }

            return piecesToRemove.Count;
        }

        /// <summary>
        /// Adds the same instances, not copies, for references not yet present; a reference
        /// repeated in the argument is added once, as the first copy is found by the later check.
        /// The return value is the new total size, not the number added.
        /// </summary>
        internal int addRefUserList(CollectionPiece piece_collec_User)
        {
            foreach (om_Piece pUser in piece_collec_User)
            {
                if (this.Trouver(pUser.Reference) == null)
                    this.Add(pUser);
            }

            return Count;
        }

        /// <summary>
        /// Mirror of menageDePrintemps: removes the pieces whose reference is found in
        /// piece_collec_All and returns the count removed.
        /// </summary>
        internal int menageDAutomne(CollectionPiece piece_collec_All)
        {
            List<om_Piece> piecesToRemove = new List<om_Piece>();

            foreach (om_Piece pUser in this)
            {
                if (piece_collec_All.Trouver(pUser.Reference) != null)
                {
                    piecesToRemove.Add(pUser);
                }
            }
            foreach (om_Piece pRem in piecesToRemove)
            {
                this.Remove(pRem);
            }

            return piecesToRemove.Count;
        } 

        #endregion


    }

    /// <summary>
    /// Bracing settings; the default constructor gives palee true and both steps 3, and leaves
    /// indexContrevDEnsemble null.
    /// </summary>
    public class Contreventement
    {
        public bool palee;        // vrai si en montée palee, faux si j'ai fait la saisie en pas
        public int pas_montee;         // espacement de la diago en montée suivant la saisie des pas
        public int pas_diago;          // idem pour la diago en avancé

        // pour mes listes en S--S
        public List<int> indexContrevDEnsemble;

        public Contreventement()
        {
            palee = true;
            pas_diago = 3;
            pas_montee = 3;
        }

        /// <summary>
        /// Arguments come as pas_diago before pas_montee, the reverse of the field order.
        /// </summary>
        public Contreventement(bool palee, int pas_diago, int pas_montee)
        {
            this.palee = palee;
            this.pas_montee = pas_montee;
            this.pas_diago = pas_diago;
        }

        /// <summary>
        /// Deep copy: the index list is copied element by element, so the two objects never share
        /// it; a null list stays null.
        /// </summary>
        public Contreventement copier()
        {
            Contreventement unContrev = new Contreventement();
            unContrev.palee = this.palee;
            unContrev.pas_montee = this.pas_montee;
            unContrev.pas_diago = this.pas_diago;
            if (this.indexContrevDEnsemble != null)
            {
                unContrev.indexContrevDEnsemble = new System.Collections.Generic.List<int>(indexContrevDEnsemble.Count);
                foreach (int iCont in indexContrevDEnsemble)
                {
                    unContrev.indexContrevDEnsemble.Add(iCont);
                }
            }
            return unContrev;
        }

    }


    /// <summary>
    /// Conteneur général de Liste Noemi
    /// </summary>
    public class om_Liste
    {
        /// <summary>
        /// Root of a saved list. Public fields are what XmlSerializer writes, while the links
        /// between pieces and counters are rebuilt after loading through deserializeCompteur.
        /// </summary>
        public string fileVersion;
        public bool GAE2;
        public List<om_Structure> MesStructures;
        public string dateLivraison;


        /// <summary>
        /// True only with two or more structures; a single structure reads as false.
        /// </summary>
        public bool isStructure { get { return this.MesStructures.Count > 1; } }


        public string ouvrage;
        public string nom_entreprise;
        public string nom_chantier;
        public string ref_dossier;
        public string ref_plan;          // c'est dans le cartouche
        public string observations;
        public string auteur;
        public DateTime date;


        public bool transportParNosSoins;

        public bool isScaff = true;
        /// <summary>
        /// Not written to XML, so after loading it holds the instance created by this field
        /// initializer.
        /// </summary>
        [XmlIgnore]
        public InfoPoutrelle infoPoutrelle = new InfoPoutrelle();

        public string remiseL = "";
        public string remiseV = "";

        public string transportL = "";
        public string transportV = "";

        public string ratioPT = "";
        public string transportPT = "";

        /// <summary>
        /// Pieces that have counters in this list; counters reach these pieces through
        /// om_Piece.mesCompteurs, which is not serialized.
        /// </summary>
        public CollectionPiece MonDecompte;


        public om_Liste()
        {
            MesStructures = new List<om_Structure>();
            MonDecompte = new CollectionPiece();
            this.nom_entreprise = "";
            this.nom_chantier = "";
            this.ref_dossier = "";
            this.ref_plan = "";
            this.observations = "";
            this.auteur = "";
            // Today's date with the time part at midnight.
            this.date = DateTime.Today.Date;
            this.transportParNosSoins = true;

        }


        /// <summary>
        /// Only structures flagged isOnTotalStruct are added, so excluded structures weigh nothing
        /// here.
        /// </summary>
        public decimal PoidsTotal()
        {
            decimal total = 0;
            foreach (om_Structure uneStruct in MesStructures)
            {
                if (uneStruct.isOnTotalStruct)
                    total += uneStruct.PoidsTotalStructure;
            }
            return total;
        }


        /// <summary>
        /// Adds every om_Colisage structure whatever its isOnTotalStruct flag.
        /// </summary>
        public decimal PoidsColisage()
        {
            decimal total = 0;
            foreach (om_Structure uneStruct in MesStructures)
            {
                if (uneStruct is om_Colisage)
                    total += uneStruct.PoidsTotalStructure;
            }
            return total;
        }


        /// <summary>
        /// Sums effective sale price times the piece total. Example: price 2.5 and total 4 add 10;
        /// a piece with neither tariff nor override adds 0, and a null MonDecompte gives 0.
        /// </summary>
        public decimal PrixVente()
        {
            if (MonDecompte!=null)
            {
                decimal total = 0;
                foreach (om_Piece p in MonDecompte)
                {
                    total += p.PrixVenteHT * p.total;
                }
                return total;
            }
            else
                return 0;
        }

        public decimal PrixLocation()
        {
            if (MonDecompte != null)
            {
                decimal total = 0;
                foreach (om_Piece p in MonDecompte)
                {
                    total += p.PrixLocHT * (decimal)p.total;
                }
                return total;
            }
            else
                return 0;
        }

        /// <summary>
        /// Skips any piece whose reference is already listed, even as another instance, so the
        /// instance already present is the one kept.
        /// </summary>
        public void AjouterPiece(om_Piece unePiece)
        {
            if (!MonDecompte.Exists(unePiece.Reference))
            {
                MonDecompte.Add(unePiece);
            }
        }

        /// <summary>
        /// Walks pieces and counters from the end so removals do not shift the indexes still to
        /// visit. A counter whose structure is no longer in the list, or is null, is dropped from
        /// the piece and reported; a counter with zero automatic and zero user count is removed
        /// from both its structure and the piece. A piece left with no counters is removed from
        /// MonDecompte.
        /// </summary>
        public void cleanCompteur()
        {
            for (int iDec = MonDecompte.Count - 1; iDec >= 0; iDec--)
            {
                om_Piece curPiece = MonDecompte[iDec];
                for (int iCompt = curPiece.mesCompteurs.Count - 1; iCompt >= 0; iCompt--)
                {
                    om_Structure.CompteurPiece compt = curPiece.mesCompteurs[iCompt];

                    if (!MesStructures.Contains(compt.structure))
                    {
                        curPiece.mesCompteurs.Remove(compt);
                        // The null-conditional calls let the message be built even when the
                        // counter has no structure.
                        NoemiError Err = new NoemiError("Err Compteurs", "om_Liste.cleanCompteur", "Structure non supprimer des compteurs. Type : " + compt.structure?.GetType()?.ToString());
                        Err.PushError();

                    }
                    else if ((compt.nombreAuto == 0) && (compt.nombreUser == 0))
                    {

                        // The structure side is cleared too, keeping both counter lists in step.
                        compt.structure.mesCompteursPiece.Remove(compt);
                        curPiece.mesCompteurs.Remove(compt);
                    }
                }
                if (curPiece.mesCompteurs.Count == 0)
                    MonDecompte.Remove(curPiece);
            }
        }
        /// <summary>
        /// sauvegarde les références des pièces afin de pouvoir les retrouver dans un autre catalogue préalablement sauvegarder
        /// </summary>
        public void serializeCompteur()
        {
            // Must run before saving: copies each counter's piece reference into refPiece, which
            // assumes every counter has a piece.
            foreach (om_Structure s in MesStructures)
            {
                foreach (om_Structure.CompteurPiece c in s.mesCompteursPiece)
                {
                    c.refPiece = c.piece.Reference;
                }
            }
        }

        /// <summary>
        /// recalcul les références des pièces à partir du catalogue
        /// </summary>
        /// <param name="cataloguePiece"></param>
        public void deserializeCompteur(CollectionPiece cataloguePiece)
        {
            // After loading, sets each counter's structure back-reference and attaches it to every
            // catalogue piece with the same reference; with duplicate references, the last match
            // becomes c.piece while all receive the counter. Each call appends again, so calling
            // it twice on the same catalogue doubles piece totals. Counters with no match keep
            // their previous piece value.
            foreach (om_Structure s in MesStructures)
            {
                foreach (om_Structure.CompteurPiece c in s.mesCompteursPiece)
                {
                    c.structure = s;
                    foreach (om_Piece piece in cataloguePiece)
                    {
                        if (piece.Reference == c.refPiece)
                        {
                            c.piece = piece;
                            piece.mesCompteurs.Add(c);
                        }
                    }
                }
                // Each structure is pointed at this list's decompte and at the catalogue used for
                // the relinking.
                s.collecPiece = this.MonDecompte;
                s.cataloguePiece = cataloguePiece;
            }
        }


        public void majNomStructures()
        {
            for (int i = 0; i < MesStructures.Count; i++)
            {
                // Names and indexes follow list position, so they are rewritten for every
                // structure after any insert or removal.
                MesStructures[i].NomStructure = "Structure " + ToolBox.incrementLetter(i + 1);
                MesStructures[i].indexStruct = i;
            }
        }


        /// <summary>
        /// Detaches the old structure's counters before removing it, then inserts the new one at
        /// the same index. An index equal to Count appends; a larger one makes Insert throw, and a
        /// negative one throws on the indexer. The DXF document is created only for a loaded
        /// structure, then all names are renumbered.
        /// </summary>
        public void remplacerStructure(int index, om_Structure uneStructure)
        {
            // enlever l'ancienne structure
            if (index < MesStructures.Count)
            {
                MesStructures[index].suppCompteur();
                MesStructures.RemoveAt(index);
            }

            // insérer la structure modifiée
            MesStructures.Insert(index, uneStructure);



            // creation du fichier dxf
            if (uneStructure.loaded)
                uneStructure.CreerDocumentDxf();

            // mise à jour d'une liste de numéro de structure.  
            majNomStructures();
        }


        public string getInfo()
        {
            // Joins the non-empty parts with " - "; if the company name is empty the text starts
            // with the separator, e.g. only chantier "X" gives " - X".
            string txt_info = "";


            if (!String.IsNullOrEmpty(nom_entreprise))
                txt_info += nom_entreprise;

            if (!String.IsNullOrEmpty(nom_chantier))
                txt_info += " - " + nom_chantier;

            if (!String.IsNullOrEmpty(ref_dossier))
                txt_info += " - " + ref_dossier;

            if (!String.IsNullOrEmpty(ref_plan))
                txt_info += " - " + ref_plan;

            return txt_info;
        }



        /// <summary>
        /// Rewrites old piece references to new ones from a fixed table, in both the decompte and
        /// the counters' refPiece, so a later deserializeCompteur matches the new catalogue. The
        /// method leaves GAE2 unchanged, so its early return only applies once the flag is set
        /// elsewhere.
        /// </summary>
        public void transcoGAE2()
        {
            // evite les doublons 
            if (this.GAE2) return;

            // la nouvelle version est finalisé, l'ajout de piece se fait en nouveau GAE avec remplacement du GAE(1) pour eviter la redondance de piece
            Dictionary<string, string> correspondanceGAE1_2 = new Dictionary<string, string>();
            // The table depends on Constante.societe; Dictionary.Add throws on a repeated key, so
            // each old reference may appear once per branch.
            if (Constante.societe == "MI")
            {
                correspondanceGAE1_2.Add("080544-0", "216012-5");
                correspondanceGAE1_2.Add("080545-7", "216020-8");
                correspondanceGAE1_2.Add("080550-7", "224040-6");
                correspondanceGAE1_2.Add("080555-6", "224060-4");
                correspondanceGAE1_2.Add("079508-8", "500145-8");
                correspondanceGAE1_2.Add("079513-8", "500945-1");
                correspondanceGAE1_2.Add("079815-7", "500045-0");
                correspondanceGAE1_2.Add("079817-3", "513044-8");
                correspondanceGAE1_2.Add("079556-7", "513045-5");
                correspondanceGAE1_2.Add("079543-5", "518045-0");
                correspondanceGAE1_2.Add("079818-1", "519044-2");
                correspondanceGAE1_2.Add("079801-7", "524044-5");
                correspondanceGAE1_2.Add("079542-7", "524045-2");
                correspondanceGAE1_2.Add("079802-5", "526044-3");
                correspondanceGAE1_2.Add("079500-5", "526045-0");
                correspondanceGAE1_2.Add("079803-3", "530044-7");
                correspondanceGAE1_2.Add("079511-2", "530045-4");
                correspondanceGAE1_2.Add("079804-1", "536044-1");
                correspondanceGAE1_2.Add("079505-4", "536045-8");
                correspondanceGAE1_2.Add("079805-8", "539044-8");
                correspondanceGAE1_2.Add("079501-3", "539045-5");
                correspondanceGAE1_2.Add("079812-4", "545044-0");
                correspondanceGAE1_2.Add("079806-6", "548044-7");
                correspondanceGAE1_2.Add("079506-2", "548045-4");
                correspondanceGAE1_2.Add("079807-4", "552044-0");
                correspondanceGAE1_2.Add("079502-1", "552045-7");
                correspondanceGAE1_2.Add("079808-2", "554044-8");
                correspondanceGAE1_2.Add("079530-2", "554045-5");
                correspondanceGAE1_2.Add("079809-0", "560044-0");
                correspondanceGAE1_2.Add("079810-8", "572044-6");
                correspondanceGAE1_2.Add("079592-2", "572045-3");
                correspondanceGAE1_2.Add("072062-3", "072036-7");
                correspondanceGAE1_2.Add("022040-0", "022050-9");
                correspondanceGAE1_2.Add("022821-3", "216015-8");
                correspondanceGAE1_2.Add("022826-2", "230060-6");
                correspondanceGAE1_2.Add("022827-0", "230080-4");
                correspondanceGAE1_2.Add("022831-2", "245120-1");
                correspondanceGAE1_2.Add("022840-3", "260125-0");
                correspondanceGAE1_2.Add("025633-9", "000001-8");
                correspondanceGAE1_2.Add("025634-7", "000002-6");
                correspondanceGAE1_2.Add("018090-1", "000040-6");
                correspondanceGAE1_2.Add("018001-8", "001040-5");
                correspondanceGAE1_2.Add("018002-6", "002540-3");
                correspondanceGAE1_2.Add("018003-4", "004040-2");
                correspondanceGAE1_2.Add("018005-9", "005040-1");
                correspondanceGAE1_2.Add("018006-7", "006040-0");
                correspondanceGAE1_2.Add("018007-5", "007540-8");
                correspondanceGAE1_2.Add("018008-3", "009040-7");
                correspondanceGAE1_2.Add("018010-9", "010040-4");
                correspondanceGAE1_2.Add("018011-7", "011040-3");
                correspondanceGAE1_2.Add("018012-5", "012540-1");
                correspondanceGAE1_2.Add("018015-8", "015040-9");
                correspondanceGAE1_2.Add("018017-4", "017540-6");
                correspondanceGAE1_2.Add("018020-8", "020040-2");
                correspondanceGAE1_2.Add("018022-4", "022540-9");
                correspondanceGAE1_2.Add("018025-7", "025040-7");
                correspondanceGAE1_2.Add("018027-3", "027540-4");
                correspondanceGAE1_2.Add("018030-7", "030040-0");
                correspondanceGAE1_2.Add("018032-3", "032540-7");
                correspondanceGAE1_2.Add("018035-6", "035040-5");
                correspondanceGAE1_2.Add("018037-2", "037540-2");
                correspondanceGAE1_2.Add("018040-6", "040040-8");
                correspondanceGAE1_2.Add("018042-2", "042540-5");
                correspondanceGAE1_2.Add("018045-5", "045040-3");
                correspondanceGAE1_2.Add("018047-1", "047540-0");
                correspondanceGAE1_2.Add("018050-5", "050040-5");
                correspondanceGAE1_2.Add("018052-1", "052540-2");
                correspondanceGAE1_2.Add("018055-4", "055040-0");
                correspondanceGAE1_2.Add("018057-0", "057540-7");
                correspondanceGAE1_2.Add("018060-4", "060040-3");
                correspondanceGAE1_2.Add("018062-0", "062540-0");
                correspondanceGAE1_2.Add("018065-3", "065040-8");
                correspondanceGAE1_2.Add("080201-7", "NS1401-9");
                correspondanceGAE1_2.Add("080205-8", "NS1402-7");
                correspondanceGAE1_2.Add("080210-8", "NS1403-5");
                correspondanceGAE1_2.Add("080215-7", "NS1415-9");
                correspondanceGAE1_2.Add("080220-7", "NS1416-7");
                correspondanceGAE1_2.Add("080211-6", "NS1440-7");
                correspondanceGAE1_2.Add("082020-9", "NS8020-0");
                correspondanceGAE1_2.Add("080101-9", "NS8101-8");
                correspondanceGAE1_2.Add("080102-7", "NS8102-6");
                correspondanceGAE1_2.Add("080103-5", "NS8103-4");
                correspondanceGAE1_2.Add("080104-3", "NS8104-2");
                correspondanceGAE1_2.Add("080105-0", "NS8105-9");
                correspondanceGAE1_2.Add("080106-8", "NS8106-7");
                correspondanceGAE1_2.Add("080107-6", "NS8107-5");
                correspondanceGAE1_2.Add("080108-4", "NS8108-3");
                correspondanceGAE1_2.Add("080109-2", "NS8109-1");
                correspondanceGAE1_2.Add("080110-0", "NS8110-9");
                correspondanceGAE1_2.Add("080111-8", "NS8112-5");
                correspondanceGAE1_2.Add("080115-9", "NS8115-8");
                correspondanceGAE1_2.Add("080116-7", "NS8116-6");
                correspondanceGAE1_2.Add("080117-5", "NS8117-4");
                correspondanceGAE1_2.Add("080118-3", "NS8118-2");
                correspondanceGAE1_2.Add("080119-1", "NS8119-0");
                correspondanceGAE1_2.Add("080120-9", "NS8120-8");
                correspondanceGAE1_2.Add("080121-7", "NS8121-6");
            }
            else
            {
                correspondanceGAE1_2.Add("102049-4", "023655-4");
                correspondanceGAE1_2.Add("102249-0", "080150-6");
                correspondanceGAE1_2.Add("080544-0", "216012-5");
                correspondanceGAE1_2.Add("079817-3", "513044-8");
                correspondanceGAE1_2.Add("079556-7", "513045-5");
                correspondanceGAE1_2.Add("079543-5", "518045-0");
                correspondanceGAE1_2.Add("079546-8", "519045-9");
                correspondanceGAE1_2.Add("079542-7", "524045-2");
                correspondanceGAE1_2.Add("079500-5", "526045-0");
                correspondanceGAE1_2.Add("079505-4", "536045-8");
                correspondanceGAE1_2.Add("079805-8", "539044-8");
                // Pour les fixations b
                correspondanceGAE1_2.Add("072062-3", "072036-7");
                correspondanceGAE1_2.Add("197149-8", "018510-8");
                correspondanceGAE1_2.Add("197649-7", "018550-4");
                correspondanceGAE1_2.Add("103549-2", "018571-0");
                correspondanceGAE1_2.Add("105449-3", "018996-9");
                correspondanceGAE1_2.Add("105149-9", "018997-7");
                correspondanceGAE1_2.Add("105649-8", "018998-5");
                correspondanceGAE1_2.Add("191160-1", "019510-7");
                correspondanceGAE1_2.Add("192160-0", "019550-3");
                // pour les plinthes
                correspondanceGAE1_2.Add("025633-9", "000001-8");
                correspondanceGAE1_2.Add("025634-7", "000002-6");
                // de 1409 à 1402
                correspondanceGAE1_2.Add("140149-6", "NS1401-9");
                correspondanceGAE1_2.Add("140249-4", "NS1402-7");
                correspondanceGAE1_2.Add("140349-2", "NS1403-5");
                correspondanceGAE1_2.Add("140849-1", "NS1408-4");
                correspondanceGAE1_2.Add("141549-6", "NS1415-9");
                correspondanceGAE1_2.Add("141649-4", "NS1416-7");
                correspondanceGAE1_2.Add("142149-4", "NS1421-7");
                correspondanceGAE1_2.Add("142649-3", "NS1426-6");
                correspondanceGAE1_2.Add("143249-1", "NS1432-4");
                correspondanceGAE1_2.Add("143449-7", "NS1434-0");
                correspondanceGAE1_2.Add("143949-6", "NS1439-9");
                correspondanceGAE1_2.Add("144049-4", "NS1440-7");
                correspondanceGAE1_2.Add("152049-3", "NS1520-6");
                correspondanceGAE1_2.Add("152549-2", "NS1525-5");
                correspondanceGAE1_2.Add("153049-2", "NS1530-5");
                correspondanceGAE1_2.Add("154049-1", "NS1540-4");

                // longuerine
                correspondanceGAE1_2.Add("000020-8", "NS0020-8");
                correspondanceGAE1_2.Add("000021-6", "NS0021-6");
                correspondanceGAE1_2.Add("000022-4", "NS0022-4");
                correspondanceGAE1_2.Add("000026-5", "NS0026-5");

                // diagos
                correspondanceGAE1_2.Add("170008-7", "NS1025-6");
                correspondanceGAE1_2.Add("170007-9", "NS1280-7");

                correspondanceGAE1_2.Add("206034-1", "NS2060-2");
                correspondanceGAE1_2.Add("207042-3", "NS2070-1");
                correspondanceGAE1_2.Add("253111-9", "NS2531-2");
                correspondanceGAE1_2.Add("253201-8", "NS2532-0");
                correspondanceGAE1_2.Add("253241-4", "NS2533-8");
                // 1400 

                correspondanceGAE1_2.Add("140549-7", "NS1405-0");
                correspondanceGAE1_2.Add("141149-5", "NS1411-8");
                correspondanceGAE1_2.Add("141249-3", "NS1412-6");
                correspondanceGAE1_2.Add("141349-1", "NS1413-4");
                correspondanceGAE1_2.Add("141350-9", "NS1414-2");
                correspondanceGAE1_2.Add("141749-2", "NS1417-5");
                correspondanceGAE1_2.Add("141849-0", "NS1418-3");
                correspondanceGAE1_2.Add("141949-8", "NS1419-1");
                correspondanceGAE1_2.Add("142249-2", "NS1422-5");
                correspondanceGAE1_2.Add("142349-0", "NS1423-3");
                correspondanceGAE1_2.Add("142449-8", "NS1424-1");
                correspondanceGAE1_2.Add("142549-5", "NS1425-8");
                correspondanceGAE1_2.Add("142949-7", "NS1429-0");
                correspondanceGAE1_2.Add("143049-5", "NS1430-8");
                correspondanceGAE1_2.Add("143149-3", "NS1431-6");
                correspondanceGAE1_2.Add("143549-4", "NS1435-7");
                correspondanceGAE1_2.Add("143649-2", "NS1436-5");
                correspondanceGAE1_2.Add("144149-2", "NS1441-5");
                correspondanceGAE1_2.Add("144249-0", "NS1442-3");
                correspondanceGAE1_2.Add("144349-8", "NS1443-1");
                correspondanceGAE1_2.Add("144449-6", "NS1444-9");
                correspondanceGAE1_2.Add("144549-3", "NS1445-6");
                correspondanceGAE1_2.Add("144649-1", "NS1446-4");
                correspondanceGAE1_2.Add("144749-9", "NS1447-2");
                correspondanceGAE1_2.Add("144849-7", "NS1448-0");
                correspondanceGAE1_2.Add("144949-5", "NS1449-8");
                correspondanceGAE1_2.Add("145149-1", "NS1451-4");
                correspondanceGAE1_2.Add("145249-9", "NS1452-2");
                correspondanceGAE1_2.Add("145349-7", "NS1453-0");
                correspondanceGAE1_2.Add("145449-5", "NS1454-8");
                correspondanceGAE1_2.Add("145549-2", "NS1455-5");
                correspondanceGAE1_2.Add("145649-0", "NS1456-3");
                correspondanceGAE1_2.Add("145749-8", "NS1457-1");
                correspondanceGAE1_2.Add("145849-6", "NS1458-9");
                correspondanceGAE1_2.Add("145949-4", "NS1459-7");

                // 8000
                correspondanceGAE1_2.Add("080111-8", "NS8111-7");
            }
            // One lookup per reference: a new value is not mapped a second time even if it is also
            // a key.
            foreach (om_Piece unePiece in this.MonDecompte)
            {
                if (correspondanceGAE1_2.ContainsKey(unePiece.Reference))
                    unePiece.Reference = correspondanceGAE1_2[unePiece.Reference];
            }


            // Counters hold their own reference string, so they are renamed separately from the
            // pieces.
            foreach (om_Structure uneStruct in this.MesStructures)
            {
                foreach (om_Structure.CompteurPiece unCompt in uneStruct.mesCompteursPiece)
                {
                    if (correspondanceGAE1_2.ContainsKey(unCompt.refPiece))
                        unCompt.refPiece = correspondanceGAE1_2[unCompt.refPiece];
                }
            }


        }
    }


    /// <summary>
    /// Unité de base des opérations de comptage
    /// nom des propriétés modifié par rapport à l'excel
    /// </summary>
    public class om_Piece : IComparable<om_Piece>
    {

        #region valeurs propres
        /// <summary>
        /// Catalogue part. Only the plain read-write properties are written by XmlSerializer;
        /// prices, user reference and counters are XmlIgnore and have to be set again after
        /// loading.
        /// </summary>
        private string _reference;
        private string _designation;
        private string _designationDXF;
        private decimal _poids;
        private string _famille;
        private string _sousFamille;
        private string _ordre;
        private decimal _PrixVenteTarif = 0;
        private decimal _PrixLocTarif = 0;

        #endregion

        #region ProprietesLiees

        public string Reference
        {
            get { return _reference; }
            set { _reference = value; }
        }

        public string Designation
        {
            get { return _designation; }
            set { _designation = value; }
        }

        public string DesignationDXF
        {
            get { return _designationDXF; }
            set { _designationDXF = value; }
        }

        public decimal Poids
        {
            get { return _poids; }
            set { _poids = value; }

        }

        public string Famille
        {
            get { return _famille; }
            set { _famille = value; }
        }

        public string SousFamille
        {
            get { return _sousFamille; }
            set { _sousFamille = value; }
        }

        /// <summary>
        /// sert au tri des pièces
        /// </summary>
        public string Ordre
        {
            // Compared as a string, so "10" sorts before "9".
            get { return _ordre; }
            set { _ordre = value; }
        }



        #endregion
        /// <summary>
        /// permet de trier les pièce par Famille, sous-famille et ordre
        /// </summary>
        /// <param name="piece"></param>
        /// <returns></returns>
        public int CompareTo(om_Piece piece)
        {
            // Compares Famille, then SousFamille, then Ordre, then Reference, with culture-aware
            // string comparison. When values differ at a level and one is null, it falls through
            // to the reference comparison; Example: Famille "A" against null sorts by Reference.
            // This piece's Reference must not be null.
            if (this.Famille == piece.Famille)
            {
                if (this.SousFamille == piece.SousFamille)
                {
                    if (this.Ordre == piece.Ordre)
                        return this.Reference.CompareTo(piece.Reference);
                    else if ((this.Ordre != null) && (piece.Ordre != null))
                        return (this.Ordre.CompareTo(piece.Ordre));
                }
                else if ((this.SousFamille != null) && (piece.SousFamille != null))
                    return (this.SousFamille.CompareTo(piece.SousFamille));
            }
            else if ((this.Famille != null) && (piece.Famille != null))
                return (this.Famille.CompareTo(piece.Famille));

            return this.Reference.CompareTo(piece.Reference);
        }

        string _RefUser = string.Empty;
        /// <summary>
        /// -1 marks "no override"; any value of zero or more counts as one.
        /// </summary>
        decimal _PrixVenteUser = -1M;      // -1
        decimal _PrixLocUser = -1M;       // -1

        /// <summary>
        /// A user price of 0 is an override too and hides the tariff.
        /// </summary>
        public bool isPrixVenteUser { get { return _PrixVenteUser >= 0; } }
        public bool isPrixLocUser { get { return _PrixLocUser >= 0; } }


        /// <summary>
        /// The getter returns the override when set, else the tariff; the setter writes only the
        /// override, so assigning a negative value clears it.
        /// </summary>
        [XmlIgnore]
        public decimal PrixVenteHT
        {
            get
            {
                if (isPrixVenteUser)
                    return _PrixVenteUser;
                else
                    return _PrixVenteTarif;
            }
            set { _PrixVenteUser = value; }
        }


        /// <summary>
        /// Same rule as PrixVenteHT for rental: override if zero or more, else tariff, and
        /// assignment writes the override.
        /// </summary>
        [XmlIgnore]
        public decimal PrixLocHT
        {
            get
            {
                if (isPrixLocUser)
                    return _PrixLocUser;
                else
                    return _PrixLocTarif;
            }
            set { _PrixLocUser = value; }
        }

        /// <summary>
        /// Tests only against the empty string, so a null value reads as set while RefUser still
        /// falls back to Reference.
        /// </summary>
        public bool isRefUser { get { return (_RefUser != String.Empty); } }

        [XmlIgnore]
        public decimal PrixVenteTarif
        {
            get { return _PrixVenteTarif; }
            set { _PrixVenteTarif = value; }
        }

        [XmlIgnore]
        public decimal PrixLocTarif
        {
            get { return _PrixLocTarif; }
            set { _PrixLocTarif = value; }
        }


        [XmlIgnore]
        public string RefUser
        {
            get
            {
                // With no user reference, the catalogue reference is returned.
                if ((_RefUser != null) && (_RefUser != String.Empty))
                    return _RefUser;
                else
                    return _reference;
            }
            set { _RefUser = value; }
        }

      

        [XmlIgnore]
        public decimal PrixVenteUser
        {
            get { return _PrixVenteUser; }
            set { _PrixVenteUser = value; }
        }

        [XmlIgnore]
        public decimal PrixLocUser
        {
            get { return _PrixLocUser; }
            set { _PrixLocUser = value; }
        }


        /// <summary>
        /// se met à jour en fonction de la liste des compteurs
        /// </summary>
        [XmlIgnore]
        public int total
        {
            // Recomputed on each read from the piece's counters, which are the same objects listed
            // in each structure's mesCompteursPiece; counters with no structure or whose structure
            // is off the total are skipped.
            get
            {
                int value = 0;
                foreach (om_Structure.CompteurPiece uneP in this.mesCompteurs)
                {
                    if (uneP.structure != null)
                    {
                        if (uneP.structure.isOnTotalStruct)
                            value += uneP.nombreTotal;
                    }
                }
                return value;
            }
        }


        /// <summary>
        /// Reference and designation joined by two spaces, two dashes and two spaces.
        /// </summary>
        [XmlIgnore]
        public string Ref_Design{get{ return this.Reference + "  --  " + this.Designation; }}

        /// <summary>
        /// compteurs de la pièce par structure
        /// </summary>
        [XmlIgnore]
        public List<om_Structure.CompteurPiece> mesCompteurs = new List<om_Structure.CompteurPiece>();


        #region Constructeur

        /// <summary>
        /// Constructeur Vide
        /// </summary>
        public om_Piece()
        {
        }

        public om_Piece(string reference)
        {
            this.Reference = reference;
        }

        public om_Piece(string reference, string designation)
        {
            this.Reference = reference;
            this.Designation = designation;
        }

        #endregion
        /// <summary>
        /// renvoi le poids total de la pièce (par compteur)
        /// </summary>
        /// <returns></returns>
        public decimal PoidsTotal()
        {
            // Uses the filtered total, so structures off the total add no weight. Example: total 3
            // and Poids 12.5 give 37.5.
            return (total * Poids);
        }
    }
}
