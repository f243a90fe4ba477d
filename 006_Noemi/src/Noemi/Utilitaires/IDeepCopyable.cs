namespace Noemi.Utilitaires
{
    /// <summary>
    /// Permet de copier par valeur tous les objets d'une classe. 
    /// </summary>
    public interface IDeepCopyable<T>
    {
        // Copie COMPLETE des elements.
        T DeepCopy();
    }
}
