/*
 * Turns a picked rectangle into an om_Volume structure and inserts it into the Revit document.
 * Each ModalDialogVolume overload converts and rounds the rectangle's two sides, merges two XML
 * piece catalogues and opens FM_Volume on a new om_Volume. On OK it builds the structure's
 * documents, centres the structure on the rectangle and calls DessinerStructure. The second
 * overload passes a structure type to om_Volume, does not apply the 80 limit and skips
 * auto-building for Plateforme and Blondin. DessinerStructure writes a timestamped .entr file,
 * builds the assembly from it and deletes the file.
 */
using System;

using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

using Noemi;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation.Volume;

using Noemi.Utilitaires.DAO;
using System.Windows.Forms;
using System.IO;

namespace VALRATIA
{
    /// <summary>
    /// Keeps the document where assemblies are created; nothing is cached between calls.
    /// </summary>
    class NoemiVolume
    {
        Autodesk.Revit.UI.ExternalCommandData commandData;
        Document document;

        public NoemiVolume(ExternalCommandData commandData, Document document) 
        {
            this.commandData = commandData;
            this.document = document;
        }
        /// <summary>
        /// rec gives the sides D1 and D2 in internal units and Angle, its rotation about Z. The
        /// method returns with nothing drawn when a side is too long or the form is not closed with
        /// OK.
        /// </summary>
        public void ModalDialogVolume(Rec rec, XYZ location)
        {
            double longueur = ConvertUtils.ConvertFromInternalUnits(rec.D1);
            double largeur = ConvertUtils.ConvertFromInternalUnits(rec.D2);
            //arrondie à deux chiffres après la virgule
            longueur = Math.Round(longueur, 2);
            largeur = Math.Round(largeur, 2);

            // Same limits as MelvaRioVol: each side is rounded to two decimals, must not exceed
            // 80, and must be at least 1 for auto-build.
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
            // Base pieces come first, then NonRef pieces, gathered into the one collection the
            // volume draws from.
            collection.AddRange(basePieceTemp);
            collection.AddRange(collectionReference);
            om_Liste ListeStructure = new om_Liste();


            // The volume is added to a new om_Liste and uses its MonDecompte; isSol is cleared
            // before the form opens.
            om_Volume monVolume = new om_Volume(0, collection, ListeStructure.MonDecompte);
            ListeStructure.MesStructures.Add(monVolume);
            monVolume.structure.isSol = false;


            DialogResult dlg = System.Windows.Forms.DialogResult.None;

            using (FM_Volume frm = new FM_Volume(monVolume, true))
            {
                if (longueur >= 1 && largeur >= 1)
                {
                    frm.construireStructureAuto(Convert.ToDecimal(longueur), Convert.ToDecimal(largeur));
                }
                // The dialog result is captured before the using block disposes the form;
                // monVolume keeps its state after the form is disposed.
                dlg = frm.ShowDialog();
            }

            if (dlg == DialogResult.OK)
            {
                monVolume.CreerDocumentDxf();

                // The offsets are half the leftover size. A 12.00 by 4.00 rectangle with an 11.00
                // by 3.50 volume gives 0.50 and 0.25, so the volume sits centred. A larger volume
                // gives negative offsets.
                double deltaLong = (longueur - monVolume.LongueurStructure) / 2;
                double deltalarg = (largeur - monVolume.LargeurStructure) / 2;

                //convertir en unité interne de Revit
                double x = ConvertUtils.ConvertToInternalUnits(deltaLong);
                double y = ConvertUtils.ConvertToInternalUnits(deltalarg);

                XYZ delta = new XYZ(x, y, 0);
                // The offset runs along the rectangle's sides, so it is turned by the rectangle's
                // angle about Z before it moves location. The height stays that of location.
                delta = Transform.CreateRotation(XYZ.BasisZ, rec.Angle).OfPoint(delta);

                XYZ newOrigin = new XYZ(location.X + delta.X, location.Y + delta.Y, location.Z);

                DessinerStructure(monVolume, newOrigin, rec.Angle);
            }
        }

        /// <summary>
        /// A surcharger pour les escaliers
        /// </summary>
        public void ModalDialogVolume(Rec rec, XYZ location, om_Structure.typeStructure typeEscalier)
        {
            // This overload reads the sides the same way but has no 80 limit, so a rectangle of
            // any size reaches the form.
            double longueur = ConvertUtils.ConvertFromInternalUnits(rec.D1);
            double largeur = ConvertUtils.ConvertFromInternalUnits(rec.D2);
            //arrondie à deux chiffres après la virgule
            longueur = Math.Round(longueur, 2);
            largeur = Math.Round(largeur, 2);

            //chemin vers les bases de données
            string cheminPieceTemporaire = Constante.CheminBase + "\\base_piece.xml";
            string cheminPireceReferencement = Constante.CheminBase + "\\NonRef.xml";
            string cheminDefaut = Constante.CheminBase + "\\base_defaut_piece.xml";


            CollectionPiece basePieceTemp = bd_Pieces.ChargerPiecePiece(cheminPieceTemporaire);
            CollectionPiece collectionReference = bd_Pieces.ChargerPieceNonRef(cheminPireceReferencement);
            CollectionPiece collection = new CollectionPiece();
            collection.AddRange(basePieceTemp);
            collection.AddRange(collectionReference);
            om_Liste ListeStructure = new om_Liste();

            // The structure type is fixed at construction, before the form sees the volume.
            om_Volume monVolume = new om_Volume(0, collection, ListeStructure.MonDecompte, typeEscalier);

            ListeStructure.MesStructures.Add(monVolume);
            monVolume.structure.isSol = false;

            DialogResult dlg = System.Windows.Forms.DialogResult.None;

            using (FM_Volume frm = new FM_Volume(monVolume, true))
            {
                // Plateforme and Blondin always open the form empty. Other types are auto-built
                // when both sides are at least 1: a 2.40 by 1.20 rectangle is auto-built, but 2.40
                // by 0.80 is not.
                if(typeEscalier != om_Structure.typeStructure.Plateforme && typeEscalier != om_Structure.typeStructure.Blondin)
                {
                    if (longueur >= 1 && largeur >= 1)
                    {
                        frm.construireStructureAuto(Convert.ToDecimal(longueur), Convert.ToDecimal(largeur));
                    }
                }
                dlg = frm.ShowDialog();
            }

            if (dlg == DialogResult.OK)
            {
                

                monVolume.CreerDocumentDxf();

                // Same centring as the first overload, using the size the form settled on.
                double deltaLong = (longueur - monVolume.LongueurStructure) / 2;
                double deltalarg = (largeur - monVolume.LargeurStructure) / 2;

                //convertir en unité interne de Revit
                double x = ConvertUtils.ConvertToInternalUnits(deltaLong);
                double y = ConvertUtils.ConvertToInternalUnits(deltalarg);

                XYZ delta = new XYZ(x, y, 0);
                delta = Transform.CreateRotation(XYZ.BasisZ, rec.Angle).OfPoint(delta);

                XYZ newOrigin = new XYZ(location.X + delta.X, location.Y + delta.Y, location.Z);

                DessinerStructure(monVolume, newOrigin, rec.Angle);
            }
        }

        /// <summary>
        /// creer le fichier avec parametre de piece pour dessiner la Structure
        /// </summary>
        private void DessinerStructure(om_Structure myStructure, XYZ location, double angle)
        {
            // The time stamp has one-second resolution. The .entr file only has to exist until
            // CreateAssemblyInstance has read it.
            var date = "NOEMI - TEC " + DateTime.Now.ToString("yyyyMMddTHHmmss");
            var cheminEntr = Constante.tempPath + "\\" + date + ".entr";

            // Both callers run CreerDocumentDxf before reaching here. The plan document is written
            // to disk and then read back by AssemblyStructure.
            myStructure.mesPlans.docRvt.writeDocument(cheminEntr);

            AssemblyStructure dessin = new AssemblyStructure(document);
            dessin.CreateAssemblyInstance(cheminEntr, location, angle);

            File.Delete(cheminEntr);
        }
    }
}
