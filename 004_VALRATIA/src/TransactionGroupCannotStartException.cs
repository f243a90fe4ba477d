using System;

namespace VALRATIA
{
    // Exception personnalisée pour gérer les problèmes de démarrage de groupes de transactions dans Revit.
    // Cette classe permet de fournir des informations spécifiques lorsqu'un groupe de transactions ne peut pas démarrer,
    // améliorant ainsi les capacités de gestion d'erreurs de l'application.
    class TransactionGroupCannotStartException : Exception
    {
    }
}
