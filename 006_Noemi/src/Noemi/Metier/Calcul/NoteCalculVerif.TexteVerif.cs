/*
 * Maps a verification result to the shared OK or KO label.
 */
namespace Noemi.Metier.Calcul
{
    public partial class NoteCalculVerif : NoteCalculBase
    {
        private string StrVerif(bool isVerif)
        {
            if (!isVerif)
                return STR_VERIF_KO;
            return STR_VERIF_OK;
        }
    }
}
