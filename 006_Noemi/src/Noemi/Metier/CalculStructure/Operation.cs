using System;
using System.Collections.Generic;

namespace Noemi.Metier.CalculStructure
{
    /// <summary>
    /// Liste d'ElementOperation pour le calcul de surface
    /// </summary>
    public class Operation : List<ElementOperation>
    {
        /// <summary>
        /// retourne une string de la liste des éléments de la résolution sous la forme 
        /// "structure1+structure2+structure3"
        /// </summary>
        /// <returns></returns>
        public string getString()
        {
            string retour = "";
            foreach (ElementOperation element in this)
            {
                retour += element.getString();
            }
            return retour;
        }

        /// <summary>
        /// transforme un string de résolution et une liste de structure en liste d'element structure unique
        /// </summary>
        /// <param name="stringOperation"></param>
        /// <param name="liste"></param>
        public void createListeWithString(string stringOperation, List<om_Structure> liste)
        {
            // Parsing always rebuilds the list from scratch; elements from an earlier formula are
            // discarded.
            Clear();
            bool finitParOperateur = false;
            // The operator stored with each element is the one that came before it, so the first
            // element gets 'first' and each later character is saved for the next identifier.
            Operande op = new Operande(Operande.operande.first);
            string strId = "";
            foreach (char chr in stringOperation)
            {
                if (Operande.checkOperationOperande(chr))
                {
                    // An operator closes the identifier read so far. Two operators in a row, or
                    // one at the very start, add an element built from an empty identifier, which
                    // usually matches no structure and gets a null structure.
                    ElementOperation scr = new ElementOperation(verifStructureID(strId, liste), op);
                    Add(scr);
                    op = new Operande(chr);
                    strId = "";
                    finitParOperateur = true;
                }
                else
                {
                    // Identifiers are upper-cased, so lookup in verifStructureID matches only
                    // structures whose idStructure is stored in upper case.
                    strId += chr.ToString().ToUpper();
                    finitParOperateur = false;
                }
            }
            // A formula ending with an operator adds no trailing element. An empty formula still
            // adds one element with an empty identifier and the 'first' operator. Example: "a+b-c"
            // gives A(first), B(add), C(sub).
            if (!finitParOperateur)
            {
                ElementOperation scr = new ElementOperation(verifStructureID(strId, liste), op);
                Add(scr);
            }
        }

        /// <summary>
        /// retourne l'élement structure ayant pour id idStructure
        /// </summary>
        /// <param name="id"></param>
        /// <param name="liste"></param>
        /// <returns></returns>
        public om_Structure verifStructureID(string id, List<om_Structure> liste)
        {
            // Returns null when no structure matches; the match is exact and case-sensitive, and
            // the first match wins when identifiers repeat.
            om_Structure retour = null;
            foreach (om_Structure item in liste)
            {
                if (item.idStructure.Equals(id))
                {
                    retour = item;
                    break;
                }
            }
            return retour;
        }

        /// <summary>
        /// réecrit une copie d'opreation;
        /// </summary>
        /// <returns></returns>
        public Operation copier()
        {
            Operation retour = new Operation();
            foreach (ElementOperation item in this)
            {
                retour.Add(item.copier());
            }
            return retour;
        }

        /// <summary>
        /// retire les structures du totals de struct
        /// </summary>
        /// <param name="maListe"></param>
        public void retirerStructTotal(om_Liste maListe)
        {
            // Removals are collected first and applied after the loop, because removing from the
            // list while enumerating it would throw.
            List<ElementOperation> listeA_retirer = new List<ElementOperation>();
            foreach (ElementOperation item in this)
            {
                // Elements whose structure is still in maListe are kept and have isOnTotalStruct
                // cleared; elements whose structure is not in maListe are dropped.
                if (maListe.MesStructures.Contains(item.structure))
                {
                    item.structure.isOnTotalStruct = false;
                }
                else
                {
                    listeA_retirer.Add(item);
                }
            }
            foreach (ElementOperation item in listeA_retirer)
            {
                this.Remove(item);
            }
        }

        /// <summary>
        /// Re-links each element to the structure object in maListe that has the same identifier.
        /// Elements with no match keep their current structure.
        /// </summary>
        public void reatribuerStructure(om_Liste maListe)
        {
            foreach (ElementOperation formu in this)
            {
                foreach (om_Structure struc in maListe.MesStructures)
                {
                    if (struc.idStructure == formu.idStructure)
                    {
                        formu.structure = struc;
                        break;
                    }
                }
            }
        }
    }
}
