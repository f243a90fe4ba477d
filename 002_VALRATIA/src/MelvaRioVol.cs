/*
 * Turns a picked rectangle into an om_TaldaNor structure and places it in the Revit document.
 * ModalDialogTecVol converts and rounds the rectangle's two sides, rejects either side above 80,
 * merges two XML piece catalogues into one collection and opens the FM_TaldaNor form on a new
 * structure. Only when the form returns OK does it build the structure's documents, move the
 * insertion point so the structure sits centred on the rectangle, and call DessinerStructure.
 * DessinerStructure writes the structure to a temporary file and inserts it as an assembly.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

using Noemi;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation.TaldaNor;
using Noemi.Utilitaires.DAO;

using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace VALRATIA
{
    /// <summary>
    /// Holds the document where assemblies are created; each call to ModalDialogTecVol builds its
    /// collections afresh and keeps nothing between calls.
    /// </summary>
    class MelvaRioVol
    {
        Autodesk.Revit.UI.ExternalCommandData commandData;
        Document document;

        public MelvaRioVol(ExternalCommandData commandData, Document document)
        {
            this.commandData = commandData;
            this.document = document;
        }
        /// <summary>
        /// rec gives the two sides D1 and D2 in Revit internal units and Angle, its rotation about
        /// Z. The method returns with nothing drawn when a side is too long or the form is not
        /// closed with OK.
        /// </summary>
        public void ModalDialogTecVol(Rec rec, XYZ location)
        {
            double longueur = ConvertUtils.ConvertFromInternalUnits(rec.D1);
            double largeur = ConvertUtils.ConvertFromInternalUnits(rec.D2);
            //arrondie à deux chiffres après la virgule
            longueur = Math.Round(longueur, 2);
            largeur = Math.Round(largeur, 2);

            // The check runs on the rounded values; the message states the limit in metres.
            if (longueur > 80 || largeur > 80)
            {
                TaskDialog.Show("ERREUR", "Distance trop importante !!!\nLa distance doit être inférieur à 80m.");
                return;
            }

            //chemin vers les bases de données
            string cheminPieceTemporaire = Constante.CheminBase + "\\base_piece.xml";
            string cheminPireceReferencement = Constante.CheminBase + "\\NonRef.xml";
            string cheminDefaut = Constante.CheminBase + "\\base_defaut_piece.xml";


            CollectionPiece basePieceTemp = bd_Pieces.ChargerPiecePiece(cheminPieceTemporaire);
            CollectionPiece collectionReference = bd_Pieces.ChargerPieceNonRef(cheminPireceReferencement);
            CollectionPiece collection = new CollectionPiece();
            // The merged collection holds the base_piece entries first, then the NonRef entries,
            // and the new structure draws from this combined list.
            collection.AddRange(basePieceTemp);
            collection.AddRange(collectionReference);
            om_Liste ListeStructure = new om_Liste();


            // The structure is registered in a fresh om_Liste and uses its MonDecompte; isSol is
            // cleared before the form sees the structure.
            om_TaldaNor monTec = new om_TaldaNor(0, collection, ListeStructure.MonDecompte);
            ListeStructure.MesStructures.Add(monTec);
            monTec.structure.isSol = false;

            DialogResult dlg = System.Windows.Forms.DialogResult.None;

            using (FM_TaldaNor frm = new FM_TaldaNor(monTec, true, true))
            {
                // Auto-building needs both sides to be at least 1, so a 0.50 by 3.00 rectangle
                // opens the form empty for manual input.
                if (longueur >= 1 && largeur >= 1)
                {
                    frm.construireStructureAuto(Convert.ToDecimal(longueur), Convert.ToDecimal(largeur));
                }
                // The result is read inside the using block; the form is disposed afterwards, but
                // monTec keeps what was built.
                dlg = frm.ShowDialog();
            }

            if (dlg == System.Windows.Forms.DialogResult.OK)
            {
                monTec.CreerDocumentDxf();


                // The offsets are half the leftover length and width. A 10.00 by 6.00 rectangle
                // with a 9.50 by 5.00 structure gives 0.25 and 0.50, leaving equal margins on both
                // sides. A structure larger than the rectangle gives negative offsets.
                double deltaLong = (longueur - monTec.LongueurStructure) / 2;
                double deltalarg = (largeur - monTec.LargeurStructure) / 2;

                //convertir en unité interne de Revit
                double x = ConvertUtils.ConvertToInternalUnits(deltaLong);
                double y = ConvertUtils.ConvertToInternalUnits(deltalarg);

                XYZ delta = new XYZ(x, y, 0);
                // The offset is measured along the rectangle's own sides, so it is rotated by the
                // rectangle's angle about Z before it is added to location. The Z of location is
                // kept.
                delta = Transform.CreateRotation(XYZ.BasisZ, rec.Angle).OfPoint(delta);

                XYZ newOrigin = new XYZ(location.X + delta.X, location.Y + delta.Y, location.Z);

                DessinerStructure(monTec, newOrigin, rec.Angle);
            }
        }

        /// <summary>
        /// creer le fichier avec parametre de piece pour dessiner la Structure
        /// </summary>
        private void DessinerStructure(om_Structure myStructure, XYZ location, double angle)
        {
            // The name carries the time to the second. The file only has to exist while
            // CreateAssemblyInstance reads it, and it is deleted right after.
            var date = "NOEMI - TEC " + DateTime.Now.ToString("yyyyMMddTHHmmss");
            var cheminMlsr = Constante.tempPath + "\\" + date + ".mlsr";

            myStructure.mesPlans.docRvt.writeDocument(cheminMlsr);

            AssemblyStructure dessin = new AssemblyStructure(document);
            dessin.CreateAssemblyInstance(cheminMlsr, location, angle);

            File.Delete(cheminMlsr);
        }
    }

    
}
