using System;

namespace VALRATIA
{
    // Exception personnalisée pour gérer les problèmes de démarrage de transactions dans Revit.
    // Cette classe étend la classe Exception standard pour fournir un type d'erreur spécifique
    // liés à l'incapacité de démarrer des transactions.
    class TransactionCannotStartException : Exception
    {
    }
}
