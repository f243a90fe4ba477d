/*
 * Places a Helicrab structure along a line given by two picked points. After the licence check,
 * Location2p gives the length and angle of the line, the catalogue pieces from two XML files are
 * collected, and an om_Helicrab is built and edited in FM_Helicrab. On OK the DXF document is
 * created, an offset is computed that centres the structure along the line and sets it beside the
 * line, and the structure is written to a temporary file and inserted as an assembly rotated by
 * the line angle.
 */
using System;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Export;
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Persistance;
using Noemi.Presentation;
using Noemi.Presentation.Helicrab;
using Noemi.Utilitaires.DAO;
using CollectionPiece = Noemi.Metier.CollectionPiece;
using Constante = Noemi.Constante;

namespace VALRATIA
{
    internal class NoemiHelicrab
    {
        private ExternalCommandData commandData;
        private Document document;

        public NoemiHelicrab(ExternalCommandData commandData, Document document)
        {
            this.commandData = commandData;
            this.document = document;
        }

        public void ModalDialogHelicrab()
        {
            //Check licence
            if (!NoemiLicence.getIsLicence())
                return;

            XYZ pickedPoint1 = AskForLocation("Spécifiez premier point");
            XYZ pickedPoint2 = AskForLocation("Spécifiez second point");

            // Identical picks give no direction, so the method ends without any message.
            if (pickedPoint1.DistanceTo(pickedPoint2) != 0)
            {
                var location2p = new Location2p();
                location2p.calculer(new Noemi.Utilitaires.DAO.Point(pickedPoint1.X, pickedPoint1.Y),
                    new Noemi.Utilitaires.DAO.Point(pickedPoint2.X, pickedPoint2.Y));

                string cheminBasePiece = Constante.CheminBase + @"\base_piece.xml";
                var listPiecePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);

                var cheminPiecesNonRef = Constante.CheminBase + @"\NonRef.xml";
                var listNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

                var MesPieces = new CollectionPiece();
                MesPieces.AddRange(listPiecePiece);
                MesPieces.AddRange(listNonRef);

                var liste_MesPieces = new om_Liste();

                var monStructure = new om_Helicrab(0, MesPieces, liste_MesPieces.MonDecompte);
                liste_MesPieces.MesStructures.Add(monStructure);

                // Stays None unless the dialog sets it; anything other than OK skips insertion.
                var result = DialogResult.None;

                using (var DlgBox = new FM_Helicrab(monStructure))
                {
                    result = DlgBox.ShowDialog();
                }

                if (result == DialogResult.OK)
                {
                    monStructure.CreerDocumentDxf();

                    // Centres along the line: a distance of 12 with LongueurStructure 9 gives an
                    // offset of 1.5 from the first point.
                    var positionLongu = (ConvertUtils.ConvertFromInternalUnits(location2p.distance) -
                                         monStructure.LongueurStructure) / 2;
                    // The structure is set 0.15 beyond its full LargeurStructure on the negative
                    // side of the line.
                    var positionLargu = -.15 - monStructure.LargeurStructure;

                    var xCotes = ConvertUtils.ConvertToInternalUnits(positionLongu);
                    var yCotes = ConvertUtils.ConvertToInternalUnits(positionLargu);

                    var offset = new XYZ(xCotes, yCotes, 0);
                    // The offset is computed in the line's frame, then rotated about Z by the line
                    // angle.
                    offset = Transform.CreateRotation(XYZ.BasisZ, location2p.angle).OfPoint(offset);

                    // The insertion point keeps the first pick's elevation.
                    var location = new XYZ(pickedPoint1.X + offset.X, pickedPoint1.Y + offset.Y, pickedPoint1.Z);
                    DessinerStructure(monStructure, location, location2p.angle);
                }
            }
        }

        private void DessinerStructure(om_Structure myStructure, XYZ location, double angle)
        {
            // A timestamp to the second names the temporary file, which is removed once the
            // assembly exists.
            string nomFichier = "NOEMI - TEC " + DateTime.Now.ToString("yyyyMMddTHHmmss");
            string filename = Constante.tempPath + @"\" + nomFichier + ".entr";
            myStructure.mesPlans.docRvt.writeDocument(filename);
            var assemblyStructure = new AssemblyStructure(document);
            assemblyStructure.CreateAssemblyInstance(filename, location, angle);
            System.IO.File.Delete(filename);
        }

        private XYZ AskForLocation(string msg)
        {
            // Cancelling the pick raises Revit's OperationCanceledException, which leaves
            // ModalDialogHelicrab before anything is built.
            return commandData.Application.ActiveUIDocument.Selection.PickPoint(msg);
        }
    }
}
