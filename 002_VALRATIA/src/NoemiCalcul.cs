/*
 * Opens calculation dialogs for three structure kinds, CEP, PRE and CLA, from a rectangle Rec and
 * a location supplied by the caller, and inserts the result into the Revit model. Each public
 * ModalDialog method converts the rectangle's two sides out of internal units, rounds them to two
 * decimals and rejects sizes above a limit. It then loads the piece catalogue, builds one
 * structure inside a new om_Liste and seeds its dimensions. The matching OpenTecVol method copies
 * the structure, shows its dialog, clearing the dialog's parameters when the structure was not
 * loaded, and on OK calls DessinerStructure to write a temporary file and create a rotated
 * assembly instance.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using Noemi.Controleur;
using Noemi.Export;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation;
using Noemi.Presentation.Calcul;
using Noemi.Utilitaires.DAO;
using CollectionPiece = Noemi.Metier.CollectionPiece;
using Constante = Noemi.Constante;

namespace VALRATIA
{
    internal class NoemiCalcul
    {
        private ExternalCommandData commandData;
        private Document document;

        public NoemiCalcul(ExternalCommandData commandData, Document document)
        {
            this.commandData = commandData;
            this.document = document;
        }

        /// <summary>
        /// D1 of the rectangle is used as width, D2 as depth, and its Angle as the rotation at
        /// insertion.
        /// </summary>
        public void ModalDialogCEP(Rec rec, XYZ location)
        {
            var width = ConvertUtils.ConvertFromInternalUnits(rec.D1);
            var depth = ConvertUtils.ConvertFromInternalUnits(rec.D2);
            // Rounding happens before the limit test, so 80.004 becomes 80 and is accepted.
            width = Math.Round(width, 2);
            depth = Math.Round(depth, 2);

            // Either side above 80 stops here with a message, before any catalogue file is read.
            if (width > 80 || depth > 80)
            {
                TaskDialog.Show("ERREUR", "Distance trop importante !!!\n" + "La distance doit être inférieur à 80m.");
                return;
            }

            string cheminBasePiece = Constante.CheminBase + @"\base_piece.xml";
            var listPiecePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);

            var cheminPiecesNonRef = Constante.CheminBase + @"\NonRef.xml";
            var listNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

            var MesPieces = new CollectionPiece();
            MesPieces.AddRange(listPiecePiece);
            MesPieces.AddRange(listNonRef);

            var liste_MesPieces = new om_Liste();

            var monStructure = new om_TaldaNorCalcul(0, MesPieces, liste_MesPieces.MonDecompte);
            liste_MesPieces.MesStructures.Add(monStructure);
            // CEP receives width and depth unchanged, in the units the limit is checked in.
            monStructure.cep.width = width;
            monStructure.cep.height = depth;
            // isSol is cleared for all three kinds before their dialog opens.
            monStructure.structure.isSol = false;
            OpenTecVolCalcul(monStructure, 0, liste_MesPieces, location, rec);
        }

        private void OpenTecVolCalcul(om_TaldaNorCalcul myStructure, int idStructure, om_Liste MaListe, XYZ location, Rec rec)
        {
            // copier runs before every dialog, in all three OpenTecVol methods.
            myStructure.copier();
            // The last argument asks the dialog to clear its parameters when the structure was not
            // loaded.
            if (openStructTecVolCalcul(myStructure, MaListe, !myStructure.loaded) == DialogResult.OK)
            {
                // CEP is inserted at the given location with no offset.
                DessinerStructure(myStructure, location, rec.Angle);
            }
        }

        public void ModalDialogPRE(Rec rec, XYZ location)
        {
            var width = ConvertUtils.ConvertFromInternalUnits(rec.D1);
            var depth = ConvertUtils.ConvertFromInternalUnits(rec.D2);
            width = Math.Round(width, 2);
            depth = Math.Round(depth, 2);

            if (width > 80 || depth > 80)
            {
                TaskDialog.Show("ERREUR", "Distance trop importante !!!\n" + "La distance doit être inférieur à 80m.");
                return;
            }

            string cheminBasePiece = Constante.CheminBase + @"\base_piece.xml";
            var listPiecePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);

            var cheminPiecesNonRef = Constante.CheminBase + @"\NonRef.xml";
            var listNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

            var MesPieces = new CollectionPiece();
            MesPieces.AddRange(listPiecePiece);
            MesPieces.AddRange(listNonRef);

            var liste_MesPieces = new om_Liste();

            var monStructure = new om_TaldaNorPRE(0, MesPieces, liste_MesPieces.MonDecompte);
            liste_MesPieces.MesStructures.Add(monStructure);
            monStructure.pre.width = width;
            monStructure.pre.height = depth;
            monStructure.structure.isSol = false;
            OpenTecVolPRE(monStructure, 0, liste_MesPieces, location, rec);
        }

        private void OpenTecVolPRE(om_TaldaNorPRE myStructure, int idStructure, om_Liste MaListe, XYZ location, Rec rec)
        {
            myStructure.copier();
            var tecVol = DialogResult.Cancel;

            using (var DlgBox = new FM_CalculPRE(myStructure, true, MaListe, true))
            {
                // Same rule as CEP: parameters are cleared only for a structure that was not
                // loaded.
                if (!myStructure.loaded) DlgBox.viderParam();
                tecVol = DlgBox.ShowDialog();
            }

            if (tecVol == DialogResult.OK)
            {
                DessinerStructure(myStructure, location, rec.Angle);
            }
        }

        public void ModalDialogCLA(Rec rec, XYZ location)
        {
            var width = ConvertUtils.ConvertFromInternalUnits(rec.D1);
            var depth = ConvertUtils.ConvertFromInternalUnits(rec.D2);
            width = Math.Round(width, 2);
            depth = Math.Round(depth, 2);

            // CLA accepts at most 3.5 per side, far below the 80 used for CEP and PRE.
            if (width > 3.5 || depth > 3.5)
            {
                TaskDialog.Show("ERREUR", "Distance trop importante !!!\n" + "La distance doit être inférieur à 3,5m.");
                return;
            }

            string cheminBasePiece = Constante.CheminBase + @"\base_piece.xml";
            var listPiecePiece = bd_Pieces.ChargerPiecePiece(cheminBasePiece);

            var cheminPiecesNonRef = Constante.CheminBase + @"\NonRef.xml";
            var listNonRef = bd_Pieces.ChargerPieceNonRef(cheminPiecesNonRef);

            var MesPieces = new CollectionPiece();
            MesPieces.AddRange(listPiecePiece);
            MesPieces.AddRange(listNonRef);

            var liste_MesPieces = new om_Liste();

            var monStructure = new om_TaldaNorCLA(0, MesPieces, liste_MesPieces.MonDecompte);
            liste_MesPieces.MesStructures.Add(monStructure);
            // Sides become centimetres plus 40: a width of 2.5 gives 290 here and as the second
            // mesh length of every row.
            monStructure.cla.listWidth[1].Dim = width * 100 + 40;
            monStructure.cla.listHeight[1].Dim = depth * 100 + 40;
            // Every row takes the width on its second mesh, while only row 1 takes the depth as
            // its mesh width.
            for (var i = 0; i < monStructure.structure.rows.Count; i++)
                monStructure.structure.rows[i].mailles[1].cmLongeurMaille = (int)Math.Round(width * 100 + 40);
            monStructure.structure.rows[1].cmLargeurMaille = (int)Math.Round(depth * 100 + 40);
            // Beams 0 and 2 take the width and beams 1 and 3 the depth, in centimetres without the
            // 40 margin, so 2.5 gives 250.
            monStructure.cla.poutres[0].Largeur = width * 100;
            monStructure.cla.poutres[1].Largeur = depth * 100;
            monStructure.cla.poutres[2].Largeur = width * 100;
            monStructure.cla.poutres[3].Largeur = depth * 100;
            monStructure.structure.isSol = false;
            OpenTecVolCLA(monStructure, 0, liste_MesPieces, location, rec);
        }

        private void OpenTecVolCLA(om_TaldaNorCLA myStructure, int idStructure, om_Liste MaListe, XYZ location, Rec rec)
        {
            myStructure.copier();
            var tecVol = DialogResult.Cancel;

            using (var DlgBox = new FM_CalculCLA(myStructure, true, MaListe))
            {
                if (!myStructure.loaded) DlgBox.viderParam();
                tecVol = DlgBox.ShowDialog();
            }

            if (tecVol == DialogResult.OK)
            {
                // The X offset starts from the first width entry and adds half of the second entry
                // less beam 0's width divided by 100; Y does the same with heights and beam 1.
                var x = myStructure.cla.listWidth[0].Dim + (myStructure.cla.listWidth[1].Dim - (myStructure.cla.poutres[0].Largeur / 100)) / 2;
                var y = myStructure.cla.listHeight[0].Dim + (myStructure.cla.listHeight[1].Dim - (myStructure.cla.poutres[1].Largeur / 100)) / 2;

                var xCotes = ConvertUtils.ConvertToInternalUnits(x);
                var yCotes = ConvertUtils.ConvertToInternalUnits(y);
                var zCotes = ConvertUtils.ConvertToInternalUnits(myStructure.cla.hauteurAssise);

                // Z uses hauteurAssise negated; the offset is rotated by the rectangle angle and
                // subtracted, so the given point is moved back to the assembly origin.
                var offset = new XYZ(xCotes, yCotes, -zCotes);
                offset = Transform.CreateRotation(XYZ.BasisZ, rec.Angle).OfPoint(offset);
                location = location.Subtract(offset);

                DessinerStructure(myStructure, location, rec.Angle);
            }
        }

        /// <summary>
        /// Returns exactly what ShowDialog returns; the caller only acts on OK.
        /// </summary>
        private static DialogResult openStructTecVolCalcul(om_TaldaNorCalcul myStructure, om_Liste MaListe, bool isParamVide)
        {
            DialogResult tecVol;
            using (var DlgBox = new FM_CalculVolume(myStructure, true, MaListe, true))
            {
                if (isParamVide) DlgBox.viderParam();
                tecVol = DlgBox.ShowDialog();
            }

            return tecVol;
        }

        private void DessinerStructure(om_Structure myStructure, XYZ location, double angle)
        {
            // All three kinds share this name prefix and the .mlsr extension; the file is deleted
            // once the assembly instance exists.
            string nomFichier = "NOEMI - CEP " + DateTime.Now.ToString("yyyyMMddTHHmmss");
            string filename = Constante.tempPath + @"\" + nomFichier + ".mlsr";
            myStructure.mesPlans.docRvt.writeDocument(filename);
            var assemblyStructure = new AssemblyStructure(document);
            assemblyStructure.CreateAssemblyInstance(filename, location, angle);
            File.Delete(filename);
        }
    }
}
