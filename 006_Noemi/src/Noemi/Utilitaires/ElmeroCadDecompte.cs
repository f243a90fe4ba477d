/*
 * Reads a phased parts-count XML file into the current list, turning each phase of the document
 * into one structure whose counters are filled from that phase's parts. lireSycro reconciles
 * om_Sync structures by phase name: a phase already in the list is rebuilt in its recorded slot,
 * and the counters of phases no longer in the file are cleared. lireDecompte instead writes
 * om_Structure entries into consecutive slots from a given index. Both first copy the header
 * fields through majAttributs, and both report failures through NoemiError instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using System.Windows;
using System.Windows.Controls;
using System.IO;
using Noemi.Metier;
using Noemi.Persistance;

namespace Noemi.Utilitaires
{
    class ElmeroCadDecompte
    {
        /// <summary>
        /// Piece_collec_All is the parts catalogue handed to every structure built here; maListe is
        /// the list that is written into.
        /// </summary>
        private CollectionPiece Piece_collec_All;
        private om_Liste maListe;

        public ElmeroCadDecompte(CollectionPiece Piece_collec_All, om_Liste maListe)
        {
            this.Piece_collec_All = Piece_collec_All;
            this.maListe = maListe;
        }

        /// <summary>
        /// Sélection du fichier de phasage NOEMI 3D uniquement
        /// </summary>
        public void lireSycro(string decPath)
        {
            try
            {
                bd_scaffCadDecompte myDec;

                XmlSerializer mySerializer = new XmlSerializer(typeof(bd_scaffCadDecompte));
                using (StreamReader reader = new StreamReader(decPath))
                {
                    myDec = (bd_scaffCadDecompte) mySerializer.Deserialize(reader);
                }

                // Remplacer les attributs de l'entête
                majAttributs(myDec);

                // Recensement des phases existantes dans la liste
                IDictionary<string, int> phasesExistantes = new Dictionary<string, int>();
                // Phase ids present in the file; an om_Sync whose phase is missing from this list
                // has its counters cleared below, but it keeps its slot.
                List<string> phasesDocument = myDec.phases.Select(p => p.id).ToList();

                foreach (om_Sync o in maListe.MesStructures.OfType<om_Sync>())
                {
                    // Only the first om_Sync seen for a name is recorded, so a later duplicate
                    // neither changes the stored index nor gets cleared.
                    if (!string.IsNullOrWhiteSpace(o.NomPhase) && !phasesExistantes.ContainsKey(o.NomPhase))
                    {
                        phasesExistantes.Add(o.NomPhase, o.indexStruct);
                        // Supprimer les phases 3D non-utilisées de la liste des phases
                        if (!phasesDocument.Contains(o.NomPhase))
                        {
                            o.suppCompteur();
                        }
                    }
                }

                // Inserer les structures
                foreach (Phase p in myDec.phases)
                {
                    int index;

                    // A phase not yet in the list goes at the end: with 3 structures whose last
                    // one is empty, index is 2 and that empty slot is replaced; if the last one is
                    // filled, index is 3. A known phase reuses its recorded index, so its
                    // structure is rebuilt in place.
                    if (!(phasesExistantes.TryGetValue(p.id, out index)))
                    {
                        if (maListe.MesStructures.Count == 0 || maListe.MesStructures[maListe.MesStructures.Count - 1].ListeVide)
                            index = maListe.MesStructures.Count - 1;
                        else
                            index = maListe.MesStructures.Count;
                    }

                    insertStructSync(
                        index,
                        p
                    );
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError(ex, "Noemi.Utilitaires.ElmeroCadDecompte.lireDecompte");
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// Sélection du fichier de phasage NOEMI 3D uniquement
        /// </summary>
        public void lireDecompte(int index, string decPath)
        {
            try
            {
                bd_scaffCadDecompte myDec;

                XmlSerializer mySerializer = new XmlSerializer(typeof(bd_scaffCadDecompte));
                // Unlike lireSycro, this path reads through XmlFilterStreamReader using
                // Encoding.Default.
                using (XmlFilterStreamReader reader = new XmlFilterStreamReader(decPath, Encoding.Default))
                {
                    myDec = (bd_scaffCadDecompte)mySerializer.Deserialize(reader);
                }

                // Remplacer les attributs de l'entête
                majAttributs(myDec);

                // Inserer les structures
                foreach (Phase p in myDec.phases)
                {
                    insertStruct(
                        index, p
                    );

                    // Each phase takes the next slot, so a file of 4 phases read at index 5 fills
                    // slots 5 to 8, replacing whatever was there.
                    index++;
                }
            }
            catch (Exception ex)
            {
                NoemiError ne = new NoemiError(ex, "Noemi.Utilitaires.ElmeroCadDecompte.lireDecompte");
                ne.ShowError();
                ne.PushError();
            }
        }

        /// <summary>
        /// Only non-empty header values overwrite the list, so a file with a blank company, site or
        /// plan keeps the values already set.
        /// </summary>
        private void majAttributs(bd_scaffCadDecompte myDec)
        {
            if (!string.IsNullOrEmpty(myDec.attributs.entreprise))
            {
                maListe.nom_entreprise = myDec.attributs.entreprise;
            }
            if (!string.IsNullOrEmpty(myDec.attributs.chantier))
            {
                maListe.nom_chantier = myDec.attributs.chantier;
            }
            if (!string.IsNullOrEmpty(myDec.attributs.plan))
            {
                maListe.ref_plan = myDec.attributs.plan;
            }
        }

        private void insertStruct(int index, Phase phase)
        {
            // On créer une structure à la fin
            om_Structure myStruct = new om_Structure(index, Piece_collec_All, maListe.MonDecompte);

            // Avec les attributs qui vont bien
            myStruct.NbStructures = 1;
            myStruct.NomMateriel = "";
            // The phase id is kept in Commentaire here, whereas insertStructSync stores it in
            // NomMateriel and NomPhase; lireSycro matches phases on NomPhase.
            myStruct.Commentaire = phase.id;
            myStruct.ListeVide = false;
            // The structure is placed in the list before its counters are filled; the parts are
            // then added to that same object.
            maListe.remplacerStructure(index, myStruct);

            // Mise à jour des compteurs de la structure
            foreach (Piece p in phase.pieces)
            {
                // Quantity goes in the last argument here and in the fourth in insertStructSync,
                // with 0 in the other position.
                myStruct.addPieceCompteurs(p.code, p.designation, p.getPoids(), 0, p.getQuantite());
            }
        }

        private void insertStructSync(int index, Phase phase)
        {
            // On créer une structure à la fin
            om_Sync myStruct = new om_Sync(index, Piece_collec_All, maListe.MonDecompte);

            // Avec les attributs qui vont bien
            myStruct.NbStructures = 1;
            myStruct.NomMateriel = phase.id;
            myStruct.NomPhase = phase.id;
            myStruct.Commentaire = "";
            myStruct.ListeVide = false;
            // Only the synchronised structures carry the phase colour.
            myStruct.colorStruct = phase.Color;
            maListe.remplacerStructure(index, myStruct);

            // Mise à jour des compteurs de la structure
            foreach (Piece p in phase.pieces)
            {
                myStruct.addPieceCompteurs(p.code, p.designation, p.getPoids(), p.getQuantite(), 0);
            }
        }
    }
}
