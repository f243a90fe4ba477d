/*
 * Row kinds for beam tables, from sousFilante through the particular cases to casNormal.
 */
namespace Noemi.Metier
{
    public enum TypePoutrelleTableau { sousFilante, casPartPrimaire, casPartSecondaire, CasPartSousFilante, casNormal }

}
