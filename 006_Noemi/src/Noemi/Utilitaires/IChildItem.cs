namespace Noemi.Utilitaires
{
    // Le concept de chilItem est utilisé en C# pour manipuler des collections
    // Par exemple, les minages que contient un massif sont des ChildItem
    // En faisant ainsi, on passe de la classe Massif à la classe minage et assez facilement
    // Chaque composant de la famille doit contenir la liste de ses enfants et la réciproque vice versa
    public interface IChildItem<P> where P : class
    {
        /// <summary>
        /// Back-reference to the owner; it must stay in step with the owner's child list.
        /// </summary>
        P parent { get; set; }
    }
}
