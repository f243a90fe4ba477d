using Noemi.Activation;
using Noemi.Utilitaires;
using System.Drawing;

namespace Noemi.Presentation.Facadier
{
    /// <summary>
    /// Cet interface définit le comportement d'un composant graphique
    /// </summary>
    interface IGraphControl
    {
        /// <summary>
        /// cette méthode dessine les objets dans le graph
        /// </summary>
        /// <param name="graph"></param>
        void draw(Graphics graph);

        /// <summary>
        /// Cette méthode détermine si un clic a cliqué sur cet objet du graph
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <returns>true si l'objet a été cliqué</returns>
        bool isClick(int x, int y);
    }
}
