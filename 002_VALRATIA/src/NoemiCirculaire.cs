/*
 * Places a circular structure from two picked points, taking the distance between them as a
 * radius. After the licence check, identical points end the command silently and distances under
 * 7.1 are rejected with a message. The accepted distance, doubled, becomes the structure's
 * diametreImplentation, and the structure is edited in FM_Circulaire. On OK the DXF document is
 * created and the structure is inserted at the first point, rotated by the angle of the line
 * between the points.
 */
using System;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Export;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation;
using Noemi.Presentation.Circulaire;
using Noemi.Utilitaires.DAO;
using CollectionPiece = Noemi.Metier.CollectionPiece;
using Constante = Noemi.Constante;

namespace VALRATIA
{
    internal class NoemiCirculaire
    {
        private ExternalCommandData commandData;
        private Document document;

        public NoemiCirculaire(ExternalCommandData commandData, Document document)
        {
            this.commandData = commandData;
            this.document = document;
        }

        public void ModalDialogCirculaire()
        {
            //Check licence
            if (!NoemiLicence.getIsLicence()) return;

            XYZ pickedPoint1 = AskForLocation("Spécifiez premier point");
            XYZ pickedPoint2 = AskForLocation("Spécifiez second point");

            // Identical picks end the command without a message.
            if (pickedPoint1.DistanceTo(pickedPoint2) != 0)
            {
                // The distance is converted out of internal units before the minimum is tested.
                double valueR = ConvertUtils.ConvertFromInternalUnits(pickedPoint1.DistanceTo(pickedPoint2));
                if (valueR < 7.1)
                {
                    TaskDialog.Show("ERREUR", "Distance trop petite !!!\n" + "Le diamètre doit être supérieur à 7,10m.");
                    return;
                }

                var location2p = new Location2p();
                location2p.calculer(new Noemi.Utilitaires.DAO.Point(pickedPoint1.X, pickedPoint1.Y), new Noemi.Utilitaires.DAO.Point(pickedPoint2.X, pickedPoint2.Y));

                string cheminBasePiece = Constante.CheminBase + @"\base_piece.xml";
                var listPiecePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);

                var cheminPiecesNonRef = Constante.CheminBase + @"\NonRef.xml";
                var listNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

                var MesPieces = new CollectionPiece();
                MesPieces.AddRange(listPiecePiece);
                MesPieces.AddRange(listNonRef);

                var liste_MesPieces = new om_Liste();

                var monStructure = new om_Circulaire(0, MesPieces, liste_MesPieces.MonDecompte);
                liste_MesPieces.MesStructures.Add(monStructure);
                // The picked distance is doubled and rounded to two decimals: 7.456 gives 14.912,
                // stored as 14.91.
                monStructure.diametreImplentation = Math.Round(valueR * 2, 2);
                using (var DlgBox = new FM_Circulaire(monStructure))
                {
                    // Everything after OK runs while the dialog is still open in the using block,
                    // before it is disposed.
                    if (DlgBox.ShowDialog() == DialogResult.OK)
                    {
                        monStructure.CreerDocumentDxf();
                        // No offset is applied: the first picked point is the insertion point,
                        // with the line angle as rotation.
                        DessinerStructure(monStructure, pickedPoint1, location2p.angle);
                    }
                }
            }
        }

        private void DessinerStructure(om_Structure myStructure, XYZ location, double angle)
        {
            // A timestamp to the second names the temporary file, which is deleted after
            // insertion.
            string nomFichier = "NOEMI - TEC " + DateTime.Now.ToString("yyyyMMddTHHmmss");
            string filename = Constante.tempPath + @"\" + nomFichier + ".entr";
            myStructure.mesPlans.docRvt.writeDocument(filename);
            AssemblyStructure assemblyStructure = new AssemblyStructure(document);
            assemblyStructure.CreateAssemblyInstance(filename, location, angle);
            System.IO.File.Delete(filename);
        }

        private XYZ AskForLocation(string msg)
        {
            // Cancelling the pick raises Revit's OperationCanceledException, which leaves
            // ModalDialogCirculaire before anything is loaded.
            return commandData.Application.ActiveUIDocument.Selection.PickPoint(msg);
        }
    }
}
