/*
 * Pairs a structure with an operator as one term of an operation expression that XmlSerializer
 * writes to XML. The live structure is skipped on serialization and only its id is written. After
 * reading back, structure is null and idStructure returns the stored id until a structure is
 * attached again.
 */
using System;
using System.Xml.Serialization;

namespace Noemi.Metier.CalculStructure
{
    public class ElementOperation
    {
        #region Attributs
        private string _idStructure;
        [XmlIgnore]
        public om_Structure structure;
        public Operande operande;

        /// <summary>
        /// .NET XmlSerializer only skips implementation properties, and not interface members.
        ///Because IEquatable<om_Structure> is an interface, the property Equals(object) will still be serialized. 
        ///http://stackoverflow.com/questions/7007791/is-there-a-way-to-allow-xmlserializer-to-skip-interface-properties
        /// </summary>
        public string idStructure
        {
            get
            {
                // A linked structure's own id takes priority over the stored one, so the stored
                // value has no effect while structure is set.
                if (structure == null)
                {
                    return this._idStructure;
                }
                return this.structure.idStructure;
            }
            set
            {
                this._idStructure = value;
            }
        }
        #endregion

        #region Contructor
        public ElementOperation() { }

        public ElementOperation(om_Structure structure, Operande operande)
        {
            this.structure = structure;
            this.operande = operande;
        }

        public ElementOperation(om_Structure structure, Operande.operande operande)
        {
            this.structure = structure;
            this.operande = new Operande(operande);
        }

        public ElementOperation(om_Structure structure, char operande)
        {
            this.structure = structure;
            this.operande = new Operande(operande);
        }
        #endregion

        public ElementOperation copier()
        {
            // The copy shares the same structure reference but gets its own copy of the Operande.
            return new ElementOperation()
            {
                structure = this.structure,
                _idStructure = this._idStructure,
                operande = this.operande.copier()
            };
        }

        public string getString()
        {
            // The result is the operator text followed by the structure id, or only the operator
            // when no structure is linked.
            if (this.structure != null)
            {
                return this.operande.getString() + this.structure.idStructure;
            }
            return this.operande.getString();
        }
    }
}
