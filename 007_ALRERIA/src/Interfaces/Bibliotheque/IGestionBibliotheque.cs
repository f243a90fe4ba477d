/*
 * Exposes the library root, piece insertion with rotation and mirror options, and cancellation.
 */
namespace ALRERIA.Interfaces.Bibliotheque
{
    public interface IGestionBibliotheque
    {
        IDossierItem GetRootBib();

        void InsertPiece(string famille, string nom, string familyPath, bool IsAccrocheBELSALIX, float rotation, bool isMirrorX, bool isMirrorY, bool IsInsertionMultiple);

        void cancelOperation();
    }
}
