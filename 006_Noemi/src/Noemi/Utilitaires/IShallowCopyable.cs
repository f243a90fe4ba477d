namespace Noemi.Utilitaires
{
    /// <summary>
    /// Partial copy; nested references may still be shared with the source.
    /// </summary>
    public interface IShallowCopyable<T>
	{
        // Copie NON COMPLETE des elements.
        T ShallowCopy();
    }
}
