/*
 * Places an Alsazo structure in the Revit model along a line given by two picked points. After the
 * licence check, the two points go through Location2p to get a length and an angle. The piece
 * catalogue is loaded from two XML files into one collection, and an om_AlsazoV2 is built from it,
 * sized by AlsazoControleur and edited in FM_Alsazo. Only if that dialog returns OK is the DXF
 * document created, an insertion point worked out from the structure's widths, and the structure
 * written to a temporary file and inserted as an assembly rotated to the picked line.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Controleur;
using Noemi.Export;
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Persistance;
using Noemi.Presentation;
using Noemi.Utilitaires.DAO;
using CollectionPiece = Noemi.Metier.CollectionPiece;
using Constante = Noemi.Constante;

namespace VALRATIA
{
    internal class NoemiAlsazo
    {
        /// <summary>
        /// Kept only to reach the active UI document when points are picked.
        /// </summary>
        private ExternalCommandData commandData;
        /// <summary>
        /// Document in which DessinerStructure creates the assembly instance.
        /// </summary>
        private Document document;

        public NoemiAlsazo(ExternalCommandData commandData, Document document)
        {
            this.commandData = commandData;
            this.document = document;
        }

        public void ModalDialogAlsazo()
        {
            //Check licence
            if (!NoemiLicence.getIsLicence()) return;

            var pickedPoint1 = AskForLocation("Spécifiez premier point");
            var pickedPoint2 = AskForLocation("Spécifiez second point");

            // Two identical picks give no direction, so the method ends without any message.
            if (pickedPoint1.DistanceTo(pickedPoint2) != 0)
            {
                var location2p = new Location2p();
                location2p.calculer(new Noemi.Utilitaires.DAO.Point(pickedPoint1.X, pickedPoint1.Y), new Noemi.Utilitaires.DAO.Point(pickedPoint2.X, pickedPoint2.Y));

                string cheminBasePiece = Constante.CheminBase + @"\base_piece.xml";
                var listPiecePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);

                var cheminPiecesNonRef = Constante.CheminBase + @"\NonRef.xml";
                var listNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

                // Catalogue pieces come first and non-referenced pieces after them, in the single
                // collection the structure draws from.
                var MesPieces = new CollectionPiece();
                MesPieces.AddRange(listPiecePiece);
                MesPieces.AddRange(listNonRef);

                var liste_MesPieces = new om_Liste();

                var monStructure = new om_AlsazoV2(0, MesPieces, liste_MesPieces.MonDecompte);
                liste_MesPieces.MesStructures.Add(monStructure);

                var dimenExt = ConvertUtils.ConvertFromInternalUnits(location2p.distance);
                var controleur = new AlsazoControleur(monStructure, liste_MesPieces);
                // The picked length, converted out of internal units, sizes the structure; 250 is
                // passed as a fixed first argument.
                controleur.refaireStructure(250, (float)dimenExt);

                var result = DialogResult.None;

                using (var DlgBox = new FM_Alsazo(controleur))
                {
                    result = DlgBox.ShowDialog();
                }

                if (result == DialogResult.OK)
                {
                    monStructure.CreerDocumentDxf();

                    double width = ConvertUtils.ConvertFromInternalUnits(location2p.distance);
                    // Centres the structure along the picked line: a distance of 10 with
                    // LongueurStructure 8 gives an offset of 1 from the first point.
                    double positionLongu = (width - monStructure.LongueurStructure) / 2;
                    float ext_Large = monStructure.largeurRow(0);
                    float int_ExtLarge = monStructure.largeurRow(1);
                    float vide_Large = monStructure.largeurRowVide(2);
                    // Width across the line is the sum of rows 0 and 1 and the empty width of row
                    // 2.
                    float reelLarge = ext_Large + int_ExtLarge + vide_Large;
                    var firstMaille = monStructure.structure.rows[1].mailles.First();
                    var firstNiveau = firstMaille.niveaux.First();
                    // A NiveauPassagePieton as first level of row 1's first mesh replaces row 2's
                    // empty width with its decalageOptionIntExt.
                    if (firstNiveau is NiveauPassagePieton)
                    {
                        var niv = (NiveauPassagePieton)firstNiveau;
                        reelLarge = ext_Large + int_ExtLarge + niv.decalageOptionIntExt;
                    }

                    // The structure is set 0.15 beyond its full width on the negative side, so it
                    // lies off to one side of the picked line.
                    var positionLargu = -.15 - reelLarge;

                    var xCotes = ConvertUtils.ConvertToInternalUnits(positionLongu);
                    var yCotes = ConvertUtils.ConvertToInternalUnits(positionLargu);
                    XYZ offset = new XYZ(xCotes, yCotes, 0);
                    // The offset is built in the line's own frame, then rotated about Z by the
                    // line angle before being added to the first point, whose Z is kept.
                    offset = Transform.CreateRotation(XYZ.BasisZ, location2p.angle).OfPoint(offset);
                    XYZ location = new XYZ(pickedPoint1.X + offset.X, pickedPoint1.Y + offset.Y, pickedPoint1.Z);
                    DessinerStructure(monStructure, location, location2p.angle);
                }
            }
        }

        private void DessinerStructure(om_Structure myStructure, XYZ location, double angle)
        {
            // The name carries a timestamp to the second, so each insertion uses its own temporary
            // file.
            string nomFichier = "NOEMI - TEC " + DateTime.Now.ToString("yyyyMMddTHHmmss");
            var filename = Constante.tempPath + @"\" + nomFichier + ".entr";
            myStructure.mesPlans.docRvt.writeDocument(filename);
            var assemblyStructure = new AssemblyStructure(document);
            assemblyStructure.CreateAssemblyInstance(filename, location, angle);
            // The temporary file is needed only while the assembly is created.
            System.IO.File.Delete(filename);
        }

        private XYZ AskForLocation(string msg)
        {
            // Cancelling the pick raises Revit's OperationCanceledException, which leaves
            // ModalDialogAlsazo before anything is built.
            return commandData.Application.ActiveUIDocument.Selection.PickPoint(msg);
        }
    }
}
