/*
 * Creates and binds a shared text parameter. The constructor points the Revit application at the
 * shared parameter file in the resources directory and opens it. CreateSharedParameter then finds
 * or creates the named group and definition in that file. In a single transaction, it binds the
 * definition as an instance parameter on four categories. The file must have opened in the
 * constructor for CreateSharedParameter to do anything.
 */
using System;

using Autodesk.Revit.ApplicationServices;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

using VALRATIA.Insertion;
using Noemi.Utilitaires;

namespace VALRATIA
{
    public class ParametersUtils
    {
        private Autodesk.Revit.ApplicationServices.Application app;
        private Document doc;
        /// <summary>
        /// Stays null when the file could not be opened; CreateSharedParameter reads it on every
        /// call.
        /// </summary>
        private DefinitionFile definitionFile;

        public ParametersUtils(Autodesk.Revit.ApplicationServices.Application application, Document document)
        {
            app = application;
            doc = document;

            string paramFilePath = NoemiFamily.ResourcesDirectoryName + "\\EE_Paramètres_partagés.txt";
            OpenSharedParameter(paramFilePath);
        }

        private void OpenSharedParameter(string paramFilePath)
        {
            // This setting belongs to the Revit application, so it stays in force for the rest of
            // the session, not just for this document.
            app.SharedParametersFilename = paramFilePath;
            try
            {
                definitionFile = app.OpenSharedParameterFile();
            }
            catch (Exception)
            {
                // Any failure leaves definitionFile unset; the message only informs the user, and
                // nothing is rethrown.
                TaskDialog.Show("Revit", "File " + paramFilePath + " not found.\n\tExiting function.");
            }
        }

        public void CreateSharedParameter(string groups, string definitions)
        {
            try
            {
                using (Transaction t = new Transaction(doc, "NOEMI CreateSharedParameter"))
                {
                    if (t.Start() == TransactionStatus.Started)
                    {
                        // Creation du paramètre
                        DefinitionGroup myGroup = definitionFile.Groups.get_Item(groups);
                        // Lookups by name let repeated calls reuse an existing group or
                        // definition. Creating one adds it to the shared parameter file on disk.
                        if (myGroup == null)
                        {
                            myGroup = definitionFile.Groups.Create(groups);
                        }

                        Autodesk.Revit.DB.Definition def = myGroup.Definitions.get_Item(definitions);
                        // New definitions are text parameters; an existing definition keeps its
                        // own type.
                        ExternalDefinitionCreationOptions extDefCrOp = new ExternalDefinitionCreationOptions(definitions, SpecTypeId.String.Text);

                        if (def == null)
                        {
                            def = myGroup.Definitions.Create(extDefCrOp);
                        }

                        Category specialityEquipment = doc.Settings.Categories.get_Item(BuiltInCategory.OST_SpecialityEquipment);
                        Category genericModels = doc.Settings.Categories.get_Item(BuiltInCategory.OST_GenericModel);
                        Category structuralFraming = doc.Settings.Categories.get_Item(BuiltInCategory.OST_StructuralFraming);
                        Category structuralColumns = doc.Settings.Categories.get_Item(BuiltInCategory.OST_StructuralColumns);
                        CategorySet catSet = app.Create.NewCategorySet();
                        catSet.Insert(specialityEquipment);
                        catSet.Insert(genericModels);
                        catSet.Insert(structuralFraming);
                        catSet.Insert(structuralColumns);

                        // An instance binding gives each element of these four categories its own
                        // value, shown under the Data group.
                        InstanceBinding insBinding = app.Create.NewInstanceBinding(catSet);
                        doc.ParameterBindings.Insert(def, insBinding, GroupTypeId.Data);
                    }
                    t.Commit();
                }
            }
            catch (Exception ex)
            {
                // Failures, including any from the transaction, go to NoemiError, which writes and
                // shows them; the caller receives no exception.
                NoemiError error = new NoemiError(ex, "VALRATIA.ParametersUtils.CreateSharedParameter");
                error.WriteError();
                error.ShowError();
            }
        }
    }
}
