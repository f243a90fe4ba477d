/*
 * Registers AutoCAD commands that let the user pick points in the drawing, size a structure in a
 * Windows Forms dialog, and insert the result into the drawing. Each design command follows the
 * same path: validate the picked geometry, load the parts catalogue from two XML files under
 * Constante.CheminBase, build one structure in a new om_Liste, show its dialog, and on OK hand it
 * to dessinerStructure. dessinerStructure writes the structure to a DXF file in the temp folder
 * and queues a LISP call that inserts it at a computed base point and rotation. The shared
 * calculPath field gates every command, and the CEP command also needs a prior successful
 * VERIF_LICENCE_NOEMI run in the same command-class instance.
 */
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

using System;
using System.Collections.Generic;
using System.Threading;
using System.Globalization;
using System.Windows.Forms;

using System.Diagnostics;

using Noemi;
using Noemi.Metier;
using Noemi.Persistance;
using Noemi.Presentation;
using Noemi.Presentation.Circulaire;
using Noemi.Presentation.Helicrab;
using Noemi.Presentation.Volume;
using Noemi.Presentation.TaldaNor;
using Noemi.Presentation.Calcul;
using Noemi.Utilitaires;
using Noemi.Activation;

using Noemi.Utilitaires.DAO;

using Core = Autodesk.AutoCAD.ApplicationServices.Core;

namespace NOEMI_CAD
{
    /// <summary>
    /// Command class for the plug-in; its methods are instance methods, so the fields below belong
    /// to the instance AutoCAD uses to run them.
    /// </summary>
    public class NoemiCad
    {
        /// <summary>
        /// Document that was active when the instance was built; every design command reads its
        /// Editor for point prompts.
        /// </summary>
        private Document doc;
        /// <summary>
        /// Installation folder read from the registry; when it is null or empty, every command
        /// returns at once.
        /// </summary>
        private string calculPath;

        /// <summary>
        /// Defaults to false and is set only by verif_licence_noemi; lancer_CEP_NOEMI refuses to
        /// run until it is true.
        /// </summary>
        private bool isLicence;

        public NoemiCad()
        {
            // The document is captured once here, not looked up again at each command.
            doc = Core.Application.DocumentManager.MdiActiveDocument;
            calculPath = S_WinReg.Instance.getSocieteReg("Path");
            // On a missing registry value, the constructor alerts and returns before Constante and
            // the culture are set up, leaving calculPath empty so each command exits at its first
            // check.
            if (String.IsNullOrEmpty(calculPath))
            {
                Core.Application.ShowAlertDialog("---[ Path == null ]---");
                return;
            }
            
            // Must run before any command uses Constante.CheminBase or Constante.tempPath, which
            // build the XML and DXF paths below.
            Constante.initConstante(calculPath);

            // The fr-FR culture makes double.ToString use a comma as decimal separator, which is
            // why dessinerStructure swaps commas for dots before building LISP text.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("fr-FR");
            Thread.CurrentThread.CurrentUICulture = new CultureInfo("fr-FR");
        }


        /// <summary>
        /// Two-point placement: the structure is centred along the segment from the first pick to
        /// the second and set beside it, rotated to the segment's angle.
        /// </summary>
        [CommandMethod("CRAB")]
        public void lancer_Alsazo_NOEMI()
        {
            if (String.IsNullOrEmpty(calculPath))
                return;

            Autodesk.AutoCAD.DatabaseServices.Database db = doc.Database;
            Autodesk.AutoCAD.EditorInput.Editor ed = doc.Editor;

            // Any status other than OK, such as Esc, ends the command with nothing drawn.
            PromptPointResult PP1 = ed.GetPoint("\nSpécifiez le premier point : ");
            if (PP1.Status != PromptStatus.OK)
                return;

            PromptPointResult PP2 = ed.GetPoint("\nSpécifiez le second point : ");
            if (PP2.Status != PromptStatus.OK)
                return;

            Point3d point1 = PP1.Value;
            Point3d point2 = PP2.Value;

            // Coincident points give no length or direction, so the command silently does nothing.
            if (point1.DistanceTo(point2) != 0)
            {
                Location2p l2p = new Location2p();
                // l2p supplies the distance and angle (radians) between the two picks, both used
                // after the dialog closes.
                l2p.calculer(new Point(point1.X, point1.Y), new Point(point2.X, point2.Y));

                string chemin_base = Constante.CheminBase + "\\base_piece.xml";
                string chemin_NonRef = Constante.CheminBase + "\\NonRef.xml";
                // The catalogue is the union of the referenced parts and the non-referenced parts,
                // added in that order into one collection passed to the structure.
                CollectionPiece maCollectionPiece = bd_Pieces.ChargerPiecePiece(chemin_base);
                CollectionPiece mesPNonRef = bd_Pieces.ChargerPieceNonRef(chemin_NonRef);

                CollectionPiece mesPieces = new CollectionPiece();
                mesPieces.AddRange(maCollectionPiece);
                mesPieces.AddRange(mesPNonRef);

                om_Liste MaListe = new om_Liste();
                // The structure shares MaListe's count object and is registered as MaListe's only
                // structure.
                om_Alsazo monAlsazo = new om_Alsazo(0, mesPieces, MaListe.MonDecompte);
                MaListe.MesStructures.Add(monAlsazo);
                monAlsazo.isSol = false;
                monAlsazo.isMur = false;
                
                using (ENT_Automatique fm = new ENT_Automatique(monAlsazo))
                {
                    // ShowModalDialog shows the form as a modal dialog of the AutoCAD window; any
                    // result but OK discards the structure.
                    DialogResult dlgRes = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(fm);
                    if (dlgRes == DialogResult.OK)
                    {
                        // Builds the structure's DXF document in memory; dessinerStructure later
                        // fills the title block and writes it to disk.
                        monAlsazo.CreerDocumentDxf();
                        
                        // Offset in the segment's local frame: centred along it and pushed 0.15
                        // past the structure's width to one side. Example: distance 10, length 6,
                        // width 3 gives (2, -3.15).
                        double positionX = (l2p.distance - monAlsazo.LongueurStructure) / 2.0;
                        double positionY = -0.15 - monAlsazo.LargeurStructure;
                        Point3d nullCoord = new Point3d();
                        // A temporary Line is used only to rotate the offset vector; it is
                        // disposed without being added to the database.
                        using (Line line = new Line(Point3d.Origin, new Point3d(positionX, positionY, 0)))
                        {
                            // Rotating about the origin by the segment angle turns the local
                            // offset into drawing coordinates. With angle π/2, (2, -3.15) becomes
                            // (3.15, 2).
                            Matrix3d matrix_rotation = Autodesk.AutoCAD.Geometry.Matrix3d.Rotation(l2p.angle, Autodesk.AutoCAD.Geometry.Vector3d.ZAxis, Autodesk.AutoCAD.Geometry.Point3d.Origin);
                            line.TransformBy(matrix_rotation);
                            // The rotated offset is added to the first pick, keeping its Z, giving
                            // the insertion point.
                            nullCoord = new Point3d(point1.X + line.EndPoint.X, point1.Y + line.EndPoint.Y, point1.Z);
                        }
                        dessinerStructure(monAlsazo, nullCoord, l2p.angle);
                    }
                }
            }
        }

        /// <summary>
        /// Same two-point flow as CRAB, but with an om_Helicrab structure and its FM_Helicrab
        /// dialog.
        /// </summary>
        [CommandMethod("HCRAB")]
        public void lancer_Helicrab_NOEMI()
        {
            if (String.IsNullOrEmpty(calculPath))
                return;

            Autodesk.AutoCAD.DatabaseServices.Database db = doc.Database;
            Autodesk.AutoCAD.EditorInput.Editor ed = doc.Editor;

            PromptPointResult PP1 = ed.GetPoint("\nSpécifiez le premier point : ");
            if (PP1.Status != PromptStatus.OK)
                return;

            PromptPointResult PP2 = ed.GetPoint("\nSpécifiez le second point : ");
            if (PP2.Status != PromptStatus.OK)
                return;

            Point3d point1 = PP1.Value;
            Point3d point2 = PP2.Value;

            if (point1.DistanceTo(point2) != 0)
            {
                Location2p l2p = new Location2p();
                l2p.calculer(new Point(point1.X, point1.Y), new Point(point2.X, point2.Y));

                string chemin_base = Constante.CheminBase + "\\base_piece.xml";
                string chemin_NonRef = Constante.CheminBase + "\\NonRef.xml";
                CollectionPiece maCollectionPiece = bd_Pieces.ChargerPiecePiece(chemin_base);
                CollectionPiece mesPNonRef = bd_Pieces.ChargerPieceNonRef(chemin_NonRef);

                CollectionPiece mesPieces = new CollectionPiece();
                mesPieces.AddRange(maCollectionPiece);
                mesPieces.AddRange(mesPNonRef);

                om_Liste MaListe = new om_Liste();
                om_Helicrab monHelicrab = new om_Helicrab(0, mesPieces, MaListe.MonDecompte);
                MaListe.MesStructures.Add(monHelicrab);
                monHelicrab.isSol = false;
                monHelicrab.isMur = false;

                using (FM_Helicrab fm = new FM_Helicrab(monHelicrab))
                {
                    DialogResult dlgRes = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(fm);
                    if (dlgRes == DialogResult.OK)
                    {
                        monHelicrab.CreerDocumentDxf();

                        // Same local offset as in CRAB: centred along the segment, 0.15 plus the
                        // width to one side, then rotated by the segment angle.
                        double positionX = (l2p.distance - monHelicrab.LongueurStructure) / 2.0;
                        double positionY = -0.15 - monHelicrab.LargeurStructure;
                        Point3d nullCoord = new Point3d();
                        using (Line line = new Line(Point3d.Origin, new Point3d(positionX, positionY, 0)))
                        {
                            Matrix3d matrix_rotation = Autodesk.AutoCAD.Geometry.Matrix3d.Rotation(l2p.angle, Autodesk.AutoCAD.Geometry.Vector3d.ZAxis, Autodesk.AutoCAD.Geometry.Point3d.Origin);
                            line.TransformBy(matrix_rotation);
                            nullCoord = new Point3d(point1.X + line.EndPoint.X, point1.Y + line.EndPoint.Y, point1.Z);
                        }
                        dessinerStructure(monHelicrab, nullCoord, l2p.angle);
                    }
                }
            }
        }

        /// <summary>
        /// Three-point placement: two picks give a rectangle's diagonal and the third sets its
        /// orientation; the structure is centred inside that rectangle.
        /// </summary>
        [CommandMethod("CRABV")]
        public void lancer_Volume_NOEMI()
        {
            if (String.IsNullOrEmpty(calculPath))
                return;

            Autodesk.AutoCAD.DatabaseServices.Database db = doc.Database;
            Autodesk.AutoCAD.EditorInput.Editor ed = doc.Editor;

            PromptPointResult PP1 = ed.GetPoint("\nSpécifiez le premier point de la diagonale : ");
            if (PP1.Status != PromptStatus.OK)
                return;

            PromptPointResult PP2 = ed.GetPoint("\nSpécifiez le second point de la diagonale : ");
            if (PP2.Status != PromptStatus.OK)
                return;

            PromptPointResult PP3 = ed.GetPoint("\nSpécifiez troisième point pour déterminer l'orientation : ");
            if (PP3.Status != PromptStatus.OK)
                return;

            Point3d point1 = PP1.Value;
            Point3d point2 = PP2.Value;
            Point3d point3 = PP3.Value;

            if (point1.DistanceTo(point2) != 0)
            {
                Location3p l3p = new Location3p();
                // The rectangle result supplies its two side lengths D1 and D2, its rotation Angle
                // and a corner point used as the origin of the offset below.
                Rec res = l3p.calculerRec(new Point(point1.X, point1.Y), new Point(point2.X, point2.Y), new Point(point3.X, point3.Y));
                double tmpWidth = Math.Round(res.D1, 2);
                double tmpHeight = Math.Round(res.D2, 2);

                // Sides are rounded to centimetres before the check, so 80.004 rounds to 80 and
                // passes while 80.01 is rejected.
                if (tmpWidth > 80 || tmpHeight > 80)
                {
                    Core.Application.ShowAlertDialog("Distance trop importante !!!\nLa distance doit être inférieur à 80m.");
                    return;
                }

                string chemin_base = Constante.CheminBase + "\\base_piece.xml";
                string chemin_NonRef = Constante.CheminBase + "\\NonRef.xml";
                CollectionPiece maCollectionPiece = bd_Pieces.ChargerPiecePiece(chemin_base);
                CollectionPiece mesPNonRef = bd_Pieces.ChargerPieceNonRef(chemin_NonRef);

                CollectionPiece mesPieces = new CollectionPiece();
                mesPieces.AddRange(maCollectionPiece);
                mesPieces.AddRange(mesPNonRef);

                om_Liste MaListe = new om_Liste();
                om_Volume monVolume = new om_Volume(0, mesPieces, MaListe.MonDecompte);
                MaListe.MesStructures.Add(monVolume);
                monVolume.structure.isSol = false;

                using (FM_Volume fm = new FM_Volume(monVolume, true))
                {
                    // The form is pre-sized from the rectangle only when both sides are at least
                    // 1; otherwise it opens with its own defaults. Example: 0.6 by 12 skips the
                    // pre-sizing.
                    if (tmpWidth >= 1 && tmpHeight >= 1)
                        fm.construireStructureAuto(Convert.ToDecimal(tmpWidth), Convert.ToDecimal(tmpHeight));

                    DialogResult dlgRes = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(fm);
                    if (dlgRes == DialogResult.OK)
                    {

                        monVolume.CreerDocumentDxf();

                        // Centring inside the rectangle: a 20 by 10 rectangle with an 18 by 8
                        // structure gives an offset of (1, 1) from the rectangle's point, before
                        // rotation.
                        double positionX = (tmpWidth - monVolume.LongueurStructure) / 2.0;
                        double positionY = (tmpHeight - monVolume.LargeurStructure) / 2.0;
                        Point3d nullCoord = new Point3d();
                        using (Line line = new Line(Point3d.Origin, new Point3d(positionX, positionY, 0)))
                        {
                            Matrix3d matrix_rotation = Autodesk.AutoCAD.Geometry.Matrix3d.Rotation(res.Angle, Autodesk.AutoCAD.Geometry.Vector3d.ZAxis, Autodesk.AutoCAD.Geometry.Point3d.Origin);
                            line.TransformBy(matrix_rotation);
                            // The offset is applied from res.point, not from the first pick, while
                            // Z still comes from the first pick.
                            nullCoord = new Point3d(res.point.X + line.EndPoint.X, res.point.Y + line.EndPoint.Y, point1.Z);
                        }
                        dessinerStructure(monVolume, nullCoord, res.Angle);
                    }
                }
            }
        }

        /// <summary>
        /// Circle placement: the two picks give a radius, and the structure is drawn at the first
        /// pick with no centring offset.
        /// </summary>
        [CommandMethod("CIRCU")]
        public void lancer_Circulaire_NOEMI()
        {
            if (String.IsNullOrEmpty(calculPath))
                return;

            Autodesk.AutoCAD.DatabaseServices.Database db = doc.Database;
            Autodesk.AutoCAD.EditorInput.Editor ed = doc.Editor;

            PromptPointResult PP1 = ed.GetPoint("\nSpécifiez le premier point du rayon : ");
            if (PP1.Status != PromptStatus.OK)
                return;

            PromptPointResult PP2 = ed.GetPoint("\nSpécifiez le second point du rayon : ");
            if (PP2.Status != PromptStatus.OK)
                return;

            Point3d point1 = PP1.Value;
            Point3d point2 = PP2.Value;

            if (point1.DistanceTo(point2) != 0)
            {
                // The diameter is twice the picked distance and must reach 7.10. A radius of 3.5
                // gives 7.0 and is refused; 3.55 gives 7.1 and is accepted.
                if ((point1.DistanceTo(point2) * 2) < 7.1)
                {
                    Core.Application.ShowAlertDialog("Distance trop petite !!!\nLe diamètre doit être supérieur à 7,10m.");
                    return;
                }
                else
                {
                    Location2p l2p = new Location2p();
                    l2p.calculer(new Point(point1.X, point1.Y), new Point(point2.X, point2.Y));

                    string chemin_base = Constante.CheminBase + "\\base_piece.xml";
                    string chemin_NonRef = Constante.CheminBase + "\\NonRef.xml";
                    CollectionPiece maCollectionPiece = bd_Pieces.ChargerPiecePiece(chemin_base);
                    CollectionPiece mesPNonRef = bd_Pieces.ChargerPieceNonRef(chemin_NonRef);

                    CollectionPiece mesPieces = new CollectionPiece();
                    mesPieces.AddRange(maCollectionPiece);
                    mesPieces.AddRange(mesPNonRef);

                    om_Liste MaListe = new om_Liste();
                    om_Circulaire monCirculaire = new om_Circulaire(0, mesPieces, MaListe.MonDecompte);
                    MaListe.MesStructures.Add(monCirculaire);

                    // The implantation diameter is the doubled distance rounded to centimetres,
                    // set before the dialog opens so the form can read it.
                    monCirculaire.diametreImplentation = Math.Round((point1.DistanceTo(point2) * 2), 2);

                    using (FM_Circulaire fm = new FM_Circulaire(monCirculaire))
                    {
                        DialogResult dlgRes = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(fm);
                        if (dlgRes == DialogResult.OK)
                        {
                            monCirculaire.CreerDocumentDxf();

                            double positionX = (l2p.distance - monCirculaire.LongueurStructure) / 2.0;
                            double positionY = -0.15 - monCirculaire.LargeurStructure;
                            // The first pick is the insertion point, and the rotation is the angle
                            // of the picked radius.
                            dessinerStructure(monCirculaire, point1, l2p.angle);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same three-point flow as CRABV with an om_TaldaNor structure; the form's two true flags
        /// are passed through unchanged.
        /// </summary>
        [CommandMethod("TEC")]
        public void lancer_TecVol_NOEMI()
        {
            if (String.IsNullOrEmpty(calculPath))
                return;

            Autodesk.AutoCAD.DatabaseServices.Database db = doc.Database;
            Autodesk.AutoCAD.EditorInput.Editor ed = doc.Editor;

            PromptPointResult PP1 = ed.GetPoint("\nSpécifiez le premier point de la diagonale : ");
            if (PP1.Status != PromptStatus.OK)
                return;

            PromptPointResult PP2 = ed.GetPoint("\nSpécifiez le second point de la diagonale : ");
            if (PP2.Status != PromptStatus.OK)
                return;

            PromptPointResult PP3 = ed.GetPoint("\nSpécifiez troisième point pour déterminer l'orientation : ");
            if (PP3.Status != PromptStatus.OK)
                return;

            Point3d point1 = PP1.Value;
            Point3d point2 = PP2.Value;
            Point3d point3 = PP3.Value;

            if (point1.DistanceTo(point2) != 0)
            {
                Location3p l3p = new Location3p();
                Rec res = l3p.calculerRec(new Point(point1.X, point1.Y), new Point(point2.X, point2.Y), new Point(point3.X, point3.Y));
                double tmpWidth = Math.Round(res.D1, 2);
                double tmpHeight = Math.Round(res.D2, 2);

                if (tmpWidth > 80 || tmpHeight > 80)
                {
                    Core.Application.ShowAlertDialog("Distance trop importante !!!\nLa distance doit être inférieur à 80m.");
                    return;
                }

                string chemin_base = Constante.CheminBase + "\\base_piece.xml";
                string chemin_NonRef = Constante.CheminBase + "\\NonRef.xml";
                CollectionPiece maCollectionPiece = bd_Pieces.ChargerPiecePiece(chemin_base);
                CollectionPiece mesPNonRef = bd_Pieces.ChargerPieceNonRef(chemin_NonRef);

                CollectionPiece mesPieces = new CollectionPiece();
                mesPieces.AddRange(maCollectionPiece);
                mesPieces.AddRange(mesPNonRef);

                om_Liste MaListe = new om_Liste();
                om_TaldaNor monTecVol = new om_TaldaNor(0, mesPieces, MaListe.MonDecompte);
                MaListe.MesStructures.Add(monTecVol);
                monTecVol.structure.isSol = false;

                using (FM_TaldaNor fm = new FM_TaldaNor(monTecVol, true, true))
                {
                    if (tmpWidth >= 1 && tmpHeight >= 1)
                        fm.construireStructureAuto(Convert.ToDecimal(tmpWidth), Convert.ToDecimal(tmpHeight));
                        
                    DialogResult dlgRes = Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(fm);
                    if (dlgRes == DialogResult.OK)
                    {
                        monTecVol.CreerDocumentDxf();

                        double positionX = (tmpWidth - monTecVol.LongueurStructure) / 2.0;
                        double positionY = (tmpHeight - monTecVol.LargeurStructure) / 2.0;
                        Point3d nullCoord = new Point3d();
                        using (Line line = new Line(Point3d.Origin, new Point3d(positionX, positionY, 0)))
                        {
                            Matrix3d matrix_rotation = Autodesk.AutoCAD.Geometry.Matrix3d.Rotation(res.Angle, Autodesk.AutoCAD.Geometry.Vector3d.ZAxis, Autodesk.AutoCAD.Geometry.Point3d.Origin);
                            line.TransformBy(matrix_rotation);
                            nullCoord = new Point3d(res.point.X + line.EndPoint.X, res.point.Y + line.EndPoint.Y, point1.Z);
                        }
                        dessinerStructure(monTecVol, nullCoord, res.Angle);
                    }
                }
            }
        }

        /// <summary>
        /// Three-point flow like CRABV, but with a calculation structure, gated by the licence
        /// flag, and opened through openTecVolCalcul.
        /// </summary>
        [CommandMethod("CEP")]
        public void lancer_CEP_NOEMI()
        {
            if (String.IsNullOrEmpty(calculPath))
                return;


            // isLicence is only set by VERIF_LICENCE_NOEMI; until that command succeeds on this
            // instance, CEP stops here.
            if (isLicence == false)
            {
                Core.Application.ShowAlertDialog("Licence NOEMI invalide");
                return;
            }

            Autodesk.AutoCAD.DatabaseServices.Database db = doc.Database;
            Autodesk.AutoCAD.EditorInput.Editor ed = doc.Editor;

            PromptPointResult PP1 = ed.GetPoint("\nSpécifiez le premier point de la diagonale : ");
            if (PP1.Status != PromptStatus.OK)
                return;

            PromptPointResult PP2 = ed.GetPoint("\nSpécifiez le second point de la diagonale : ");
            if (PP2.Status != PromptStatus.OK)
                return;

            PromptPointResult PP3 = ed.GetPoint("\nSpécifiez troisième point pour déterminer l'orientation : ");
            if (PP3.Status != PromptStatus.OK)
                return;

            Point3d point1 = PP1.Value;
            Point3d point2 = PP2.Value;
            Point3d point3 = PP3.Value;

            if (point1.DistanceTo(point2) != 0)
            {
                Location3p l3p = new Location3p();
                Rec res = l3p.calculerRec(new Point(point1.X, point1.Y), new Point(point2.X, point2.Y), new Point(point3.X, point3.Y));
                double tmpWidth = Math.Round(res.D1, 2);
                double tmpHeight = Math.Round(res.D2, 2);

                if (tmpWidth > 80 || tmpHeight > 80)
                {
                    Core.Application.ShowAlertDialog("Distance trop importante !!!\nLa distance doit être inférieur à 80m.");
                    return;
                }

                string chemin_base = Constante.CheminBase + "\\base_piece.xml";
                string chemin_NonRef = Constante.CheminBase + "\\NonRef.xml";
                CollectionPiece maCollectionPiece = bd_Pieces.ChargerPiecePiece(chemin_base);
                CollectionPiece mesPNonRef = bd_Pieces.ChargerPieceNonRef(chemin_NonRef);

                CollectionPiece mesPieces = new CollectionPiece();
                mesPieces.AddRange(maCollectionPiece);
                mesPieces.AddRange(mesPNonRef);

                om_Liste MaListe = new om_Liste();
                om_TaldaNorCalcul monTecVol = new om_TaldaNorCalcul(0, mesPieces, MaListe.MonDecompte);
                MaListe.MesStructures.Add(monTecVol);

                // Each side is copied to the structure separately and only when it is at least 1,
                // so a short side keeps the structure's default value.
                if (tmpWidth >= 1)
                    monTecVol.cep.width = tmpWidth;
                if (tmpHeight >= 1)
                    monTecVol.cep.height = tmpHeight;

                monTecVol.structure.isSol = false;

                // The insertion point is the rectangle's point itself; no centring offset is
                // computed here, and the rectangle's Angle becomes the rotation.
                Point3d loc = new Point3d(res.point.X, res.point.Y, point1.Z);
                openTecVolCalcul(monTecVol, 0, MaListe, loc, res);
            }
        }

        /// <summary>
        /// Opens the calculation dialog and draws the structure only on OK; idStructure is accepted
        /// but not read here.
        /// </summary>
        private void openTecVolCalcul(om_TaldaNorCalcul myStructure, int idStructure, om_Liste MaListe, Point3d location, Rec rec)
        {
            om_Structure mySave = myStructure.copier();

            DialogResult fmRes = DialogResult.Cancel;

            // A structure that is not marked as loaded gets its dialog parameters emptied first.
            fmRes = openStructTecVolCalcul(myStructure, MaListe, !myStructure.loaded);
            if (fmRes == DialogResult.OK)
                dessinerStructure(myStructure, location, rec.Angle);
        }

        /// <summary>
        /// Static helper that returns the dialog result, defaulting to Cancel; this dialog uses the
        /// form's own ShowDialog, not AutoCAD's ShowModalDialog.
        /// </summary>
        private static DialogResult openStructTecVolCalcul(om_TaldaNorCalcul myStructure, om_Liste MaListe, bool isParamVide)
        {
            DialogResult resultLib = DialogResult.Cancel;

            using (FM_CalculVolume hForm = new FM_CalculVolume(myStructure, true, MaListe, true))
            {
                if (isParamVide)
                {
                    // Clearing the parameters before ShowDialog means the user starts from an
                    // empty form instead of the structure's values.
                    hForm.viderParam();
                }
                resultLib = hForm.ShowDialog();
            }

            return resultLib;
        }

        /// <summary>
        /// Queues a call to the LISP function lancer_DEC_noemi, passing the path of noemi_dec.xml
        /// in the temp folder; backslashes are doubled so the path survives as a LISP string
        /// literal.
        /// </summary>
        [CommandMethod("NOM")]
        public void lancer_Nomenclature_NOEMI()
        {
            if (String.IsNullOrEmpty(calculPath))
                return;

            string f_dec_noemi = Constante.tempPath + "\\noemi_dec.xml";
            string lisp = "(lancer_DEC_noemi \"" + f_dec_noemi.Replace("\\", "\\\\") + "\")";
            // SendStringToExecute only queues the text, so the LISP call runs after this command
            // has returned; the trailing carriage return submits it.
            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(lisp + "\r", false, false, false);

        }

        /// <summary>
        /// Starts NOEMI_ent.exe with the "dec" argument and the quoted path of noemi_dec.xml,
        /// without waiting for it to exit.
        /// </summary>
        [CommandMethod("LANCER_DEC_NOEMI")]
        public void lancer_Fin_Nomenclature_NOEMI()
        {
            if (String.IsNullOrEmpty(calculPath))
                return;

            // The file name is appended straight to calculPath, so the registry value must end
            // with a path separator.
            string p_noemi_ent = calculPath + "NOEMI_ent.exe";
            string f_dec_noemi = Constante.tempPath + "\\noemi_dec.xml";
            Process.Start(p_noemi_ent, "dec \"" + f_dec_noemi + "\"");

        }


        /// <summary>
        /// Runs the licence checks, stores the outcome in isLicence and always reports it back to
        /// LISP through FIN_VERIF_LICENCE_NOEMI, unless calculPath is empty.
        /// </summary>
        [CommandMethod("VERIF_LICENCE_NOEMI")]
        public void verif_licence_noemi()
        {
            bool licence = false;
            if (String.IsNullOrEmpty(calculPath))
                return;

            ActivationChecking ac = new ActivationChecking();
            // The user check comes first; if it fails, no licence check runs and the result stays
            // false.
            ac.verifLocalUser();

            if (ac.isUser)
            {
                try
                {
                    S_NoemiProxy nps = S_NoemiProxy.Instance;

                    // The local checks run only when ToolBox's domain test is false; for the
                    // société code "EE" the demo check runs before the licence check.
                    if (!ToolBox.isELMERODomain())
                    {
                        if (Constante.societe == "EE")
                        {
                            ac.verifLocalDemo();
                            ac.verifLocalLicence();
                        }
                        else
                        {
                            ac.verifLocalLicence();
                        }
                    }
                    // The web check runs in every branch reached here, and the licence is granted
                    // only when both isActiv and isVolume are true afterwards.
                    ac.verifWebAuto();

                    if (ac.isActiv() && ac.isVolume())
                    {
                        licence = true;
                    }
                    else
                    {
                        Core.Application.ShowAlertDialog("Licence NOEMI invalide");
                    }
                }
                catch (System.Exception exc)
                {
                    // Any exception from the checks is shown as an alert, and the licence stays
                    // false.
                    Core.Application.ShowAlertDialog(exc.Message);
                }
            }
            else
            {
                Core.Application.ShowAlertDialog("Utilisateur NOEMI invalide");
            }

            // Stored on this instance, so CEP run through the same instance sees the result.
            isLicence = licence;

            // LISP receives the fixed code for a valid licence, or 0 otherwise.
            string lisp = "(FIN_VERIF_LICENCE_NOEMI " + (licence ? "69548" : "0") + ")";
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(lisp + "\r", false, false, false);
        }


        /// <summary>
        /// Returns the name of every record in the layer table, read through an open-close
        /// transaction that modifies nothing.
        /// </summary>
        private List<string> GetLayerNames(Autodesk.AutoCAD.DatabaseServices.Database db)
        {
            List<string> ret = new List<string>();
            using (Autodesk.AutoCAD.DatabaseServices.OpenCloseTransaction trans =
            db.TransactionManager.StartOpenCloseTransaction())
            {
                Autodesk.AutoCAD.DatabaseServices.LayerTable tbl =
                (Autodesk.AutoCAD.DatabaseServices.LayerTable)trans.GetObject(
                db.LayerTableId, OpenMode.ForRead);
                foreach (ObjectId recId in tbl)
                {
                    Autodesk.AutoCAD.DatabaseServices.LayerTableRecord rec =
                    (Autodesk.AutoCAD.DatabaseServices.LayerTableRecord)trans.GetObject(
                    recId, OpenMode.ForRead);

                    ret.Add(rec.Name);
                }
            }

            return ret;
        }

        /// <summary>
        /// Writes the structure to a DXF file and queues the LISP function dessiner_structure_CEP
        /// with the file path, the drawing name, the base point and the rotation in degrees.
        /// </summary>
        private void dessinerStructure(om_Structure omStruct, Point3d location, double angle)
        {
            // AutoCAD angles arrive in radians, and this call passes degrees: π/2 becomes 90.
            angle = 180 * angle / Math.PI;

            // The timestamp down to the second makes each file name and block name distinct,
            // unless two drawings are made within the same second.
            string nom = "NOEMI - CEP " + System.DateTime.Now.ToString("yyyyMMddTHHmmss");
            string myPath = Constante.tempPath + "\\" + nom + ".dxf";
            // The title block gets the name and the current date in the thread's fr-FR short date
            // format; the last two fields are empty.
            omStruct.InitCartouche(nom, System.DateTime.Now.ToShortDateString(), "", "");
            omStruct.EcrireFichierDxf(myPath);

            // Under fr-FR culture, 12.5 prints as "12,5"; replacing the comma gives "12.5", which
            // LISP reads as a number.
            string nullCoord_X = location.X.ToString().Replace(',', '.');
            string nullCoord_Y = location.Y.ToString().Replace(',', '.');
            string nullCoord_Z = location.Z.ToString().Replace(',', '.');

            string angleStr = angle.ToString().Replace(',', '.');

            // The path's backslashes are doubled for the LISP string, while the coordinates and
            // angle go in as bare numbers separated by spaces.
            string lisp = "(dessiner_structure_CEP \"" + myPath.Replace("\\", "\\\\") + "\" \"" + nom + "\" " + nullCoord_X + " " + nullCoord_Y + " " + nullCoord_Z + " " + angleStr + ")";
            Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(lisp + "\r", false, false, false);
        }
    }
}
