using System;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.ExtensibleStorage;

namespace VALRATIA.ExtensibleStorage
{
    /// <summary>
    /// Gère le stockage de données dans le document Revit à travers des schémas extensibles.
    /// </summary>
    public class ExStorage
    {
        #region Attribut(s)
        
        /// <summary>
        /// Obtient ou définit la documentation associée au schéma.
        /// </summary>
        public string? Documentation { get; set; }
        
        private Guid SchemaGuid { get; } // Identifiant unique pour le schéma
        private string SchemaName { get; } // Nom du schéma
        private string FieldName { get; } // Nom du champ de données
        #endregion


        #region Constructeur

        /// <summary>
        /// Initialise une nouvelle instance de la classe <see cref="ExStorage"/> avec des informations spécifiques sur le schéma.
        /// </summary>
        /// <param name="schemaGuid">Guid unique pour identifier le schéma.</param>
        /// <param name="schemaName">Nom du schéma.</param>
        /// <param name="fieldName">Nom du champ dans le schéma.</param>
        public ExStorage(Guid schemaGuid, string schemaName, string fieldName)
        {
            this.SchemaGuid = schemaGuid;
            this.SchemaName = schemaName;
            this.FieldName = fieldName;
        }
        #endregion

        /// <summary>
        /// Définit des données spécifiques dans un élément du document Revit.
        /// </summary>
        /// <param name="e">L'élément du document auquel les données seront associées.</param>
        /// <param name="data">Les données à stocker.</param>
        public void setDataInDocument(Element e, string data)
        {                       
            // trouve le schéma si il existe
            Schema? schema = Schema.Lookup(this.SchemaGuid);
            // The schema is created on first write and reused after that. The Guid identifies it,
            // so the name and field passed later must match those it was created with.
            if (schema == null)
                schema = this.CreateSchema();
            
            // crée une entité basée sur ce schéma
            Entity entity = new Entity(schema);
            // The entity holds a single string field. Setting it replaces any entity of this
            // schema already on the element.
            Field dataField = schema.GetField(this.FieldName);

            // assigne la valeur de l'élément à l'élément dans le champ de l'entité 
            entity.Set(dataField, data);
            
            // assigne l'entité à l'élément
            e.SetEntity(entity);
        }

        /// <summary>
        /// Récupère les données associées à un élément spécifique dans le document.
        /// </summary>
        /// <param name="e">L'élément du document dont les données sont récupérées.</param>
        /// <returns>Les données associées à l'élément.</returns>
        public string getDataInDocument(Element e)
        {
            Schema? schema = Schema.Lookup(this.SchemaGuid);
            // Returns null when the schema has never been created in this session or document, so
            // callers must handle null. When the schema exists but the element has no entity for
            // it, GetEntity returns an invalid entity rather than null.
            if (schema == null)
                return null;
            
            Entity entity = e.GetEntity(schema);
            if (!entity.IsValid())
                return null;

            return entity.Get<string>(schema.GetField(this.FieldName));
        }
        
        /// <summary>
        /// Crée un nouveau schéma dans le document avec les spécifications données.
        /// </summary>
        /// <returns>Le schéma créé.</returns>
        private Schema CreateSchema()
        {
            SchemaBuilder schemaBuilder = new SchemaBuilder(this.SchemaGuid);

            // Public read and write let other applications read and change this data. Finish fixes
            // these settings for the Guid, so later changes need a new Guid.
            schemaBuilder.SetReadAccessLevel(AccessLevel.Public); // le schéma peut être trouvé par n'importe quelle application
            schemaBuilder.SetWriteAccessLevel(AccessLevel.Public); // n'importe quelle application peut écrire des données avec ce schéma
            schemaBuilder.SetVendorId("ENTR"); // identification du vendeur
            schemaBuilder.SetSchemaName(this.SchemaName); // un nom pour le schéma
            
            // crée un champ unique du schéma
            FieldBuilder fieldBuilder = schemaBuilder.AddSimpleField(this.FieldName, typeof(string));
            fieldBuilder.SetDocumentation("Doc");

            // retourne le schéma généré
            return schemaBuilder.Finish();
        }
    }
}
