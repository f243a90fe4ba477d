/*
 * Holds the chosen upright junction type and the list of offered types, whose labels are read from
 * the Noemi.MesTraductions resources for the current UI culture. The list is excluded from XML
 * serialization, so a deserialized object gets it from its constructor and only
 * typeJonctionMontant is written to the XML.
 */
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Noemi.Metier
{
    /// <summary>
    /// Infos de jonction des montants pour un ACDIV
    /// </summary>
    public class JonctionMontant
    {
        public TypeJonctionMontant typeJonctionMontant;
        /// <summary>
        /// Liste des types de jonction possibles
        /// </summary>
        [XmlIgnore]
        public System.Collections.Generic.List<TypeJonctionMontant> listeTypeJonctionMontant = new System.Collections.Generic.List<TypeJonctionMontant>();
        private System.Resources.ResourceManager maRM;
        /// <summary>
        /// Constructeur d'initialisation
        /// </summary>
        public JonctionMontant()
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            listeTypeJonctionMontant.Add(new TypeJonctionMontant("aucun", maRM.GetString("Aucun"), "aucun"));
            listeTypeJonctionMontant.Add(new TypeJonctionMontant("goupilles", maRM.GetString("Goupilles"), "300009-8"));
            listeTypeJonctionMontant.Add(new TypeJonctionMontant("boulons", maRM.GetString("Boulons"), "NS2070-1"));
        }

        public JonctionMontant copier()
        {
            // The new instance builds its own list, which is then replaced by a fresh list of this
            // instance's entries, so adding or removing items in one leaves the other unchanged.
            JonctionMontant uneJM = new JonctionMontant();
            uneJM.typeJonctionMontant = typeJonctionMontant;
            uneJM.listeTypeJonctionMontant = new System.Collections.Generic.List<TypeJonctionMontant>(listeTypeJonctionMontant);
            return uneJM;
        }
    }
}
