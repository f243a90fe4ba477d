/*
 * Places a family type in a Revit document from the description held in a PartData. LoadFamily
 * finds the type by family and type name, loads the family file only when the type is absent, and
 * stores the type for later calls. CreateInstance, in a project document, or
 * CreateInstanceInFamily, in a family document, then activates the type and creates an instance.
 * It positions that instance by move, mirror and rotation, and copies the PartData values onto its
 * parameters. LoadFamily must succeed before either create method, since both read the stored
 * type, and errors a user can act on surface as a UserException with instructions.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using System;
using System.Collections.Generic;

namespace VALRATIA.Insertion
{
    public class NoemiFamily
    {
        /// <summary>
        /// Placement, orientation, mirror flags and parameter values read by every creation step;
        /// set once by the constructor.
        /// </summary>
        private PartData PartData;
        /// <summary>
        /// Type found or loaded by LoadFamily; null until then, and both create methods use it
        /// directly.
        /// </summary>
        private FamilySymbol Symbol;

        internal NoemiFamily(PartData partData)
        {
            this.PartData = partData;
        }

        public void LoadFamily(Document document)
        {
            string filepath = this.PartData.FamilyPath;
            // A type already present in the document is reused and the file is not read.
            Symbol = document.FindSymbolByName(this.PartData.FamilyName, this.PartData.TypeName);
            if (Symbol == null)
            {
                try
                {
                    Family family;
                    // After loading, the type is searched again by name, because the file may hold
                    // a family whose types do not include the requested one.
                    document.LoadFamily(filepath, new FamilyLoadOptions(), out family);
                    Symbol = document.FindSymbolByName(this.PartData.FamilyName, this.PartData.TypeName);
                    if (Symbol == null)
                    {
                        // This exception is raised inside the try, so the general handler below
                        // catches it and rethrows a loading-error UserException whose instructions
                        // carry this message.
                        throw new UserException("Le type " + this.PartData.TypeName + " ne peut pas être chargé à partir du fichier " + filepath + ".")
                        {
                            Instructions = "Vérifiez que le fichier est correct et qu'il est dans la bonne version."
                        };
                    }
                }
                catch (Autodesk.Revit.Exceptions.FileNotFoundException fileNotFoundException)
                {
                    // A missing file is reported together with its folder, so the user knows where
                    // to put it.
                    string filename = System.IO.Path.GetFileName(filepath);
                    string directoryName = System.IO.Path.GetDirectoryName(filepath);
                    throw new UserException("Le fichier \"" + filename + "\" n'a pas été trouvé.", fileNotFoundException)
                    {
                        Instructions = "Ajoutez le fichier au répertoire \"" + directoryName + "\" puis relancez la commande."
                    };
                }
                catch (Exception exception)
                {
                    string filename = System.IO.Path.GetFileName(filepath);
                    throw new UserException("Le chargement du fichier \"" + filename + "\" a rencontré une erreur.", exception)
                    {
                        Instructions = exception.Message
                    };
                }
            }
        }

        public ElementId CreateInstance(Document document)
        {
            // A type must be active before an instance can be created from it; activation runs
            // only when needed.
            if (!Symbol.IsActive)
            {
                Symbol.Activate();
            }
            // The instance starts at the origin so that moving it by the Location vector puts it
            // exactly at Location; for example Location (3, 2, 0) takes it from (0, 0, 0) to (3,
            // 2, 0). The move must come before mirroring and rotation, whose planes and axes pass
            // through Location.
            FamilyInstance familyInstance = document.Create.NewFamilyInstance(new XYZ(0, 0, 0), Symbol, StructuralType.NonStructural);
            MoveElement(document, familyInstance, this.PartData);
            MirrorElement(document, familyInstance, this.PartData);
            RotateElement(document, familyInstance, this.PartData);
            FillParameters(familyInstance, this.PartData);
            return familyInstance.Id;
        }

        public ElementId CreateInstanceInFamily(Document document, double niveauImplantation)
        {

            if (!Symbol.IsActive)
            {
                Symbol.Activate();
            }
            // In a family document the instance is created directly at Location, so no move is
            // needed; the vertical shift comes last, after mirror and rotation have used planes
            // and axes through Location.
            FamilyInstance familyInstance = document.FamilyCreate.NewFamilyInstance(this.PartData.Location, Symbol, StructuralType.NonStructural);
            MirrorElement(document, familyInstance, this.PartData);
            RotateElement(document, familyInstance, this.PartData);
            MoveZElement(document, familyInstance, niveauImplantation);
            FillParameters(familyInstance, this.PartData);
            return familyInstance.Id;
        }

        // rotations successives de l'instance (psi, theta, phi)
        private static void RotateElement(Document familyDocument, FamilyInstance familyInstance, PartData partData)
        {
            if (familyDocument == null)
            {
                throw new ArgumentNullException("familyDocument");
            }
            if (familyInstance == null)
            {
                throw new ArgumentNullException("familyInstance");
            }
            if (partData == null)
            {
                throw new ArgumentNullException("partData");
            }
            // rotation 'psi'
            if (partData.Psi != 0)
            {
                // Psi turns the instance about the world vertical axis through Location; angles go
                // straight to the Revit API, which expects radians, and a zero angle skips the
                // step.
                using (Line line = Line.CreateUnbound(partData.Location, XYZ.BasisZ))
                    ElementTransformUtils.RotateElement(familyDocument, familyInstance.Id, line, partData.Psi);
            }
            // rotation 'theta'
            if (partData.Theta != 0)
            {
                // The transform is read after the psi step, so theta turns about the instance's
                // current X axis; with psi = π/2 that axis is world Y, so theta then tilts the
                // instance about Y.
                Transform transform = familyInstance.GetTransform();
                using (Line line = Line.CreateUnbound(partData.Location, transform.BasisX))
                    ElementTransformUtils.RotateElement(familyDocument, familyInstance.Id, line, partData.Theta);
            }
            // rotation 'phi'
            if (partData.Phi != 0)
            {
                // The transform is read again after theta, so phi turns about the Z axis as tilted
                // by the earlier steps.
                Transform transform = familyInstance.GetTransform();
                using (Line line = Line.CreateUnbound(partData.Location, transform.BasisZ))
                    ElementTransformUtils.RotateElement(familyDocument, familyInstance.Id, line, partData.Phi);
            }
        }

        // miroir d'une instance selon l'axe "X" ou "Y"
        private void MirrorElement(Document document, FamilyInstance familyInstance, PartData partData)
        {
            // vérification des paramètres
            if (document == null)
            {
                throw new ArgumentNullException("document");
            }
            if (familyInstance == null)
            {
                throw new ArgumentNullException("familyInstance");
            }
            if (partData == null)
            {
                throw new ArgumentNullException("partData");
            }
            // localisation
            XYZ localisation = partData.Location;
            // miroir selon le plan ZX
            if (partData.MirrorZXPlaneYScale)
            {
                // Each mirror is checked first and raises CannotMirrorElementException with the
                // instance name if Revit refuses it.
                if (!ElementTransformUtils.CanMirrorElement(document, familyInstance.Id))
                {
                    throw new CannotMirrorElementException(familyInstance.Name);
                }
                // A plane with normal Y through Location flips the instance along Y; false mirrors
                // the element itself instead of creating a copy.
                using (Plane plane = Plane.CreateByNormalAndOrigin(XYZ.BasisY, localisation))
                    ElementTransformUtils.MirrorElements(document, new[] { familyInstance.Id }, plane, false);
            }
            // miroir selon le plan YZ
            if (partData.MirrorYZPlaneXScale)
            {
                if (!ElementTransformUtils.CanMirrorElement(document, familyInstance.Id))
                {
                    throw new CannotMirrorElementException(familyInstance.Name);
                }
                // Normal X flips the instance along X; when both flags are set, both flips apply
                // in turn, Y first.
                using (Plane plane = Plane.CreateByNormalAndOrigin(XYZ.BasisX, localisation))
                    ElementTransformUtils.MirrorElements(document, new[] { familyInstance.Id }, plane, false);
            }
        }

        private void MoveElement(Document document, FamilyInstance familyInstance, PartData partData)
        {
            // vérification des paramètres
            if (document == null)
            {
                throw new ArgumentNullException("document");
            }
            if (familyInstance == null)
            {
                throw new ArgumentNullException("familyInstance");
            }
            if (partData == null)
            {
                throw new ArgumentNullException("partData");
            }
            // MoveElement translates by a vector, so Location acts as an offset from the creation
            // point, which is the origin in CreateInstance.
            ElementTransformUtils.MoveElement(document, familyInstance.Id, partData.Location);
        }

        private void MoveZElement(Document document, FamilyInstance familyInstance, double decalage)
        {
            // vérification des paramètres
            if (document == null)
            {
                throw new ArgumentNullException("document");
            }
            if (familyInstance == null)
            {
                throw new ArgumentNullException("familyInstance");
            }
            // localisation
            XYZ localisation = new XYZ(0, 0, ConvertUtils.ConvertToInternalUnits(decalage));

            // Only Z changes: the implantation level is converted by ConvertUtils and applied as a
            // vertical offset.
            ElementTransformUtils.MoveElement(document, familyInstance.Id, localisation);
        }

        private static void FillParameters(FamilyInstance familyInstance, PartData partData)
        {
            // vérification des paramètres
            if (familyInstance == null)
            {
                throw new ArgumentNullException("familyInstance");
            }
            if (partData == null)
            {
                throw new ArgumentNullException("partData");
            }
            // on récupère le type (symbol) d'élément
            FamilySymbol symbol = familyInstance.Symbol;
            // pour chaque saisissage de paramètre
            foreach (KeyValuePair<string, object> parameter in partData.Parameters)
            {
                // recherche du paramètre existant dans le symbol 
                Parameter instance = symbol.LookupParameter(parameter.Key);
                // A parameter on the type wins over an instance parameter with the same name, and
                // setting it changes every instance of that type; names found on neither are
                // skipped without error.
                if (instance != null)
                {
                    // mise à valeur
                    SetParameterValue(instance, parameter.Value);
                    // passage au paramètre suivant
                    continue;
                }
                // recherche du paramètre dans l'instance 
                instance = familyInstance.LookupParameter(parameter.Key);
                if (instance != null)
                {
                    // mise à jour de la valeur
                    SetParameterValue(instance, parameter.Value);
                }
            }
        }

        // procédure de mise à valeur du paramètre
        private static void SetParameterValue(Parameter parameter, object value)
        {
            // vérification des paramètres
            if (parameter == null)
            {
                throw new ArgumentNullException("parameter");
            }
            if (value == null)
            {
                throw new ArgumentNullException("value");
            }
            // en fonction du type de valeur
            if (value is double)
            {
                // paramètre en mètre (longueur)
                if (parameter.Definition.GetDataType() == SpecTypeId.Length)
                {
                    // Lengths go through ConvertUtils, while area and volume are taken as square
                    // and cubic meters and converted to Revit's internal units, so 2 m² becomes
                    // about 21.53 square feet.
                    value = ConvertUtils.ConvertToInternalUnits((double)value);
                }
                // paramètre en mètre carré (aire)
                else if (parameter.Definition.GetDataType() == SpecTypeId.Area)
                {
                    value = UnitUtils.ConvertToInternalUnits((double)value, UnitTypeId.SquareMeters);
                }
                // paramètre en mètre cube (volume)
                else if (parameter.Definition.GetDataType() == SpecTypeId.Volume)
                {
                    value = UnitUtils.ConvertToInternalUnits((double)value, UnitTypeId.CubicMeters);
                }
                // paramètre monétaire
                else if (parameter.Definition.GetDataType() == SpecTypeId.Currency)
                {
                    // on ne fait rien
                }
                // paramètre degré
                else if (parameter.Definition.GetDataType() == SpecTypeId.Angle)
                {
                    // on ne fait rien
                }
                // paramètre d'un nombre réel
                else if (parameter.Definition.GetDataType() == SpecTypeId.Number)
                {
                    // on ne fait rien
                }
                else
                {
                    // autres paramètres non supportés
                    string specName = LabelUtils.GetLabelForSpec(parameter.Definition.GetDataType());
                    // Currency, angle and plain number values pass through unchanged above, so an
                    // angle must already be in radians; any other spec type stops here with the
                    // spec's label in the message.
                    throw new NotSupportedException("Type de paramètre non supporté : " + specName);
                }
                // mise à jour de la valeur du paramètre
                if (!parameter.Set((double)value))
                {
                    // Parameter.Set reports rejection by returning false, which is turned into a
                    // UserException here.
                    ThrowExceptionWhenParameterSetFails(parameter, value);
                }
            }
            else if (value is int)
            {
                // mise à jour de la valeur du paramètre
                if (!parameter.Set((int)value))
                {
                    ThrowExceptionWhenParameterSetFails(parameter, value);
                }
            }
            else if (value is bool)
            {
                // mise à jour de la valeur du paramètre
                if (!parameter.Set((bool)value ? 1 : 0))
                {
                    ThrowExceptionWhenParameterSetFails(parameter, value);
                }
            }
            // par défaut string
            else
            {
                // mise à jour de la valeur du paramètre
                if (!parameter.Set((string)value))
                {
                    // The value was cast to string above, so only strings reach this call; a value
                    // of any other type raises InvalidCastException at the cast.
                    ThrowExceptionWhenParameterSetFails(parameter, value);
                }
            }
        }

        /// <summary>
        /// Always throws a UserException naming the parameter and the rejected value, so parameter
        /// filling stops at the first value that cannot be set.
        /// </summary>
        private static void ThrowExceptionWhenParameterSetFails(Parameter parameter, Object value)
        {
            // vérification des paramètres
            if (parameter == null)
            {
                throw new ArgumentNullException("parameter");
            }
            throw new UserException(string.Format("Le paramètre {0} n'a pas pu être mis à la valeur {1}.", parameter.Definition.Name, value));
        }

        /// <summary>
        /// Le répertoire de travail par défaut
        /// </summary>
        public static string ResourcesDirectoryName
        {
            // A fixed absolute path built from three literal segments; no member of this class
            // reads it.
            get => @"C:\ProgramData\NOEMI\Revit" + @"\2022" + @"\BIB-CONTOSO";
        }

    }

}
