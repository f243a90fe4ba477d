namespace Noemi.Metier.CalculStructure
{
    /// <summary>
    /// représente les operandes mathematique que l'on peut trouver dans les résols
    /// </summary>
    public class Operande
    {
        /// <summary>
        /// protège les differente laison possible entre les element de résol
        /// </summary>
        public enum operande { first, add, sub, max, nil }

        /// <summary>
        /// operande de laison avec l'element actuel et le suivant
        /// </summary>
        public operande operandeChoisie;

        /// <summary>
        /// constructeur par défaut
        /// </summary>
        public Operande()
        {
        }

        /// <summary>
        /// Used for the leading element of a formula, which has no operator before it, so getString
        /// renders it as nothing.
        /// </summary>
        public Operande(operande op)
        {
            operandeChoisie = op;
        }

        /// <summary>
        /// change le caractère en operande
        /// </summary>
        /// <param name="op"></param>
        public Operande(char op)
        {
            // Any character other than '-' or ',' falls back to add, so an unexpected character is
            // read as '+' rather than rejected.
            operande a = operande.add;
            if (op == '-') { a = operande.sub; }
            else if (op == ',') { a = operande.max; }
            operandeChoisie = a;
        }

        /// <summary>
        /// retourne l'operande sous forme de string
        /// </summary>
        /// <returns></returns>
        public string getString()
        {
            // The nil value matches no branch and so also renders as an empty string.
            string retour = "";
            if (operandeChoisie == operande.add)
            { retour = "+"; }
            else if (operandeChoisie == operande.sub)
            { retour = "-"; }
            else if (operandeChoisie == operande.first)
            { retour = ""; }
            else if (operandeChoisie == operande.max)
            { retour = ","; }
            return retour;
        }

        /// <summary>
        /// retourne une copie d'opérande
        /// </summary>
        /// <returns></returns>
        public Operande copier()
        { return new Operande { operandeChoisie = operandeChoisie }; }

        /// <summary>
        /// verifie si c'est un operande plus, minus ou virgule
        /// </summary>
        /// <param name="c"></param>
        /// <returns></returns>
        public static bool checkOperationOperande(char c) { return c == '+' || c == '-' || c == ','; }
    }
}
