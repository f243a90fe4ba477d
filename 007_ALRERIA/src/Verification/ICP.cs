/*
 * An Epaisseur picked from ListeEpaisseur, a user entraxe, and display strings.
 */
namespace ALRERIA.Verification
{
    public interface ICP
    {
        int[] ListeEpaisseur { get; }
        int Epaisseur { get; set; }
        double EntraxeUser { get; set; }
        string StrPrcFCP { get; }
        string FCPColor { get; }
    }
}
