namespace Noemi.Metier.Calcul
{
    /// <summary>
    /// Overall check result shared by calculation results.
    /// </summary>
    public interface IGlobalVerif
    {
        // Retourne le taux de travail le plus élevé (en %)
        double GlobalPrcMax { get;  }

        // Retourne ce même taux, mais UNIQUEMENT s'il est > 100%. Sinon retourne l'équivalent de ""
        string GlobalStrPrcMax { get;  }

        // Retourne vrai si le dimensionnement est OK (tous les taux de travail < 100%)
        bool GlobalVerif { get;  }
    }
}
