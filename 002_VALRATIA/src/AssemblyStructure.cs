/*
 * Builds a Revit assembly from a semicolon-separated CSV file. Each row names a library part and
 * gives its position, optional rotation angles, mirror flags and parameter values.
 * CreateAssemblyInstance runs two transactions inside one transaction group. The first inserts
 * every row as a family instance, groups the new elements into an assembly, and rotates and moves
 * it into place. The second names the assembly type after the CSV file. InsertParts reads the rows
 * and ReadPartData turns each row into PartData using the application's part dictionary; a bad row
 * stops the import with InvalidCsvFileException carrying the file and line.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

using Autodesk.Revit.DB;
using Microsoft.VisualBasic.FileIO;
using VALRATIA.Insertion;

namespace VALRATIA
{
    public class AssemblyStructure
    {
        /// <summary>
        /// Target document for every transaction and family insertion, set once by the constructor.
        /// </summary>
        private Document document;

        public AssemblyStructure(Document document)
        {
            this.document = document;
        }

        /// <summary>
        /// Requires a non-blank csvFullPath and a non-null location. The angle turns the parts
        /// about the vertical axis before they are shifted by location.
        /// </summary>
        public void CreateAssemblyInstance(string csvFullPath, XYZ location, double angle)
        {
            if (string.IsNullOrWhiteSpace(csvFullPath))
            {
                throw new ArgumentException(
                    "Value cannot be null or whitespace.",
                    "csvFullPath");
            }
            if (location == null)
            {
                throw new ArgumentNullException("location");
            }

            using (TransactionGroup transactionGroup = new TransactionGroup(
                document,
                "Création de l'assemblage"))
            {
                if (transactionGroup.Start() == TransactionStatus.Started)
                {
                    Autodesk.Revit.DB.AssemblyInstance assemblyInstance;
                    using (Transaction transaction = new Transaction(
                        document,
                        "Création de l'assemblage"))
                    {
                        if (transaction.Start() == TransactionStatus.Started)
                        {
                            // Ids come back in CSV row order and are grouped under the Generic
                            // Models category once the document has been regenerated.
                            List<ElementId> ids = InsertParts(csvFullPath);
                            document.Regenerate();
                            assemblyInstance = AssemblyInstance.Create(
                                document,
                                ids,
                                new ElementId(BuiltInCategory.OST_GenericModel));
                            // Rotation is about the Z axis through the model origin and happens
                            // before the move. For example, a part at (1, 0, 0) with angle π/2
                            // ends at (0, 1, 0), then at that point plus location.
                            using (Line axis = Line.CreateUnbound(XYZ.Zero, XYZ.BasisZ))
                            {
                                assemblyInstance.Location.Rotate(axis, angle);
                            }
                            // Move treats location as a translation vector added to the assembly's
                            // current position.
                            assemblyInstance.Location.Move(location);
                            transaction.Commit();
                        }
                        else
                        {
                            throw new TransactionCannotStartException();
                        }
                    }
                    using (Transaction transaction = new Transaction(
                        document,
                        "Renomme l'assemblage"))
                    {
                        if (transaction.Start() == TransactionStatus.Started)
                        {
                            // The type name is the CSV file name without folder or extension, so
                            // "Tour.csv" gives "Tour".
                            string typeName = Path.GetFileNameWithoutExtension(csvFullPath);
                            AssemblyInstance typeInstance;
                            using (FilteredElementCollector collector = new FilteredElementCollector(document))
                            {
                                collector.OfClass(typeof(AssemblyInstance));
                                // Looks, ignoring case, for any assembly instance whose type
                                // already carries that name; the first match found is used.
                                typeInstance = collector
                                    .Cast<AssemblyInstance>()
                                    .FirstOrDefault(ai => ai.AssemblyTypeName.Equals(
                                        typeName,
                                        StringComparison.OrdinalIgnoreCase));
                            }

                            // Si aucun assemblage de ce nom n'existe ou s'il est identique, l'on en modifie le titre
                            if (typeInstance == null || AssemblyInstance.CompareAssemblyInstances(assemblyInstance, typeInstance) is AssemblyDifferenceNone)
                            {
                                // When a differing assembly already uses the name, this line is
                                // skipped. The new assembly then keeps the type name Revit gave
                                // it, and this transaction is not committed.
                                assemblyInstance.AssemblyTypeName = typeName;
                                transaction.Commit();
                            }
                        }
                        else
                        {
                            throw new TransactionCannotStartException();
                        }
                    }
                    // Reached only after both transactions started. A failure to start either one
                    // throws TransactionCannotStartException instead.
                    transactionGroup.Commit();

                    return;
                }

                // Reached only when the transaction group itself did not start.
                throw new TransactionGroupCannotStartException();
            }
        }

        /// <returns>The ElementId of each part.</returns>
        private List<ElementId> InsertParts(string csvFullPath)
        {
            if (string.IsNullOrWhiteSpace(csvFullPath))
            {
                throw new ArgumentException(
                    "Value cannot be null or whitespace.",
                    "csvFullPath");
            }

            List<ElementId> ids = new List<ElementId>();

            using (TextFieldParser parser = new TextFieldParser(csvFullPath))
            {
                // Fields are split on semicolons only.
                parser.Delimiters = new[] { ";" };

                while (parser.EndOfData == false)
                {
                    string[] fields = parser.ReadFields();
                    if (fields != null)
                    {
                        // The parser's counter has already moved past the record just read, so one
                        // is subtracted; the value is used only in error messages.
                        long lineNumber = parser.LineNumber - 1;
                        // The type name and X, Y and Z in fields 1 to 4 are required, so a row
                        // needs at least five fields. Field 0 is not read by ReadPartData.
                        if (fields.Length < 5)
                        {
                            throw new InvalidCsvFileException(
                                "Le nombre de champs sur la ligne est inférieur à 5.",
                                csvFullPath,
                                lineNumber);
                        }

                        NoemiFamily family = new NoemiFamily(
                            ReadPartData(csvFullPath, fields, lineNumber));
                        family.LoadFamily(document);
                        // Each id is added in row order and handed back to CreateAssemblyInstance
                        // for grouping.
                        ElementId id = family.CreateInstance(document);
                        ids.Add(id);
                    }
                }
            }

            return ids;
        }

        /// <summary>
        /// Maps one CSV row to PartData. Field 1 is the key into the part dictionary and fields 2
        /// to 4 are the position. Optional fields 5 to 7 are the angles ψ, θ and φ, fields 8 and 9
        /// are the mirror flags, and fields from index 10 on are name/value parameter pairs. For
        /// example, "A;P1;100;0;50;90" gives type P1 at the converted point (100, 0, 50) with Psi
        /// set to 90.
        /// </summary>
        private PartData ReadPartData(string csvFullPath, string[] fields, long lineNumber)
        {
            if (fields == null)
            {
                throw new ArgumentNullException("fields");
            }

            // Part dictionary held by the application; each entry gives the family name and file
            // path for a type name.
            var dicPiece = Application.thisApp.gestionBib.DicPiecePath;

            // On recherche l'objet structurant dans les arguments possibles.
            string typeName = fields[1];
            string familyName;
            string path;
            // An unknown type name stops the import of the whole file.
            if (dicPiece.ContainsKey(typeName))
            {
                familyName = dicPiece[typeName].Famille.Name;
                path = dicPiece[typeName].Famille.PathFile;
            }
            else
            {
                throw new InvalidCsvFileException(
                    "Le type n'existe pas (valeur lue : \"" + fields[1] + "\").",
                    csvFullPath,
                    lineNumber);
            }

            double x;
            // Parsing uses the invariant culture, so a decimal point is required: "12.5" is
            // accepted and "12,5" is rejected.
            if (TryParseDouble(fields[2], out x) == false)
            {
                throw new InvalidCsvFileException(
                    "Le champ N°3, qui devrait être la coordonnée en X, n'est pas reconnu comme un nombre (valeur lue : \"" + fields[2] + "\").",
                    csvFullPath,
                    lineNumber);
            }
            double y;
            if (TryParseDouble(fields[3], out y) == false)
            {
                throw new InvalidCsvFileException(
                    "Le champ N°4, qui devrait être la coordonnée en Y, n'est pas reconnu comme un nombre (valeur lue : \"" + fields[3] + "\").",
                    csvFullPath,
                    lineNumber);
            }
            double z;
            if (TryParseDouble(fields[4], out z) == false)
            {
                throw new InvalidCsvFileException(
                    "Le champ N°5, qui devrait être la coordonnée en Z, n'est pas reconnu comme un nombre(valeur lue : \"" + fields[4] + "\").",
                    csvFullPath,
                    lineNumber);
            }

            // Only the coordinates go through ConvertUtils.ConvertToInternalUnits; the angles
            // below are stored as read.
            XYZ point = new XYZ(
                ConvertUtils.ConvertToInternalUnits(x),
                ConvertUtils.ConvertToInternalUnits(y),
                ConvertUtils.ConvertToInternalUnits(z));

            PartData data = new PartData(familyName, typeName, point, path);
            // Each optional field is read only when the row reaches it, so shorter rows keep
            // whatever PartData holds by default.
            if (fields.Length > 5)
            {
                double psi;
                if (TryParseDouble(fields[5], out psi) == false)
                {
                    throw new InvalidCsvFileException(
                        "Le champ N°6, qui devrait être l'angle ψ, n'est pas reconnu comme un nombre (valeur lue : \"" + fields[5] + "\").",
                        csvFullPath,
                        lineNumber);
                }

                data.Psi = psi;
            }
            if (fields.Length > 6)
            {
                double theta;
                if (TryParseDouble(fields[6], out theta) == false)
                {
                    throw new InvalidCsvFileException(
                        "Le champ N°7, qui devrait être l'angle θ, n'est pas reconnu comme un nombre (valeur lue : \"" + fields[6] + "\").",
                        csvFullPath,
                        lineNumber);
                }

                data.Theta = theta;
            }

            if (fields.Length > 7)
            {
                double phi;
                if (TryParseDouble(fields[7], out phi) == false)
                {
                    throw new InvalidCsvFileException(
                        "Le champ N°8, qui devrait être l'angle φ, n'est pas reconnu comme un nombre (valeur lue : \"" + fields[7] + "\")",
                        csvFullPath,
                        lineNumber);
                }
                data.Phi = phi;
            }

            if (fields.Length > 8)
            {
                // Only "Y", in either case, sets the flag; any other text, including an empty
                // field, clears it.
                data.MirrorYZPlaneXScale = fields[8].Equals(
                    "Y",
                    StringComparison.OrdinalIgnoreCase);
            }
            if (fields.Length > 9)
            {
                data.MirrorZXPlaneYScale = fields[9].Equals(
                    "Y",
                    StringComparison.OrdinalIgnoreCase);
            }
            // On parcourt à partir du 11 ème champ
            for (int i = 10; i < fields.Length; i += 2)
            {
                // Fields from index 10 are read two at a time as key and value. With 13 fields,
                // pair (10, 11) is read and the lone key at index 12 is skipped by the check
                // below.
                string key = fields[i];
                if (i < (fields.Length - 1))
                {
                    string currentField = fields[i + 1];

                    double fieldAsDouble;
                    // Each value is tried as a double first, then as an int, then as the exact
                    // lowercase text "true" or "false" for a bool, and otherwise kept as a string.
                    // For example, "2.5" becomes 2.5, "3" becomes the double 3, "true" becomes
                    // true, and "True" stays a string.
                    if (TryParseDouble(currentField, out fieldAsDouble))
                    {
                        data.Parameters.Add(key, fieldAsDouble);
                    }
                    else
                    {
                        int fieldAsInt;
                        if (int.TryParse(currentField, out fieldAsInt))
                        {
                            data.Parameters.Add(key, fieldAsInt);
                        }
                        else if (currentField == "true" || currentField == "false")
                        {
                            data.Parameters.Add(key, currentField == "true");
                        }
                        else
                        {
                            data.Parameters.Add(key, currentField);
                        }
                    }
                }
            }

            return data;
        }

        /// <summary>
        /// Invariant-culture parse that allows a sign, a decimal point and an exponent but no
        /// thousands separator; it returns false instead of throwing.
        /// </summary>
        private static bool TryParseDouble(string valueAsString, out double valueAsDouble)
        {
            return double.TryParse(
                valueAsString,
                NumberStyles.Float,
                CultureInfo.InvariantCulture,
                out valueAsDouble);
        }
    }
}
