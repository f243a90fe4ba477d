/*
 * Binds text shared parameters to four element categories of a Revit project. The constructor
 * points the Revit application at a fixed shared parameter file in the NOEMI resources directory,
 * opens it and keeps the result in definitionFile. CreateSharedParameter then reads and extends
 * that file and binds the definition inside a transaction. The file name is set on the Application
 * object, so it changes the application's shared parameter file setting, not just this object's.
 */
using Autodesk.Revit.ApplicationServices;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using System;
using static Noemi.Constante.Constante;

namespace VALRATIA
{
    /// <summary>
    /// Creation de nouveaux paramètres ou mise a jours des paramètres dans un projet Revit NOEMI
    /// </summary>
    public class ParametersUtils
    {
        /// <summary>
        /// L'application Revit et le projet Revit
        /// </summary>
        private Autodesk.Revit.ApplicationServices.Application app;
        /// <summary>
        /// Project whose ParameterBindings receive the new bindings.
        /// </summary>
        private Document doc;

        //World pararameters
        private DefinitionFile definitionFile;


        /// <summary>
        /// Constructeur complet
        /// </summary>
        /// <param name="application">l'application Revit</param>
        /// <param name="document">le projet Revit</param>
        public ParametersUtils(Autodesk.Revit.ApplicationServices.Application application, Document document)
        {
            app = application;
            doc = document;

            // Path built from Insertion.NoemiFamily.ResourcesDirectoryName plus a fixed file name.
            string paramFilePath = Insertion.NoemiFamily.ResourcesDirectoryName + "\\EE_Paramètres_partagés.txt";

            OpenSharedParameter(paramFilePath);
        }

        ///<summary>
        ///Ouvre un fichier de parametres partagés
        ///</summary>
        private void OpenSharedParameter(string paramFilePath)
        {
            // The name must be set on the application first, because OpenSharedParameterFile opens
            // whatever file this property names.
            app.SharedParametersFilename = paramFilePath;

            // If opening throws, the user is told the file was not found and definitionFile keeps
            // its earlier value.
            try
            {
                definitionFile = app.OpenSharedParameterFile();
            }
            catch (Exception)
            {
                // Display Dialog when problem with opening file
                TaskDialog.Show("Revit", "File " + paramFilePath + " not found.\n\tExiting function.");
                return;
            }
        }


        /// <summary>
        /// Création des paramètres partagés pour le projet maison
        /// </summary>
        public void CreateSharedParameter(string groups, string definitions)
        {
            // groups and definitions are names, not collections. A group and a definition with
            // those names are looked up and only created when missing, so repeated calls reuse
            // them. Any exception raised while binding is logged and shown through NoemiError
            // instead of being thrown to the caller.
            try
            {
                using (Transaction trans = new Transaction(doc, "NOEMI CreateSharedParameter"))
                {
                    // Document changes are only made when the transaction actually starts.
                    if (trans.Start() == TransactionStatus.Started)
                    {

                        DefinitionGroup group = definitionFile.Groups.get_Item(groups);

                        if (group == null)
                        {
                            //Création du groupe
                            group = definitionFile.Groups.Create(groups);
                        }

                        // An existing definition is reused as it is; the text type in extDef only
                        // applies when a new definition is created.
                        Definition definition = group.Definitions.get_Item(definitions);

                        ExternalDefinitionCreationOptions extDef = new ExternalDefinitionCreationOptions(definitions, SpecTypeId.String.Text);

                        if (definition == null)
                        {
                            //Création des definitions
                            definition = group.Definitions.Create(extDef);
                        }

                        //Categorie
                        Category specialityEquipment = doc.Settings.Categories.get_Item(BuiltInCategory.OST_SpecialityEquipment);
                        // The instance binding covers specialty equipment, generic models,
                        // structural framing and structural columns.
                        Category genericModels = doc.Settings.Categories.get_Item(BuiltInCategory.OST_GenericModel);
                        Category structuralFraming = doc.Settings.Categories.get_Item(BuiltInCategory.OST_StructuralFraming);
                        Category structuralColumns = doc.Settings.Categories.get_Item(BuiltInCategory.OST_StructuralColumns);
                        CategorySet categories = app.Create.NewCategorySet();
                        categories.Insert(specialityEquipment);
                        categories.Insert(genericModels);
                        categories.Insert(structuralFraming);
                        categories.Insert(structuralColumns);


                        InstanceBinding insBinding = app.Create.NewInstanceBinding(categories);

                        // Binds the definition to instances of those categories in this project,
                        // under the Data parameter group.
                        doc.ParameterBindings.Insert(definition, insBinding, GroupTypeId.Data);
                    }
                    trans.Commit();
                }
            }
            catch (Exception ex)
            {
                // The origin string identifies this method in the written and displayed error.
                Noemi.Utilitaires.NoemiError myNoemiError = new Noemi.Utilitaires.NoemiError(ex, "VALRATIA.ParametersUtils.CreateSharedParameter");

                myNoemiError.WriteError();
                myNoemiError.ShowError();
            }
        }
    }
}
