/*
 * Places a volume structure in the Revit document from a picked rectangle, following the same
 * steps as MelvaRioVol but with the Volume form and a .entr temporary file. Each ModalDialogVolume
 * overload converts and rounds the rectangle sides, merges two XML part catalogues and opens
 * FM_Volume. On OK it centres the structure in the rotated rectangle and hands it to
 * DessinerStructure. The overload taking a staircase type also passes that type to om_Volume,
 * skips the 80 limit and never pre-sizes the form for two of the types.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Constante;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation.Volume;
using Noemi.Utilitaires.DAO;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace VALRATIA
{
    class NoemiVolume
    {
        private ExternalCommandData commandData;
        /// <summary>
        /// Document receiving the assembly; set once in the constructor.
        /// </summary>
        private Document document;

        public NoemiVolume(ExternalCommandData commandData, Document document)
        {
            this.commandData = commandData;
            this.document = document;
        }


        /// <summary>
        /// Variant without a staircase type; it returns with nothing drawn when a side is over the
        /// limit or the form is not closed with OK.
        /// </summary>
        public void ModalDialogVolume(Rec rec, XYZ location)
        {
            double longueur = ConvertUtils.ConvertFromInternalUnits(rec.D1); //ConvertFromFeet
            double largeur = ConvertUtils.ConvertFromInternalUnits(rec.D2);

            // Two-decimal rounding, e.g. 2.456 gives 2.46; the rounded values feed the size check,
            // the auto-build and the offsets.
            longueur = Math.Round(longueur, 2); //2 chiffres apres la virgule
            largeur = Math.Round(largeur, 2);

            // Limit of 80, given as metres in the message; it is checked before the catalogue
            // files are read.
            if (longueur > 80 || largeur > 80)
            {
                TaskDialog.Show("ERREUR", "Distance trop importante !!!\nLa distance doit être inférieur à 80m.");
                return;
            }

            string cheminBasePiece = Constante.CheminBase + "\\base_piece.xml";
            string cheminPiecesNonRef = Constante.CheminBase + "\\NonRef.xml";

            string cheminBaseDefautPiece = Constante.CheminBase + "\\base_defaut_piece.xml";

            // Both catalogues are merged so the form sees referenced and non-referenced parts
            // together.
            CollectionPiece listePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);
            CollectionPiece listPieceNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

            CollectionPiece myCollectionPiece = new CollectionPiece();
            myCollectionPiece.AddRange(listePiece);
            myCollectionPiece.AddRange(listPieceNonRef);

            om_Liste myListe = new om_Liste();
            // The volume joins a fresh list and takes its MonDecompte; isSol is set to false
            // before the form is created.
            om_Volume myStructure = new om_Volume(0, myCollectionPiece, myListe.MonDecompte);
            myListe.MesStructures.Add(myStructure);
            myStructure.structure.isSol = false;

            System.Windows.Forms.DialogResult result = System.Windows.Forms.DialogResult.None;
            using (FM_Volume formVoulume = new FM_Volume(myStructure, true))
            {
                // Pre-sizing only happens when both sides are at least 1, so a 1.2 x 0.5 rectangle
                // opens the form without an automatic layout.
                if (longueur >= 1 && largeur >= 1)
                {
                    formVoulume.construireStructureAuto(Convert.ToDecimal(longueur), Convert.ToDecimal(largeur));
                }
                result = formVoulume.ShowDialog();
            }

            if (result == System.Windows.Forms.DialogResult.OK)
            {
                myStructure.CreerDocumentDxf();

                // The offsets centre the structure: a rectangle 6 wide holding a structure 5.4
                // wide gives decalY = 0.3, converted back to internal units next.
                double decalX = (longueur - myStructure.LongueurStructure) / 2;
                double decalY = (largeur - myStructure.LargeurStructure) / 2;

                double radX = ConvertUtils.ConvertToInternalUnits(decalX);//ConvertToFeet
                double radY = ConvertUtils.ConvertToInternalUnits(decalY);//ConvertToFeet

                XYZ pt = new XYZ(radX, radY, 0);
                // Rotating the offset by rec.Angle about Z keeps the centring aligned with the
                // rectangle; location.Z is used unchanged.
                pt = Transform.CreateRotation(XYZ.BasisZ, rec.Angle).OfPoint(pt);

                XYZ origin = new XYZ(location.X + pt.X, location.Y + pt.Y, location.Z);

                DessinerStructure(myStructure, origin, rec.Angle);
            }
            else
            {
                return;
            }
        }

        /// <summary>
        /// Same flow, but typeEscalier is passed to om_Volume. Unlike the other overload there is
        /// no 80 limit, so any rounded size reaches the form.
        /// </summary>
        public void ModalDialogVolume(Rec rec, XYZ location, om_Structure.typeStructure typeEscalier)
        {
            double longueur = ConvertUtils.ConvertFromInternalUnits(rec.D1); //ConvertFromFeet
            double largeur = ConvertUtils.ConvertFromInternalUnits(rec.D2);

            longueur = Math.Round(longueur, 2); //2 chiffres apres la virgule
            largeur = Math.Round(largeur, 2);

            string cheminBasePiece = Constante.CheminBase + "\\base_piece.xml";
            string cheminPiecesNonRef = Constante.CheminBase + "\\NonRef.xml";

            string cheminBaseDefautPiece = Constante.CheminBase + "\\base_defaut_piece.xml";

            CollectionPiece listePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);
            CollectionPiece listPieceNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

            CollectionPiece myCollectionPiece = new CollectionPiece();
            myCollectionPiece.AddRange(listePiece);
            myCollectionPiece.AddRange(listPieceNonRef);

            om_Liste myListe = new om_Liste();
            om_Volume myStructure = new om_Volume(0, myCollectionPiece, myListe.MonDecompte, typeEscalier);
            myListe.MesStructures.Add(myStructure);
            myStructure.structure.isSol = false;

            System.Windows.Forms.DialogResult result = System.Windows.Forms.DialogResult.None;
            using (FM_Volume formVoulume = new FM_Volume(myStructure, true))
            {
                // EscalierVide and ChassisMetalique are never auto-built, whatever the sides.
                // Other types follow the at-least-1 rule, so a 3 x 2 rectangle of another type is
                // pre-sized.
                if (typeEscalier != om_Structure.typeStructure.EscalierVide && typeEscalier != om_Structure.typeStructure.ChassisMetalique && longueur >= 1 && largeur >= 1)
                {
                    formVoulume.construireStructureAuto(Convert.ToDecimal(longueur), Convert.ToDecimal(largeur));
                }
                result = formVoulume.ShowDialog();
            }

            if (result == System.Windows.Forms.DialogResult.OK)
            {
                // Must run before DessinerStructure, which writes myStructure.mesPlans.docRvt.
                myStructure.CreerDocumentDxf();

                double decalX = (longueur - myStructure.LongueurStructure) / 2;
                double decalY = (largeur - myStructure.LargeurStructure) / 2;

                double radX = ConvertUtils.ConvertToInternalUnits(decalX);//ConvertToFeet
                double radY = ConvertUtils.ConvertToInternalUnits(decalY);//ConvertToFeet

                XYZ pt = new XYZ(radX, radY, 0);
                pt = Transform.CreateRotation(XYZ.BasisZ, rec.Angle).OfPoint(pt);

                XYZ origin = new XYZ(location.X + pt.X, location.Y + pt.Y, location.Z);

                DessinerStructure(myStructure, origin, rec.Angle);
            }
            else
            {
                return;
            }
        }

        /// <summary>
        /// Same as in MelvaRioVol except for the .entr extension. The file name carries a timestamp
        /// to the second, the file lives in Constante.tempPath, and it is removed right after
        /// CreateAssemblyInstance returns.
        /// </summary>
        private void DessinerStructure(om_Structure myStructure, XYZ location, double angle)
        {
            string fileName = "NOEMI - TEC " + DateTime.Now.ToString("yyyyMMddTHHmmss");
            string file = Constante.tempPath + "\\" + fileName + ".entr";

            myStructure.mesPlans.docRvt.writeDocument(file);

            AssemblyStructure assemblyStructure = new AssemblyStructure(document);
            assemblyStructure.CreateAssemblyInstance(file, location, angle);

            System.IO.File.Delete(file);
        }
    }
}
