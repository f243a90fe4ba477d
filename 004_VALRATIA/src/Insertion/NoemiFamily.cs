/*
 * Loads a family type into a Revit document from the data held in a PartData, places an instance
 * of it, positions it, mirrors and rotates it, and then writes its parameter values. LoadFamily
 * must run first, because both creation methods read the Symbol field it assigns. CreateInstance
 * places the instance at the origin of a project document and then translates it to the part's
 * location. CreateInstanceInFamily places the instance directly at that location inside a family
 * document and then shifts it vertically. Numeric values are converted to internal units according
 * to the parameter's data type, and any failed assignment is raised as a UserException.
 */
using System;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using VALRATIA.Extensions;

namespace VALRATIA.Insertion
{
    public class NoemiFamily
    {
        #region Privées

        /// <summary>
        /// Supplies the file path, the family and type names, the location, the three angles, the
        /// mirror flags and the parameter values that every step below reads.
        /// </summary>
        private PartData PartData;

        /// <summary>
        /// Stays null until LoadFamily assigns it, so CreateInstance and CreateInstanceInFamily
        /// depend on LoadFamily having run first.
        /// </summary>
        private FamilySymbol Symbol;

        #endregion

        #region Attributs

        #region static

        public static string ResourcesDirectoryName { get => "C:\\ProgramData\\NOEMI\\Revit" + "\\2026" + "\\BIB-TELTARIX"; }

        #endregion

        #endregion

        internal NoemiFamily(PartData partData)
        {
            this.PartData = partData;
        }

        public void LoadFamily(Document document)
        {
            var path = PartData.FamilyPath;
            // Searching by name first means a family that is already in the document is reused and
            // not reloaded from disk.
            Symbol = document.FindSymbolByName(this.PartData.FamilyName, this.PartData.TypeName);
            if (Symbol is null)
            {
                try
                {
                    // The loaded family is not used directly. The type is searched for again by
                    // name, so a file that loads but does not contain the named type reaches the
                    // UserException below.
                    document.LoadFamily(path, new FamilyLoadOptions(), out var family);
                    Symbol = document.FindSymbolByName(this.PartData.FamilyName, this.PartData.TypeName);
                    // This throw is inside the try block, so the general catch below receives it
                    // and wraps it. The caller therefore sees the generic loading message, with
                    // this message as its Instructions.
                    if (Symbol is null)
                        throw new UserException($"Le type {this.PartData.TypeName} ne peut pas être chargé à partir du fichier {path}.") { Instructions = "Vérifiez que le fichier est correct et qu'il est dans la bonne version." };
                }
                catch (Autodesk.Revit.Exceptions.FileNotFoundException fileNotFoundException)
                {
                    // A missing file gets its own message, which names the directory where the
                    // user should add the file.
                    var file_name = System.IO.Path.GetFileName(path);
                    var directory = System.IO.Path.GetDirectoryName(path); 
                    throw new UserException("Le fichier \"" + file_name + "\" n'a pas été trouvé.", fileNotFoundException)
                    { Instructions = "Ajoutez le fichier au répertoire \"" + directory + "\" puis relancez la commande." };
                }
                catch (Exception exception)
                {
                    var file_name = System.IO.Path.GetFileName(path);
                    var directory = System.IO.Path.GetDirectoryName(path); 
                    throw new UserException("Le chargement du fichier \"" + file_name + "\" a rencontré une erreur.", exception)
                    { Instructions = exception.Message };
                }
            }
        }

        public ElementId CreateInstance(Document document)
        {
            // Revit requires a family symbol to be active before an instance of it can be placed,
            // so an inactive symbol is activated here.
            if (!Symbol.IsActive)
            {
                Symbol.Activate();
            }

            // The instance starts at the origin, so moving it by Location puts it exactly at
            // Location. Mirroring and rotation happen after the move because both use Location as
            // their plane origin or axis point.
            var familyInstance = document.Create.NewFamilyInstance(
                                            new XYZ(0, 0, 0),
                                            Symbol, StructuralType.NonStructural);

            MoveElement(document, familyInstance, PartData);
            MirrorElement(document, familyInstance, PartData);
            RotateElement(document, familyInstance, PartData);

            FillParameters(familyInstance, PartData);
            return familyInstance.Id;
        }
        
        public ElementId CreateInstanceInFamily(Document document, double niveauImplantation)
        {
            if (!Symbol.IsActive)
            {
                Symbol.Activate();
            }

            // FamilyCreate is used because the target is a family document. The instance is placed
            // directly at Location, so no MoveElement step follows.
            var familyInstance = document.FamilyCreate.NewFamilyInstance(
                                            PartData.Location,
                                            Symbol, StructuralType.NonStructural);

            MirrorElement(document, familyInstance, PartData);
            RotateElement(document, familyInstance, PartData);
            // The vertical shift runs after mirroring and rotation, so it does not move the point
            // those steps pivot about.
            MoveZElement(document, familyInstance, niveauImplantation);
            FillParameters(familyInstance, PartData);
            return familyInstance.Id;
        }

        private static void RotateElement(Document familyDocument, FamilyInstance familyInstance, PartData partData)
        {
            if (familyDocument is null)
                throw new ArgumentNullException(nameof(familyDocument));
            if (familyInstance is null)
                throw new ArgumentNullException(nameof(familyInstance));
            if (partData is null)
                throw new ArgumentNullException(nameof(partData));

            // An angle of zero skips its rotation. The angles are passed unchanged to
            // RotateElement, which takes radians.
            if (partData.Psi != 0)
            {
                using (var axisPsi = Line.CreateUnbound(partData.Location, XYZ.BasisZ))
                {
                    ElementTransformUtils.RotateElement(familyDocument, familyInstance.Id, axisPsi, partData.Psi); // axe vertical
                }
            }

            if (partData.Theta != 0)
            {
                // The transform is read again after the Psi rotation, so Theta turns about the
                // instance's own rotated X axis. For example, a Psi of π/2 turns the instance's X
                // axis onto world Y, and Theta then tilts the instance about a line parallel to
                // world Y through Location.
                var transform = familyInstance.GetTransform();
                using (var axisTheta = Line.CreateUnbound(partData.Location, transform.BasisX))
                {
                    ElementTransformUtils.RotateElement(familyDocument, familyInstance.Id, axisTheta, partData.Theta); // axe X
                }
            }
            if (partData.Phi != 0)
            {
                // Phi uses the instance's Z axis as it stands after both the Psi and Theta
                // rotations.
                var transform = familyInstance.GetTransform();
                using (var axisPhi = Line.CreateUnbound(partData.Location, transform.BasisZ))
                {
                    ElementTransformUtils.RotateElement(familyDocument, familyInstance.Id, axisPhi, partData.Phi); // axe Z
                }
            }
        }

        private void MirrorElement(Document document, FamilyInstance familyInstance, PartData partData)
        {
            if (document is null)
                throw new ArgumentNullException(nameof(document));
            if (familyInstance is null)
                throw new ArgumentNullException(nameof(familyInstance));
            if (partData is null)
                throw new ArgumentNullException(nameof(partData));

            var xYZ = partData.Location;

            // The mirror plane has normal Y and passes through Location. Passing false mirrors the
            // instance itself instead of creating a copy. When both flags are set, the two mirrors
            // are applied one after the other.
            if (partData.MirrorZXPlaneYScale)
            {
                var canBeMirrored = ElementTransformUtils.CanMirrorElement(document, familyInstance.Id);
                // CanMirrorElement is checked first, so a refusal is reported as
                // CannotMirrorElementException with the instance name.
                if (!canBeMirrored)
                    throw new CannotMirrorElementException(familyInstance.Name);
                using (var plane = Plane.CreateByNormalAndOrigin(XYZ.BasisY, xYZ)) // Y
                {
                    ElementTransformUtils.MirrorElements(document, new[] { familyInstance.Id }, plane, false);
                }
            }

            if (partData.MirrorYZPlaneXScale)
            {
                var canBeMirrored = ElementTransformUtils.CanMirrorElement(document, familyInstance.Id);
                if (!canBeMirrored)
                    throw new CannotMirrorElementException(familyInstance.Name);
                using (var plane = Plane.CreateByNormalAndOrigin(XYZ.BasisX, xYZ)) //X
                {
                    ElementTransformUtils.MirrorElements(document, new[] { familyInstance.Id }, plane, false);
                }
            }
        }

        private void MoveElement(Document document, FamilyInstance familyInstance, PartData partData)
        {
            if (document is null)
                throw new ArgumentNullException(nameof(document));
            if (familyInstance is null)
                throw new ArgumentNullException(nameof(familyInstance));
            if (partData is null)
                throw new ArgumentNullException(nameof(partData));

            // Location is used here as a translation vector, which is correct only because the
            // instance was created at the origin.
            ElementTransformUtils.MoveElement(document, familyInstance.Id, partData.Location);
        }

        private void MoveZElement(Document document, FamilyInstance familyInstance, double decalage)
        {
            if (document is null)
                throw new ArgumentNullException(nameof(document));
            if (familyInstance is null)
                throw new ArgumentNullException(nameof(familyInstance));

            // Only the Z component is non-zero, so the instance shifts vertically. The offset is
            // converted with the same extension that is used for length parameters.
            XYZ vect_translation = new XYZ(0, 0, decalage.ConvertToInternalUnits());

            ElementTransformUtils.MoveElement(document, familyInstance.Id, vect_translation);
        }

        private static void FillParameters(FamilyInstance familyInstance, PartData partData)
        {
            if (familyInstance is null)
                throw new ArgumentNullException(nameof(familyInstance));
            if (partData is null)
                throw new ArgumentNullException(nameof(partData));
            var symbol = familyInstance.Symbol;
            // Each entry is deconstructed into a parameter name and the value to write.
            foreach (var (parameterName, parameterValue) in partData.Parameters)
            {
                // The type parameter is tried first and the instance parameter only if the type
                // has none. A name found on neither is skipped without any error.
                var parameterTypeSymbol = symbol.LookupParameter(parameterName);
                if (parameterTypeSymbol is object)
                {
                    SetParameterValue(parameterTypeSymbol, parameterValue);
                }
                else
                {
                    var parameterTypeInstance = familyInstance.LookupParameter(parameterName);
                    if (parameterTypeInstance is object)
                    {
                        SetParameterValue(parameterTypeInstance, parameterValue);
                    }
                }
            }
        }

        private static void SetParameterValue(Parameter parameter, object value)
        {
            if (parameter is null)
                throw new ArgumentNullException(nameof(parameter));
            if (value is null)
                throw new ArgumentNullException(nameof(value));

            // Length values go through the extension conversion, area values are read as square
            // metres and volume values as cubic metres. Currency, angle and number values are
            // written unchanged, and any other data type throws. For example, an area of 2.0 is
            // taken as 2 m² and stored as about 21.53 square feet.
            if (value is double d)
            {
                if (parameter.Definition.GetDataType() == SpecTypeId.Length)
                    value = ((double)value).ConvertToInternalUnits();
                else if (parameter.Definition.GetDataType() == SpecTypeId.Area)
                    value = UnitUtils.ConvertToInternalUnits((double)value, UnitTypeId.SquareMeters);
                else if (parameter.Definition.GetDataType() == SpecTypeId.Volume)
                    value = UnitUtils.ConvertToInternalUnits((double)value, UnitTypeId.CubicMeters);
                else if (parameter.Definition.GetDataType() == SpecTypeId.Currency)
                { }
                else if (parameter.Definition.GetDataType() == SpecTypeId.Angle)
                { }
                else if (parameter.Definition.GetDataType() == SpecTypeId.Number)
                { }
                else
                    throw new NotSupportedException("Type de paramètre non supporté : " + LabelUtils.GetLabelForSpec(parameter.Definition.GetDataType()));

                bool set = parameter.Set((double)value);
                if (!set)
                    ThrowExceptionWhenParameterSetFails(parameter, value);
            }
            else if (value is int i)
            {
                bool set = parameter.Set((int)value);
                if (!set)
                    ThrowExceptionWhenParameterSetFails(parameter, value);
            }
            else if (value is bool b)
            {
                // The boolean is written as the integer 1 or 0.
                bool set = parameter.Set((bool)value ? 1 : 0);
                if (!set)
                    ThrowExceptionWhenParameterSetFails(parameter, value);
            }
            else
            {
                // Any value that is not a double, int or bool is cast to string, so a value of
                // some other type throws InvalidCastException here.
                bool set = parameter.Set((string)value);
                if (!set)
                    ThrowExceptionWhenParameterSetFails(parameter, value);
            }
        }

        /// <summary>
        /// This method never returns normally. It throws a UserException naming the parameter and
        /// the value, or an ArgumentNullException when the parameter is null.
        /// </summary>
        private static void ThrowExceptionWhenParameterSetFails(Parameter parameter, object value)
        {
            if (parameter is null)
                throw new ArgumentNullException(nameof(parameter));

            throw new UserException($"Le paramètre {parameter.Definition.Name} n'a pas pu être mis à la valeur {value}.");
        }
    }
}
