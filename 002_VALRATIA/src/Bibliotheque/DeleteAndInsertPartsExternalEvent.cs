/*
 * Rebuilds a run of Revit family instances at the new length held in SelectedLength, as an
 * external-event handler whose Execute Revit calls. Execute reads a reference length from the
 * first selected instance's name. It averages snap points to find which way the second selection
 * lies along the SCU axis, then moves the second selection by the length difference in one
 * transaction. A second transaction records the rotation, orientation and mirroring of each
 * first-selection instance, deletes ElementsToDelete, and inserts each PartsToInsert entry. Each
 * inserted part gets a type name renamed by AdjustTypeName, a shifted location and possibly a half
 * turn or a mirror. All inputs come from the public properties, which must be set before Execute
 * runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Autodesk.Revit.UI;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using System.Windows.Controls;
using System.Globalization;
using VALRATIA.Insertion;
using System.Windows.Media.Media3D;
using System.Windows;
using VALRATIA.Snap;
using System.Windows.Controls.Primitives;
using Autodesk.Revit.Attributes;

namespace VALRATIA.Bibliotheque
{
    /// <summary>
    /// Handler object whose Execute is run by Revit. It opens its own transactions, and Execute
    /// reads every public property below, so they must hold the intended values before it runs.
    /// </summary>
    [Transaction(TransactionMode.Manual)]
    [Regeneration(RegenerationOption.Manual)]
    public class DeleteAndInsertPartsExternalEvent : IExternalEventHandler
    {
        /// <summary>
        /// The lists start empty, never null. Execute calls Count, indexing, enumeration and Clear
        /// on them, so a null assigned through a setter ends in the catch block's error dialog.
        /// </summary>
        private List<ElementId> elementsToDelete = new List<ElementId>();
        private List<PartData> partsToInsert = new List<PartData>();
        /// <summary>
        /// The first selection supplies the reference length, the rotation records and the
        /// mirroring flags. The second selection is the group translated along the SCU axis.
        /// </summary>
        private List<Element> firstSelection = new List<Element>();
        private List<Element> secondSelection = new List<Element>();
        /// <summary>
        /// Length text is parsed with the invariant culture, and its value times 100 is used as
        /// centimetres, so "0.7" gives 70 cm and the type-name length "70".
        /// </summary>
        private string selectedLength;


        /// <summary>
        /// Ids are removed inside the delete-and-insert transaction. Ids that no longer resolve to
        /// an element are skipped, and the list is cleared at the end of a completed run.
        /// </summary>
        public List<ElementId> ElementsToDelete
        {
            get => elementsToDelete;
            set => elementsToDelete = value;
        }

        /// <summary>
        /// Parts to create, in order. Each one is paired by position with a rotation record taken
        /// from the first selection, and the list is cleared after a completed run.
        /// </summary>
        public List<PartData> PartsToInsert
        {
            get => partsToInsert;
            set => partsToInsert = value;
        }

        /// <summary>
        /// Read twice per run: once with double.Parse in Execute, and once with double.TryParse in
        /// AdjustTypeName for each part.
        /// </summary>
        public string SelectedLength
        {
            get => selectedLength;
            set => selectedLength = value;
        }
        /// <summary>
        /// Only FamilyInstance entries count: the first element must be one, and later ones feed
        /// the rotation records and snap averages.
        /// </summary>
        public List<Element> FirstSelection
        {
            get => firstSelection;
            set => firstSelection = value;
        }

        /// <summary>
        /// Only the first element is type-checked before use; any non-family elements further on
        /// are ignored when moving and averaging.
        /// </summary>
        public List<Element> SecondSelection
        {
            get => secondSelection;
            set => secondSelection = value;
        }


        /// <summary>
        /// Runs the whole resize in two transactions. The move of SecondSelection is committed
        /// first, so it stays in the model even if the delete-and-insert transaction later throws.
        /// Any exception is shown in a dialog and rethrown.
        /// </summary>
        public void Execute(UIApplication app)
        {
          
                
                try
                {
                    Document doc = app.ActiveUIDocument.Document;
                    List<ElementId> insertedTrianglesIds = new List<ElementId>();

                    // Both failure branches for the first selection only show a dialog; no
                    // transaction has been opened at that point.
                    if (FirstSelection.Count > 0)
                    {
                        // Check if the first selected element is a FamilyInstance
                        FamilyInstance firstSelectedInstance = FirstSelection[0] as FamilyInstance;
                        if (firstSelectedInstance != null)
                        {
                            // Extract the length from the type name of the reference element
                            string referenceTypeName = firstSelectedInstance.Name;
                            // The reference length comes from the instance Name, in centimetres,
                            // and is converted to Revit internal feet. For example, "lc140" gives
                            // 140 cm, about 4.593 ft.
                            double referenceLength = UnitUtils.ConvertToInternalUnits(ExtractLengthFromTypeName(referenceTypeName), UnitTypeId.Centimeters);

                            // Get the rotation of the reference element
                            XYZ referenceDirection = new XYZ(((firstSelectedInstance.Location as LocationPoint)?.Point.X) ?? 0,
                                                             ((firstSelectedInstance.Location as LocationPoint)?.Point.Y) ?? 0,
                                                             0);



                            // Rotation of the first instance about Z, in radians, or 0 when it has
                            // no point location. It decides the vertical/horizontal split and is
                            // the reference for the parallel reversal test below.
                            double rotationRad = (firstSelectedInstance.Location as LocationPoint)?.Rotation ?? 0;
                            // True when both selections share the same position along the SCU axis
                            bool egaleACero = false;

                            // Degrees are used for AreVertical and for the parallel reversal test.
                            // The new length on the next line uses double.Parse, so null or
                            // non-numeric SelectedLength throws into the catch block.
                            double angleDegrees = rotationRad * 180 / Math.PI;

                            // Get the length from the pop-up
                            double newLength = UnitUtils.ConvertToInternalUnits(double.Parse(SelectedLength, NumberStyles.Any, CultureInfo.InvariantCulture) * 100, UnitTypeId.Centimeters);

                            // Calculate the difference in length
                            double lengthDifference = referenceLength - newLength;

                            // Determine the direction to move the second selection based on the angle of the SCU
                            SCU scu = Application.thisApp.gestionSCU.scu;
                            // The SCU angle is read in degrees and turned into radians for the
                            // unit direction vector. The same SCU object later supplies the angle
                            // for the parallel and perpendicular tests.
                            double angleRadians = scu.getAngleRotationSCU() * Math.PI / 180;

                            // These defaults are only kept if the second-selection check fails,
                            // and then the method returns before using them.
                            XYZ direction = XYZ.Zero;
                            XYZ firstCenter = XYZ.Zero;
                            XYZ secondCenter = XYZ.Zero;
                            double projFirst = 0;
                            double projSecond = 0;
                            bool AreVertical = false;
                            // A non-family first element aborts before any transaction. This
                            // return also skips the list clearing at the end, so ElementsToDelete
                            // and PartsToInsert keep their contents.
                            if (SecondSelection.Count > 0 && SecondSelection[0] is FamilyInstance)
                            {
                                // AreVertical is fixed by the first instance's angle, with 90 and
                                // 270 included. For example, 180° is vertical, while 45° or 300°
                                // is not. It picks the translation rules used in the insertion
                                // loop.
                                AreVertical = (angleDegrees >= 90 && angleDegrees <= 270);
                                // Centres are averages of family snap points. Selections with no
                                // snaps both give the origin, which makes the two projections
                                // equal and sets egaleACero.
                                firstCenter = GetAverageSnapCenter(FirstSelection);
                                secondCenter = GetAverageSnapCenter(SecondSelection);
                                // Only the X coordinate returned by the SCU conversion is
                                // compared, giving each selection's position along the SCU axis.
                                projFirst = scu.getNewCoordonees(ConvertToPoint3D(firstCenter)).X;
                                projSecond = scu.getNewCoordonees(ConvertToPoint3D(secondCenter)).X;


                                // The tolerance is 0.001 internal units. Within it, the later sign
                                // and zeroing rules rely on egaleACero rather than on the order of
                                // the two projections.
                                if (Math.Abs(projFirst - projSecond) < 0.001)
                                {
                                    egaleACero = true;
                                }

                                // Direction is a unit vector along the SCU angle, pointing from
                                // the first selection toward the second. With the SCU at 0° and
                                // the second further along X it is (1, 0, 0), otherwise (-1, 0,
                                // 0). When the projections are equal it points backwards.
                                if (projSecond > projFirst)
                                {
                                    direction = new XYZ(Math.Cos(angleRadians), Math.Sin(angleRadians), 0);
                                }
                                else
                                {
                                    direction = new XYZ(-Math.Cos(angleRadians), -Math.Sin(angleRadians), 0);
                                }
                            }
                            else
                            {
                                TaskDialog.Show("Erreur", "Aucun élément valide dans la deuxième sélection pour calculer la direction.");
                                return;
                            }

                            // Group the translation values
                            var translationDTO = new
                            {
                                ReferenceLength = referenceLength,
                                NewLength = newLength,
                                LengthDifference = lengthDifference,
                                ReferenceDirection = referenceDirection,
                                Direction = direction,
                                FirstCenter = firstCenter,
                                SecondCenter = secondCenter,
                                ProjFirst = projFirst,
                                ProjSecond = projSecond
                            };

                            // Move the second selection
                            using (Transaction moveTransaction = new Transaction(doc, "Déplacer les éléments"))
                            {
                                // If this transaction does not start, nothing is moved and
                                // execution goes on silently to the delete-and-insert step.
                                TransactionStatus translationTransactionStatus = moveTransaction.Start();
                                if (translationTransactionStatus == TransactionStatus.Started)
                                {
                                    foreach (Element element in SecondSelection)
                                    {
                                        FamilyInstance instance = element as FamilyInstance;
                                        // Elements that are not family instances are left where
                                        // they are.
                                        if (instance != null)
                                        {
                                        
                                        
                                       
                                            // The net result is -Direction × LengthDifference,
                                            // flipped again when egaleACero is set. Example:
                                            // reference 140 cm, new length 100 cm, second
                                            // selection on the positive side. LengthDifference is
                                            // +40 cm, so the second selection moves 40 cm back
                                            // toward the first; a longer new length pushes it away
                                            // instead.
                                            XYZ translation = translationDTO.Direction * Math.Abs(translationDTO.LengthDifference);
                                            if (translationDTO.LengthDifference > 0)
                                            translation = -translation;
                                            if(egaleACero)
                                            translation = -translation;

                                        // Z is dropped so the move stays in plan.
                                        XYZ translation2d = new XYZ(translation.X, translation.Y, 0);
                                        ElementTransformUtils.MoveElement(doc, instance.Id, translation2d);
                                        }
                                    }
                                    // Committed on its own before the second transaction starts,
                                    // so the moved positions are already in the model when the
                                    // parts are inserted.
                                    moveTransaction.Commit();
                                }
                            }

                            // The second transaction holds the rotation capture, the deletions and
                            // every insertion, so those commit together or not at all.
                            using (Transaction transaction = new Transaction(doc, "Supprimer et insérer des éléments"))
                            {
                                TransactionStatus transactionStatus = transaction.Start();
                                if (transactionStatus == TransactionStatus.Started)
                                {

                                    // Collect rotation values of all FamilyInstances in the first selection
                                    List<(string Name, double Rotation, bool IsReversed, bool IsParallel, bool shouldReflect, string Hauteur)> rotationValues = new List<(string Name, double Rotation, bool IsReversed, bool IsParallel,bool reflect, string Hauteur)>();
                                    // Rotation records are captured before the deletions, so
                                    // instances also listed in ElementsToDelete can still be read.
                                    // Instances without a point location add no record, which
                                    // shifts the pairing with PartsToInsert.
                                    foreach (FamilyInstance instance in FirstSelection.OfType<FamilyInstance>())
                                    {
                                        LocationPoint locationPoint = instance.Location as LocationPoint;
                                        if (locationPoint != null)
                                        {
                                            double rotationvalue = locationPoint.Rotation;
                                            double instanceRotationDeg = rotationvalue * 180 / Math.PI;
                                            double rotationSCU = scu.getAngleRotationSCU();
                                            // Parallel means within 5° of the SCU angle or of its
                                            // opposite. Any other angle goes to the perpendicular
                                            // reversal test.
                                            bool areParallel = IsParallelToSCU(instanceRotationDeg, rotationSCU);
                                            bool isReversed;
                                            bool shouldReflect = false;
                                            string Hauteur = "";

                                            // Mirroring is read from the first GeometryInstance
                                            // transform. With no geometry instance, shouldReflect
                                            // stays false.
                                            var transform = GetElementTransform(instance);
                                            if (transform != null)
                                            {
                                                shouldReflect = IsReflected(transform);
                                            }

                                            // Parallel instances count as reversed when they face
                                            // about 180° away from the first selected instance.
                                            // For example, with the first at 0°, an instance at
                                            // 180° is reversed, while the first instance itself
                                            // never is.
                                            if (areParallel)
                                            {
                                                // logique parallèle
                                                isReversed = Math.Abs(NormalizeAngle(angleDegrees - instanceRotationDeg)) > 179;
                                            }
                                            else
                                            {
                                                // Perpendiculaire : vérifier si l'élément doit être inversé
                                                isReversed = IsReversedPerpendicularToSCU(instanceRotationDeg, rotationSCU);
                                            }
                                            rotationValues.Add((instance.Symbol.Name, rotationvalue, isReversed, areParallel, shouldReflect, Hauteur));

                                        }
                                    }
                                    // Ids that no longer resolve are skipped, for example a
                                    // duplicate id already deleted earlier in this loop.
                                    foreach (ElementId id in ElementsToDelete)
                                    {
                                        if (doc.GetElement(id) != null)
                                        { doc.Delete(id); }
                                    }

                                

                                    // Insert new elements and extract FamilyName from TypeName
                                    int triangleCount = PartsToInsert.Count(p => p.TypeName.StartsWith("panta") || p.TypeName.StartsWith("pantb") || (p.TypeName.StartsWith("pl") && (p.TypeName.EndsWith("t") || p.TypeName.EndsWith("a"))));
                                    // showMessage records whether any part was skipped for its
                                    // d300 name, so the dialog appears only once, after commit.
                                    bool showMessage = false;
                                    // rotationIndex advances once per part, whether it is inserted
                                    // or skipped, so part i uses rotation record i.
                                    int rotationIndex = 0;
                                    insertedTrianglesIds = new List<ElementId>();
                                    List<ElementId> insertedTrianglesnotplatform = new List<ElementId>();

                                    foreach (PartData part in PartsToInsert)
                                    {
                                        // Parts beyond the captured records reuse the last record.
                                        // With no records the index is -1 and the lookup throws,
                                        // which the catch block reports.
                                        var data = rotationValues[Math.Min(rotationIndex, rotationValues.Count - 1)];
                                        double originalRotationRad = data.Rotation;
                                        bool isReversed = data.IsReversed;
                                        bool areParallel = data.IsParallel;
                                        bool shouldMirror = data.shouldReflect;
                                        // Diagonal names start with "panta" or "pantb", or start
                                        // with "pl" and end in "t" or "a". triangleCount above
                                        // counts parts by the same rule.
                                        bool isDiagonal = part.TypeName.StartsWith("panta") || part.TypeName.StartsWith("pantb") || (part.TypeName.StartsWith("pl") && (part.TypeName.EndsWith("t") || part.TypeName.EndsWith("a")));

                                        // With more than two diagonals, each diagonal at an odd
                                        // rotationIndex is special. For example, with four
                                        // diagonals at positions 0 to 3, those at 1 and 3 are
                                        // special. Special parts get a half turn below and skip
                                        // some translations.
                                        bool isSpecial = triangleCount > 2 && isDiagonal && rotationIndex % 2 != 0;

                                        XYZ newLocation = part.Location;
                                        // Location rotation is already in radians, so
                                        // newRotationRad is assigned to Psi unchanged.
                                        double newRotationRad = originalRotationRad;

                                        // Translation rules split first on AreVertical, then on
                                        // mirroring, parallelism and reversal. In both branches,
                                        // special parts that are mirrored or parallel and not
                                        // reversed keep part.Location unchanged.
                                        if (AreVertical)
                                        {
                                            // === VERTICAL REFERENCE ===
                                            if (!shouldMirror && !areParallel)
                                            {
                                                XYZ translation = XYZ.Zero;

                                                // For perpendicular, unmirrored parts, reversed ones
                                                // use revertTranslation. Others move -Direction ×
                                                // LengthDifference only when the second selection
                                                // lies before the first along the SCU axis, and not
                                                // at all when the two coincide.
                                                if (isReversed)
                                                {
                                                    translation = revertTranslation(direction, lengthDifference, egaleACero, translationDTO.ProjSecond, translationDTO.ProjFirst);
                                                }
                                                else
                                                {
                                                    translation = direction * Math.Abs(lengthDifference);
                                                    if (lengthDifference > 0)
                                                        translation = -translation;

                                                    // Direction correction for sign
                                                    if (translationDTO.ProjFirst < translationDTO.ProjSecond || egaleACero)
                                                        translation = XYZ.Zero;
                                                }

                                                newLocation += new XYZ(translation.X, translation.Y, 0);
                                            }
                                            else if (isReversed)
                                            {
                                                // For mirrored or parallel reversed parts, this is
                                                // the same formula as the second-selection move,
                                                // including the egaleACero flip, but it is cancelled
                                                // when the second selection lies after the first.
                                                XYZ translation = translationDTO.Direction * Math.Abs(translationDTO.LengthDifference);
                                                if (translationDTO.LengthDifference > 0)
                                                    translation = -translation;
                                            if (egaleACero)
                                                translation = -translation;
                                            if ( translationDTO.ProjFirst < translationDTO.ProjSecond)
                                                    translation = XYZ.Zero;

                                            newLocation += new XYZ(translation.X, translation.Y, 0);
                                            }
                                            else if (!isSpecial)
                                            {
                                                // The remaining non-special parts use
                                                // revertTranslation, which moves them only when the
                                                // second selection lies after the first.
                                                XYZ translation = revertTranslation(direction, lengthDifference, egaleACero, translationDTO.ProjSecond, translationDTO.ProjFirst);


                                                newLocation += new XYZ(translation.X, translation.Y, 0);
                                            }
                                        }

                                        else // === HORIZONTAL OR OTHER ===
                                        {
                                           
                                            // Same case split as the vertical branch, but the
                                            // zeroing conditions differ case by case, so the two
                                            // branches are not interchangeable.
                                            if (!shouldMirror && !areParallel)
                                            {
                                                XYZ translation = XYZ.Zero;
                                            
                                                // Perpendicular, unmirrored reversed parts move by
                                                // revertTranslation, as in the vertical branch.
                                                if (isReversed)
                                                {
                                                   
                                                    translation = revertTranslation(direction, lengthDifference, egaleACero, translationDTO.ProjSecond, translationDTO.ProjFirst);
                                                }
                                                else
                                                {
                                                   
                                                     // Special parts move -Direction × LengthDifference
                                                     // only when the second selection lies after the
                                                     // first. Other parts use the same formula but keep
                                                     // the move only when it lies before the first, and
                                                     // have no move when the projections coincide.
                                                     if (isSpecial)
                                                    {
                                                        translation = direction * Math.Abs(lengthDifference);
                                                        if (lengthDifference > 0)
                                                            translation = -translation;
                                                        if ( translationDTO.ProjFirst > translationDTO.ProjSecond || egaleACero)
                                                            translation = XYZ.Zero;
                                               
                                                }
                                                else
                                                {
                                                    translation = translationDTO.Direction * Math.Abs(translationDTO.LengthDifference);
                                                    if (translationDTO.LengthDifference > 0)
                                                        translation = -translation;
                                                if (egaleACero)
                                                    translation = -translation;
                                                if (translationDTO.ProjFirst < translationDTO.ProjSecond || egaleACero)
                                                        translation = XYZ.Zero;                                            }
                                                }

                                                newLocation += new XYZ(translation.X, translation.Y, 0);
                                            }
                                            else if (isReversed)
                                            {
                                                // Mirrored or parallel reversed parts use
                                                // revertTranslation here, unlike the vertical
                                                // branch.
                                                XYZ translation = revertTranslation(direction, lengthDifference, egaleACero, translationDTO.ProjSecond, translationDTO.ProjFirst);

                                                newLocation += new XYZ(translation.X, translation.Y, 0);
                                            }
                                            else if (!isSpecial)
                                            {
                                                // For mirrored or parallel, non-reversed,
                                                // non-special parts, this is the second-selection
                                                // move formula, cancelled when the second selection
                                                // lies after the first.
                                                XYZ translation = translationDTO.Direction  * Math.Abs(translationDTO.LengthDifference);
                                                if (translationDTO.LengthDifference > 0)
                                                    translation = -translation;
                                            if (egaleACero)
                                                translation = -translation;
                                            if (translationDTO.ProjFirst < translationDTO.ProjSecond)
                                                    translation = XYZ.Zero;

                                                        newLocation += new XYZ(translation.X, translation.Y, 0);
                                            }
                                        }

                                        // Special diagonals get a half turn by subtracting π from
                                        // Psi, except when their source was mirrored, parallel and
                                        // reversed all at once.
                                        bool bothMirror = shouldMirror && areParallel && isReversed;
                                        if (isSpecial && !bothMirror)
                                        {
                                            newRotationRad = newRotationRad - Math.PI;
                                        }

                                        // The new type name is derived from the old one and
                                        // SelectedLength. Perpendicular sources can switch family,
                                        // for example between "pl" and "pantb".
                                        string adjustedTypeName = AdjustTypeName(part.TypeName, part.FamilyName, areParallel);

                                        // Names starting with "d300", other than "d300200", are
                                        // not inserted, and the index still advances so later
                                        // parts keep their own records. For example, "d70150" with
                                        // length "3" becomes "d300150" and is skipped.
                                        if (adjustedTypeName.StartsWith("d300") && adjustedTypeName != "d300200")
                                        {
                                            showMessage = true;
                                            rotationIndex++;
                                            continue;
                                        }
                                        // The new part takes the adjusted name, the shifted
                                        // location, the computed rotation and the source part's
                                        // mirror scales. Its family is loaded before the instance
                                        // is created.
                                        var familyinsert = new NoemiFamily(new PartData(adjustedTypeName, newLocation)
                                        { Psi = newRotationRad, MirrorYZPlaneXScale = part.MirrorYZPlaneXScale , MirrorZXPlaneYScale = part.MirrorZXPlaneYScale});
                                        familyinsert.LoadFamily(doc);
                                        ElementId insertedTriangleId = familyinsert.CreateInstance(doc);
                                        insertedTrianglesIds.Add(insertedTriangleId);
                                        // The rotation axis is a vertical line through the created
                                        // instance's point, falling back to newLocation. The
                                        // one-foot rise gives CreateBound two distinct points.
                                        XYZ linestart = (doc.GetElement(insertedTriangleId).Location as LocationPoint)?.Point ?? newLocation;
                                       XYZ endPoint = new XYZ(linestart.X , linestart.Y , linestart.Z + 1);

                                       Line axis = Line.CreateBound(linestart , endPoint);
                                        // For mirrored sources, the new instance is reflected in
                                        // place across the plane x = newLocation.X, with the copy
                                        // flag false so no duplicate is made. It is then turned
                                        // 180° about the axis computed before the mirror.
                                        if (shouldMirror)
                                        {
                                        var  plane = Plane.CreateByNormalAndOrigin(new XYZ(1, 0, 0), newLocation);
                                            var elementIds = new List<ElementId> { insertedTriangleId };
                                            ElementTransformUtils.MirrorElements(doc, elementIds, plane, false);
                                        ElementTransformUtils.RotateElement(doc, insertedTriangleId, axis, Math.PI);
                                        }
                                        if (isDiagonal)
                                        {
                                            insertedTrianglesnotplatform.Add(insertedTriangleId);
                                        }

                                        rotationIndex++;

                                    }


                                // The selection is replaced with the inserted ids before commit;
                                // parts skipped for their d300 name are not included.
                                app.ActiveUIDocument.Selection.SetElementIds(insertedTrianglesIds);



                                    transaction.Commit();

                                    // The dialog appears after commit, and only once, however many
                                    // parts were skipped.
                                    if (showMessage == true)
                                    {

                                        TaskDialog.Show("Info", "Les diagonales ayant une hauteur différente de 200 avec une longueur de 300 ont été supprimées automatiquement.");
                                    }
                                }
                                else
                                {
                                    // The catch block below reports this exception and rethrows
                                    // it.
                                    throw new TransactionGroupCannotStartException();
                                }
                            }

                        }
                        else
                        {
                            TaskDialog.Show("Erreur", "Aucun élément valide dans la première sélection pour calculer la longueur.");
                        }
                    }
                    else
                    {
                        TaskDialog.Show("Erreur", "Aucun élément valide dans la première sélection pour calculer la longueur.");
                    }


                    // Clear the lists for the next command execution
                    ElementsToDelete.Clear();
                    // These two lists are cleared after normal completion and after the
                    // first-selection error dialogs. The selections and SelectedLength keep their
                    // values for the next run.
                    PartsToInsert.Clear();
                }
                catch (Exception ex)
                {
                    // The error is shown and then rethrown with its stack, so Revit also receives
                    // the failure.
                    TaskDialog.Show("Erreur", "Une erreur s'est produite : " + ex.Message);
                    throw;
                }
        }
        /// <summary>
        /// Perpendicular instances are reversed when they face about 180° away from the SCU angle
        /// minus 90°. With the SCU at 0° the target is -90°: an instance at 90° is reversed, while
        /// one at 270° or -90° is not.
        /// </summary>
        private bool IsReversedPerpendicularToSCU(double rotationDegPart, double angleSCU)
        {
            double targetReverseAngle = NormalizeAngle(angleSCU - 90);
            return Math.Abs(NormalizeAngle(rotationDegPart - targetReverseAngle)) > 179;
        }
        private double NormalizeAngle(double angle)
        {
            // C# % keeps the sign of the dividend, so -450 becomes -90. The two checks then bring
            // the value into -180 to 180, for example 190 to -170. Exactly ±180 is left as it is.
            angle = angle % 360;
            if (angle < -180) angle += 360;
            if (angle > 180) angle -= 360;
            return angle;
        }
        private bool IsParallelToSCU(double partRotationDeg, double scuAngleDeg)
        {
            // The difference is folded into 0 to 180. For example, a part at 272° with the SCU at
            // 90° gives 182, folded to 178, which is within 5° of 180 and so counts as parallel.
            double delta = Math.Abs(partRotationDeg - scuAngleDeg);
            delta %= 360;
            if (delta > 180)
                delta = 360 - delta;

            return delta < 5 || Math.Abs(delta - 180) < 5;
        }

        /// <summary>
        /// Collects every snap location of every family instance in the selection, looked up by the
        /// instance Name in upper case with a new empty list as the second argument. The points are
        /// averaged component-wise; non-family elements add nothing.
        /// </summary>
        private XYZ GetAverageSnapCenter(List<Element> selection)
        {
            var snapPoints = new List<XYZ>();

            foreach (var item in selection)
            {
                if (item is FamilyInstance fi)
                {
                    var snaps = S_BibSnaps.Instance.bd_FamilySnaps.getAllSnaps(fi.Name.ToUpper(), new List<string>());

                    foreach (var snap in snaps)
                    {
                        XYZ snapLocation = snap.GetSnapsLocation(fi);
                        snapPoints.Add(snapLocation);
                    }
                }
            }

            // With no snaps at all, the origin is returned rather than dividing by zero.
            if (snapPoints.Count == 0)
                return XYZ.Zero;

            double avgX = 0, avgY = 0, avgZ = 0;

            foreach (XYZ point in snapPoints)
            {
                avgX += point.X;
                avgY += point.Y;
                avgZ += point.Z;
            }

            // For example, snap points (0,0,0) and (2,4,0) give (1,2,0).
            return new XYZ(avgX / snapPoints.Count, avgY / snapPoints.Count, avgZ / snapPoints.Count);
        }
        /// <summary>
        /// The SCU coordinate conversion takes WPF Point3D values, so Revit points are copied
        /// component by component.
        /// </summary>
        private System.Windows.Media.Media3D.Point3D ConvertToPoint3D(XYZ xyz)
        {
            return new System.Windows.Media.Media3D.Point3D(xyz.X, xyz.Y, xyz.Z);
        }

        /// <summary>
        /// Returns zero unless the second selection lies after the first along the SCU axis and the
        /// projections differ. Otherwise the result is -direction × lengthDifference. For example,
        /// a +40 cm difference gives 40 cm against direction, and -40 cm gives 40 cm along it.
        /// </summary>
        private XYZ revertTranslation(XYZ direction, double lengthDifference, bool egaleACero, double projSecond, double projFirst)
        {
            if (projFirst > projSecond || egaleACero)
                return XYZ.Zero;

            XYZ translation = direction * Math.Abs(lengthDifference);
            if (lengthDifference < 0)
                translation = -translation;

            // Invert the direction
            return -translation;
        }



        /// <summary>
        /// Name returned to Revit to identify this external event handler.
        /// </summary>
        public string GetName()
        {
            return "DeleteAndInsertPartsExternalEvent";
        }



        /// <summary>
        /// Builds the new type name from the old one and SelectedLength in centimetres. Prefix
        /// tests are ordered so longer prefixes win: "lcrer" before "lcr" before "lc", and "pantb"
        /// before "pant". Most families replace the length segment ending at the first "00" pair or
        /// the first "0". Perpendicular sources keep the old segment as a prefix. Names that match
        /// no branch, or have no zero where one is searched, come back unchanged.
        /// </summary>
        private string AdjustTypeName(string typeName, string familyName , bool isParallel = true)
        {
            string lengthInCm;
            string newFamilyname = "";

            // A failed parse falls back to "70", which also turns perpendicular diagonals into
            // triangles below.
            if (double.TryParse(SelectedLength, NumberStyles.Any, CultureInfo.InvariantCulture, out double length))
            {
                // F0 gives whole centimetres, for example 1.25 becomes "125".
                lengthInCm = (length * 100).ToString("F0");  // Convert to centimeters
            }
            else
            {
                lengthInCm = "70";  // Fallback value in case of incorrect input
            }
            // Assumes at least two characters; a shorter name makes Substring throw.
            string namePart = typeName.Substring(2);
            int zeroPosition = namePart.IndexOf('0');
            bool isTriangle = false;
            string triangleLength = "";
            // Perpendicular parts at length 70 become triangles: the diagonal and "pant" branches
            // then emit "pantb" with length "60" and letter "e".
            if(!isParallel && lengthInCm == "70")
            {
                isTriangle = true;
                triangleLength = "60";
            }

            string lastLetter = "";
            // Example: "lcr140" with length "0.7" gives "lcr70"; the whole old length is replaced
            // and nothing after it is kept.
            if (typeName.StartsWith("lcrer"))
            {
                return "lcrer" + lengthInCm;  // Return adjusted name without '-'
            }
            else if (typeName.StartsWith("lcr"))
            {
                return "lcr" + lengthInCm;  // Return adjusted name without '-'
            }
            else if (typeName.StartsWith("lc"))
            {
                return "lc" + lengthInCm;  // Return adjusted name without '-'
            }
            else if (Regex.IsMatch(typeName, @"^d\d+$", RegexOptions.IgnoreCase))
            {
                namePart = typeName.Substring(1);
                zeroPosition = namePart.IndexOf('0');


                if (zeroPosition != -1)
                {
                    int secondZeroPosition = namePart.IndexOf('0', zeroPosition + 1);
                    if (secondZeroPosition != -1 && secondZeroPosition == zeroPosition + 1)
                    {
                        string prefix = namePart.Substring(0, secondZeroPosition + 1);
                        string suffix = namePart.Substring(secondZeroPosition + 1);
                        return "d" + lengthInCm + suffix;  // Return adjusted name without '-'
                    }
                    else if (typeName.EndsWith("0"))
                    {
                        string prefix = namePart.Substring(0, zeroPosition + 1);
                        string suffix = namePart.Substring(zeroPosition + 1);
                        return "d" + lengthInCm + suffix;  // Return adjusted name without '-'

                    }
                    else
                    {
                        string prefix = namePart.Substring(0, zeroPosition + 1);
                        string suffix = namePart.Substring(zeroPosition + 1);
                        return "d" + lengthInCm + suffix;  // Return adjusted name without '-'

                    }
                }
                else
                {
                    // A "d" name with no zero at all keeps its old length.
                    return typeName;  // Return unchanged if no zero is found
                }
            }

            else if (typeName.StartsWith("panta") && typeName.EndsWith("e") || (typeName.StartsWith("pl") && (typeName.EndsWith("t") || typeName.EndsWith("a"))))
            {
                // The length digits start after "pl" or after "panta", depending on the family.
                namePart = typeName.Substring(2);
                if (typeName.StartsWith("panta"))
                    namePart = typeName.Substring(5);
                zeroPosition = namePart.IndexOf('0');
                lastLetter = "";
                // The trailing letter is kept and appended again later; an empty namePart would
                // make this index throw.
                if (char.IsLetter(namePart[namePart.Length - 1]))  // Check if the last character is a letter
                {
                    lastLetter = namePart[namePart.Length - 1].ToString();  // Store the letter
                    namePart = namePart.Substring(0, namePart.Length - 1);  // Remove the letter from the string
                }
                // Triangle output switches the family to "pantb" with letter "e" and length "60";
                // other diagonal output uses family "pl".
                if (isTriangle)
                {
                    newFamilyname = "pantb";
                    lastLetter = "e";
                    lengthInCm = triangleLength;
                }
                else
                {
                    newFamilyname = "pl";
                }
                if (zeroPosition != -1)
                {
                    int secondZeroPosition = namePart.IndexOf('0', zeroPosition + 1);
                    // Worked examples for "pl10070t", which has prefix "100" and suffix "70":
                    // parallel at "1.5" gives "pl15070t"; parallel at "1" hits the rule below and
                    // gives "panta10060e"; perpendicular at "1.5" gives "pl100150t"; perpendicular
                    // at "0.7" gives "pantb10060e".
                    if (secondZeroPosition != -1 && secondZeroPosition == zeroPosition + 1)
                    {
                        string prefix = namePart.Substring(0, secondZeroPosition + 1);
                        string suffix = namePart.Substring(secondZeroPosition + 1);
                        if(lengthInCm == "100" && suffix == "70" && isParallel)
                            {
                            newFamilyname = "panta";
                            lastLetter = "e";
                            suffix = "60";
                        }
                        if (isParallel)
                            namePart = newFamilyname + lengthInCm + suffix + lastLetter;// Return adjusted name without '-'
                        else
                            namePart = newFamilyname + prefix + lengthInCm + lastLetter;
                        return namePart;
                    }
                    else if (typeName.EndsWith("0"))
                    {
                        string prefix = namePart.Substring(0, 3);
                        // typeName ends in e, t or a in this branch, so this case is never taken.
                        string suffix = namePart.Substring(typeName.Length - 1);
                        return newFamilyname + lengthInCm + suffix + lastLetter;  // Return adjusted name without '-'

                    }
                    else
                    {
                        // Single-zero case: the segment ends at the first "0". Example: "pl70150a"
                        // at "1.2", parallel, has prefix "70" and suffix "150", giving
                        // "pl120150a".
                        string prefix = namePart.Substring(0, zeroPosition + 1);
                        string suffix = namePart.Substring(zeroPosition + 1);
                        if ( lengthInCm == "100" && suffix == "70" && isParallel)
                        {
                            newFamilyname = "panta";
                            lastLetter = "e";
                            suffix = "60";
                        }
                        if (isParallel)
                            namePart = newFamilyname + lengthInCm + suffix + lastLetter;// Return adjusted name without '-'
                        else
                            namePart = newFamilyname + prefix + lengthInCm + lastLetter;
                        return namePart;
                    }
                }
                else
                {
                    return  typeName;  // Return unchanged if no zero is found
                }
            }
            else if (typeName.StartsWith("pantb"))
            {
                // Family "pantb" is kept for parallel output, while perpendicular output switches
                // to "pl" with letter "a". Example: "pantb10060e" perpendicular at "1" gives
                // "pl100100a".
                newFamilyname = typeName.Substring(0, 5);
                lastLetter = "";
                namePart = typeName.Substring(5);
                zeroPosition = namePart.IndexOf('0');
                if (char.IsLetter(namePart[namePart.Length - 1]))  // Check if the last character is a letter
                {
                    lastLetter = namePart[namePart.Length - 1].ToString();  // Store the letter
                    namePart = namePart.Substring(0, namePart.Length - 1);  // Remove the letter from the string
                }
                if (!isParallel)
                {
                    newFamilyname = "pl";
                    lastLetter = "a";
                }

                if (zeroPosition != -1)
                {
                    int secondZeroPosition = namePart.IndexOf('0', zeroPosition + 1);
                    if (secondZeroPosition != -1 && secondZeroPosition == zeroPosition + 1)
                    {
                        string prefix = namePart.Substring(0, secondZeroPosition + 1);
                        string suffix = namePart.Substring(secondZeroPosition + 1);
                        if (lengthInCm == "100" && suffix == "70" && isParallel)
                        {
                            newFamilyname = "panta";
                            lastLetter = "e";
                            suffix = "60";
                        }
                        if (isParallel)
                            namePart = newFamilyname + lengthInCm + suffix + lastLetter;// Return adjusted name without '-'
                        else
                            namePart = newFamilyname + prefix + lengthInCm + lastLetter;
                        return namePart;
                    }
                    else if (typeName.EndsWith("0"))
                    {
                        string prefix = namePart.Substring(0, 3);
                        string suffix = namePart.Substring(zeroPosition + 1);
                        return newFamilyname + lengthInCm + suffix + lastLetter;  // Return adjusted name without '-'

                    }
                    else
                    {
                        string prefix = namePart.Substring(0, zeroPosition + 1);
                        string suffix = namePart.Substring(zeroPosition + 1);
                        if (lengthInCm == "100" && suffix == "70" && isParallel)
                        {
                            newFamilyname = "panta";
                            lastLetter = "e";
                            suffix = "60";
                        }
                        if (isParallel)
                            namePart = newFamilyname + lengthInCm + suffix + lastLetter;// Return adjusted name without '-'
                        else
                            namePart = newFamilyname + prefix + lengthInCm + lastLetter;
                        return namePart;
                    }
                }
                else
                {
                    return typeName;  // Return unchanged if no zero is found
                }
            }
            else if (typeName.StartsWith("pant"))
            {
                // Other "pant" names keep their first five characters as the family. Unlike the
                // branches above, there is no "100"/"70" substitution here.
                newFamilyname = typeName.Substring(0, 5);
                namePart = typeName.Substring(5);
                zeroPosition = namePart.IndexOf('0');
                lastLetter = "";
                if (char.IsLetter(namePart[namePart.Length - 1]))  // Check if the last character is a letter
                {
                    lastLetter = namePart[namePart.Length - 1].ToString();  // Store the letter
                    namePart = namePart.Substring(0, namePart.Length - 1);  // Remove the letter from the string
                }
                if (isTriangle) 
                {
                    newFamilyname = "pantb";
                    lastLetter = "e";
                    lengthInCm = triangleLength;
                }
                if (zeroPosition != -1)
                {
                    int secondZeroPosition = namePart.IndexOf('0', zeroPosition + 1);
                    if (secondZeroPosition != -1 && secondZeroPosition == zeroPosition + 1)
                    {
                        string prefix = namePart.Substring(0, secondZeroPosition + 1);
                        string suffix = namePart.Substring(secondZeroPosition + 1);
                        if (isParallel)
                            namePart = newFamilyname + lengthInCm + suffix + lastLetter;// Return adjusted name without '-'
                        else
                            namePart = newFamilyname + prefix + lengthInCm + lastLetter;
                        return namePart;
                    }
                    else if (typeName.EndsWith("0"))
                    {
                        string prefix = namePart.Substring(0, 3);
                        string suffix = namePart.Substring(zeroPosition + 1);
                        return newFamilyname + lengthInCm + suffix + lastLetter;  // Return adjusted name without '-'

                    }
                    else
                    {
                        string prefix = namePart.Substring(0, zeroPosition + 1);
                        string suffix = namePart.Substring(zeroPosition + 1);
                        if (isParallel)
                            namePart = newFamilyname + lengthInCm + suffix + lastLetter;// Return adjusted name without '-'
                        else
                            namePart = newFamilyname + prefix + lengthInCm + lastLetter;
                        return namePart;
                    }
                }
                else
                {
                    return typeName;  // Return unchanged if no zero is found
                }
            }
            else if (typeName.StartsWith("pl"))
            {
                // The remaining "pl" names, those not ending in "t" or "a", use namePart from the
                // top of the method, and the trailing letter is stripped before zeros are
                // searched.
                lastLetter = "";
                if (char.IsLetter(namePart[namePart.Length - 1]))  // Check if the last character is a letter
                {
                    lastLetter = namePart[namePart.Length - 1].ToString();  // Store the letter
                    namePart = namePart.Substring(0, namePart.Length - 1);  // Remove the letter from the string
                }

                zeroPosition = namePart.IndexOf('0');
                if (zeroPosition != -1)
                {
                    int secondZeroPosition = namePart.IndexOf('0', zeroPosition + 1);
                    if (secondZeroPosition != -1 && secondZeroPosition == zeroPosition + 1) // && secondZeroPosition == zeroPosition + 1 implies the two first chars are zeroes while the 3rd is not
                    {
                        string prefix = namePart.Substring(0, secondZeroPosition + 1);
                        string suffix = namePart.Substring(secondZeroPosition + 1);
                        if (isParallel)
                            return "pl" + lengthInCm + suffix + lastLetter;
                        else
                            return "pl" + prefix + lengthInCm + lastLetter;
                    }
                    else
                    {
                        string prefix = namePart.Substring(0, zeroPosition + 1);
                        string suffix = namePart.Substring(zeroPosition + 1);
                        if (isParallel)
                            return "pl" + lengthInCm + suffix + lastLetter;
                        else
                            return "pl" + prefix + lengthInCm + lastLetter;
                    }
                }
                // "pl35" has no zero and is the only such name that gets renamed: at "0.7" it
                // becomes "pl70".
                if (typeName == "pl35")
                {
                    return "pl" + lengthInCm;  // Return "pl" + adjusted length
                }
                
                else
                {
                    return typeName;  // Return unchanged if no zero is found
                }
            
             }
            else if (typeName.StartsWith("GCMDS"))
            {
                // Example: "GCMDS150" at "0.7" gives "GCMDS70".
                return "GCMDS" + lengthInCm;  // Return adjusted name without '-'
            }
            else
            {
                // Unrecognised prefixes, including lengths already matching, pass through
                // untouched.
                return typeName;  // Return unchanged for other types
            }
        }




        /// <summary>
        /// Reads the length in centimetres from a type name of at least two characters; anything
        /// that cannot be parsed gives 70. Examples: "lcrer140" gives 140, because leading "r" and
        /// "e" are trimmed after "lc"; "GCMDS150" gives 150; "pl10070t" gives 100; "pl70150a" gives
        /// 70; "pl35" gives 35.
        /// </summary>
        private double ExtractLengthFromTypeName(string typeName)
        {
            // Remove the prefix "lc" or "GCMDS"
            string prefix = typeName.Substring(0, 2);
            string namePart = typeName.Substring(2);
            // Determine the prefix and remove it
            if (prefix == "lc" && double.TryParse(namePart.TrimStart('r', 'e'), NumberStyles.Any, CultureInfo.InvariantCulture, out double lcLength))
            {
                return lcLength;  // Return length for "lc" prefix
            }
            else if (typeName.StartsWith("GCMDS"))
            {
                // The "GCMDS" test is reached only when the first two characters are not "lc", or
                // when the "lc" parse failed.
                namePart = typeName.Substring(5);
                if (double.TryParse(namePart, NumberStyles.Any, CultureInfo.InvariantCulture, out double gcmdsLength))
                {
                    return gcmdsLength;  // Return length for "GCMDS" prefix
                }
            }
            else if (prefix == "pl")
            {
                // Remove the prefix
                int zeroPosition = namePart.IndexOf('0');
                string lengthPart;
                // Same segment rule as AdjustTypeName: the length ends at the first "00" pair, or
                // else at the first "0".
                if (zeroPosition != -1)
                {
                    int secondZeroPosition = namePart.IndexOf('0', zeroPosition + 1);
                    if (secondZeroPosition != -1 && secondZeroPosition == zeroPosition + 1)
                    {
                        lengthPart = namePart.Substring(0, secondZeroPosition + 1); 
                    }
                    else
                    {
                        lengthPart = namePart.Substring(0, zeroPosition + 1);
                    }
                    
                    if (double.TryParse(lengthPart, NumberStyles.Any, CultureInfo.InvariantCulture, out double plLength))
                    {
                        // Use the extracted length for "pl" prefix
                        return plLength;  // Return length for "pl" prefix
                    }
                }
                if (typeName == "pl35")
                {
                    return 35;
                }
            }

            // In case the length cannot be extracted, return a default value
            return 70;
        }

        /// <summary>
        /// Compares raw degrees without wrapping: an instance at 180° against a reference of 0°
        /// counts as reversed. An instance with no point location gives false.
        /// </summary>
        private bool IsElementReversed(FamilyInstance instance, double referenceRotationDeg)
        {
            LocationPoint loc = instance.Location as LocationPoint;
            if (loc == null) return false;

            double instanceRotationDeg = loc.Rotation * 180 / Math.PI;
            return Math.Abs(instanceRotationDeg - referenceRotationDeg) > 179;
        }

        /// <summary>
        /// Returns the transform of the first GeometryInstance in the element's fine-detail
        /// geometry. It returns null for a null element, for no geometry, or when there is no
        /// geometry instance.
        /// </summary>
        private Transform GetElementTransform(Element elem)
        {
            if (elem == null) return null;

            var opts = new Options
            {

                ComputeReferences = false,
                IncludeNonVisibleObjects = false,
                DetailLevel = ViewDetailLevel.Fine
            };

            GeometryElement geo = elem.get_Geometry(opts);
            if (geo == null) return null;

            foreach (GeometryObject geometryObject in geo)
            {
                if (geometryObject is GeometryInstance gi)
                {
                    return gi.Transform;
                }
            }

            return null;
        }

        /// <summary>
        /// The transform is taken as mirroring when it contains a reflection. A plain 180-degree
        /// rotation is not counted.
        /// </summary>
        private bool IsReflected(Transform t)
        {
            // Null, as GetElementTransform returns when there is no instance geometry, counts as
            // not mirrored.
            if (t == null) return false;

            return t.HasReflection;
        }
    }
}
