/*
 * Turns a picked rectangle into a structure placed in the Revit document. The rectangle's two
 * sides are converted, rounded and checked against a size limit, and a part catalogue is merged
 * from two XML files. The TaldaNor form then opens, pre-sized to the rectangle. On OK the
 * structure builds its document, is centred inside the rectangle and rotated with it, then written
 * to a temporary .mlsr file that AssemblyStructure uses to create an assembly instance before the
 * file is deleted. NoemiVolume follows the same sequence with another form and extension.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Constante;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation.TaldaNor;
using Noemi.Utilitaires.DAO;
using System;
using System.Collections.Generic;

namespace VALRATIA
{
    class MelvaRioVol
    {
        private ExternalCommandData commandData;
        /// <summary>
        /// Target document for the assembly created in DessinerStructure.
        /// </summary>
        private Document document;

        public MelvaRioVol(ExternalCommandData commandData, Document document)
        {
            this.commandData = commandData;
            this.document = document;
        }


        /// <summary>
        /// rec supplies the sides D1/D2 in internal units and the rotation Angle; location is the
        /// point the centring offset is added to. The method returns with nothing drawn when a side
        /// exceeds the limit or the form is not closed with OK.
        /// </summary>
        public void ModalDialogTecVol(Rec rec, XYZ location)
        {
            double longueur = ConvertUtils.ConvertFromInternalUnits(rec.D1); //ConvertFromFeet
            double largeur = ConvertUtils.ConvertFromInternalUnits(rec.D2);

            // Rounding to two decimals turns 3.14159 into 3.14, and the rounded values are the
            // ones used for the limit check, the auto-build and the offsets below.
            longueur = Math.Round(longueur, 2); //2 chiffres apres la virgule
            largeur = Math.Round(largeur, 2);

            // Sides above 80 (the message gives metres) stop here, before any catalogue file is
            // read.
            if (longueur > 80 || largeur > 80)
            {
                TaskDialog.Show("ERREUR", "Distance trop importante !!!\nLa distance doit être inférieur à 80m.");
                return;
            }

            string cheminBasePiece = Constante.CheminBase + "\\base_piece.xml";
            string cheminPiecesNonRef = Constante.CheminBase + "\\NonRef.xml";

            string cheminBaseDefautPiece = Constante.CheminBase + "\\base_defaut_piece.xml";

            // Referenced and non-referenced parts are merged into one collection handed to the
            // structure, so the form can offer both.
            CollectionPiece listePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);
            CollectionPiece listPieceNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

            CollectionPiece myCollectionPiece = new CollectionPiece();
            myCollectionPiece.AddRange(listePiece);
            myCollectionPiece.AddRange(listPieceNonRef);

            om_Liste myListe = new om_Liste();
            // The structure is registered in a new list and takes that list's MonDecompte; isSol
            // is forced to false before the form is created.
            om_TaldaNor myStructure = new om_TaldaNor(0, myCollectionPiece, myListe.MonDecompte);
            myListe.MesStructures.Add(myStructure);
            myStructure.structure.isSol = false;

            System.Windows.Forms.DialogResult result = System.Windows.Forms.DialogResult.None;
            using (FM_TaldaNor form = new FM_TaldaNor(myStructure, true, true))
            {
                // Auto-build only runs when both sides are at least 1, so a 0.8 x 5 rectangle
                // opens the form with no automatic layout.
                if (longueur >= 1 && largeur >= 1)
                {
                    form.construireStructureAuto(Convert.ToDecimal(longueur), Convert.ToDecimal(largeur));
                }
                result = form.ShowDialog();
            }

            if (result == System.Windows.Forms.DialogResult.OK)
            {
                // Called before DessinerStructure, which writes myStructure.mesPlans.docRvt.
                myStructure.CreerDocumentDxf();

                // Half the slack on each side centres the structure: a rectangle 10.5 long holding
                // a structure 10 long gives decalX = 0.25, converted back to internal units next.
                double decalX = (longueur - myStructure.LongueurStructure) / 2;
                double decalY = (largeur - myStructure.LargeurStructure) / 2;

                double radX = ConvertUtils.ConvertToInternalUnits(decalX);//ConvertToFeet
                double radY = ConvertUtils.ConvertToInternalUnits(decalY);//ConvertToFeet

                XYZ pt = new XYZ(radX, radY, 0);
                // The offset is rotated about Z by the rectangle's angle so the centring follows
                // the rectangle's orientation; location.Z is kept unchanged.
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
        /// Writes the structure to a timestamped file in Constante.tempPath, creates the assembly
        /// from it, then deletes the file, so the file only exists while CreateAssemblyInstance
        /// runs.
        /// </summary>
        private void DessinerStructure(om_Structure myStructure, XYZ location, double angle)
        {
            string fileName = "NOEMI - TEC " + DateTime.Now.ToString("yyyyMMddTHHmmss");
            string file = Constante.tempPath + "\\" + fileName + ".mlsr";

            myStructure.mesPlans.docRvt.writeDocument(file);

            AssemblyStructure assemblyStructure = new AssemblyStructure(document);
            assemblyStructure.CreateAssemblyInstance(file, location, angle);

            System.IO.File.Delete(file);
        }
    }
}
