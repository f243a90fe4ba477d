using Noemi.Metier.Facadier;
using System.Linq;
using System.Windows.Media.Media3D;

namespace Noemi.Presentation.Facadier
{
    public class om_CalculFacadierAuto
    {
        //La largeur de la maille
        public float largeurMaille { get; set; }
        public float hauteurBase { get; set; }
        public float hauteurBaseGauche { get; set; }
        public float hauteurBaseDroite { get; set; }
        public float largeurBase { get; set; }
        public float hauteurTotale { get; set; }
        public float coteGauche { get; set; }
        //positionne les maille spéciales pour l'accès PMR
        public int mailleAcces;
        //La largeur de la dernière maille
        public float largeurDerniereMaille { get; set; }
        public int nbMailles { get; set; }
        public int nbEtages { get; set; }
        public string[,] schemastructure { get; set; }
        public bool isPassagePieton;        
        public DepartConfigFacadier configDepart;        
        public float hauteurPlancher;
        public float ecartMurFacadier;
        private bool murSimple;
        public om_CalculFacadierAuto(float t_largeurMaille, float t_hauteurBase,float t_largeurBase,float t_hauteurTotale, DepartConfigFacadier departConfig, bool _isPassagePieton)
        {
            this.largeurMaille = t_largeurMaille;
            this.hauteurBase = t_hauteurBase;
            this.largeurBase = t_largeurBase;
            this.hauteurTotale = t_hauteurTotale;
            this.configDepart = departConfig;            
            this.hauteurPlancher = configDepart.hauteurPlancherBas;
            this.murSimple = true;
            this.isPassagePieton = _isPassagePieton;
        }
        public om_CalculFacadierAuto(float t_largeurMaille, float t_hauteurBaseGauche, float t_hauteurbaseDroite, float t_largeurBase, float t_hauteurTotale, float t_coteGauche, DepartConfigFacadier departConfig, bool _isPassagePieton)
        {
            this.largeurMaille = t_largeurMaille;
            this.hauteurBaseGauche = t_hauteurBaseGauche;
            this.hauteurBaseDroite = t_hauteurbaseDroite;
            this.largeurBase = t_largeurBase;
            this.hauteurTotale = t_hauteurTotale;
            this.coteGauche = t_coteGauche;
            this.configDepart = departConfig;            
            this.hauteurPlancher = configDepart.hauteurPlancherBas;
            this.murSimple = false;
            this.isPassagePieton = _isPassagePieton;
        }
        #region calcul des paramètres
        public void definitionParametres()
        {
            // The integer part equals the quotient only when largeurBase is an exact multiple of
            // largeurMaille; float rounding can send an exact-looking width into the else branch.
            if ((int)(largeurBase/largeurMaille) == (largeurBase / largeurMaille))
            {
                nbMailles = (int)(largeurBase / largeurMaille);
                largeurDerniereMaille = largeurMaille;
            }

            else
            {
                // The extra bay is sized up to 1.5, 2 or 2.5 from the remainder. Example:
                // largeurBase 10, largeurMaille 3 gives 4 bays, remainder 1, last bay 1.5. A
                // remainder above 2.5 gets a full bay.
                nbMailles = (int)(largeurBase / largeurMaille) + 1;
                if (largeurBase % largeurMaille <= 1.5)
                {
                    largeurDerniereMaille = 1.5f;
                }
                else if (largeurBase % largeurMaille <= 2)
                {
                    largeurDerniereMaille = 2.0f;
                }
                else if (largeurBase % largeurMaille <= 2.5)
                {
                    largeurDerniereMaille = 2.5f;
                }
                else
                {
                    largeurDerniereMaille = largeurMaille;
                }
            }
            // Each level is taken as 2 units tall, and the first 2 above hauteurPlancher are
            // covered by the base row, which the +1 adds back. Example: hauteurTotale 8,
            // hauteurPlancher 0.5 gives ceil(5.5/2)+1 = 4 levels.
            nbEtages = (int)(System.Math.Ceiling((hauteurTotale-2-hauteurPlancher) / 2)) + 1;

            //Calcul de l'écart total entre les deux murs latéraux et la structure
            ecartMurFacadier = (nbMailles - 1) * largeurMaille + largeurDerniereMaille - largeurBase;
            //Calcul simple, on divise pour avoir l'écart entre un mur latéral et la structure
            ecartMurFacadier = ecartMurFacadier / 2;
        }
        #endregion

        #region Création d'un "schémas" représentant les types de cases nécessaires
        /// <summary>
        /// definitionParametres must run first, because nbMailles, nbEtages and ecartMurFacadier
        /// size the grid and feed the slopes. Each cell gets "Bas", "Intermédiaire", "Haut" or
        /// "Vide", and may have "gcint" and "acces" appended.
        /// </summary>
        public void creationStructure()
        {
            string[,] trameMenuiserie = new string[nbMailles, nbEtages];
            
            float penteGauche=0;
            float penteDroite = 0;
            bool isBordHautTrouveeGauche = false;
            bool isBordHautTrouveeDroite = false;
            float desservie = 0;

            if (murSimple == true)
            {                
                //Calcul de la pente du pignon                
                penteGauche = (float)(System.Math.Atan((hauteurTotale - hauteurBase) / (largeurBase / 2 - ecartMurFacadier)) * 180 / System.Math.PI);
            }
            else
            {
                //Calcul de la pente du pignon
                penteGauche = (float)(System.Math.Atan((hauteurTotale - hauteurBaseGauche) / (coteGauche - ecartMurFacadier)) * 180 / System.Math.PI);
                // The right slope uses the part of the wall to the right of coteGauche. If
                // coteGauche plus the overhang equals largeurBase, the divisor is zero.
                penteDroite = (float)(System.Math.Atan((hauteurTotale - hauteurBaseDroite) / (largeurBase - coteGauche - ecartMurFacadier)) * 180 / System.Math.PI);
            }
            float hauteurEtagePrecedent=0;
            for (int mailleCourante = 0; mailleCourante < nbMailles; mailleCourante++)
            {
                float hauteurMailleCourante = 0;
                bool isBordHautTrouvee = false;
                
                //PREMIER CAS, isBordHautTrouvee = FALSE
                //La maille courante est en dessous du mur latéral "droit" et est une maille basse, on fait le calcul en fonction de la pente.

                if (isBordHautTrouveeGauche == false)
                {
                    if (murSimple == true)
                    {
                        // The height is taken at the right edge of the current bay,
                        // (mailleCourante+1)*largeurMaille measured from the left, less the
                        // overhang.
                        hauteurMailleCourante = (float)(System.Math.Tan(penteGauche * System.Math.PI / 180) * ((largeurMaille * (mailleCourante + 1)) - ecartMurFacadier) + hauteurBase);
                    }
                    else// (murSimple==false)
                    {
                        hauteurMailleCourante = (float)(System.Math.Tan(penteGauche * System.Math.PI / 180) * ((largeurMaille * (mailleCourante + 1)) - ecartMurFacadier) + hauteurBaseGauche);
                    }
                    //si la hauteur de la maille courante dépasse ou égale la hauteur pignon alors c'est le bord haut, on ajoute alors on pose le flag à true
                    if (hauteurMailleCourante >= hauteurTotale)
                    {
                        hauteurMailleCourante = hauteurTotale;
                        isBordHautTrouveeGauche = true;
                    }
                }

                //SECOND CAS, isBordHautTrouvee = TRUE ET La maille courante est en dessous du mur pignon "droit"
                //Alors, on est sur la partie droite donc on fait le calcul en fonction de la pente du pignon de droite
                else
                {

                    if (murSimple==true)
                    {                        
                        //indique la hauteur de la maille courante en fonction du pignon (à partir de la gauche)
                        hauteurMailleCourante = (float)(System.Math.Tan(penteGauche * System.Math.PI / 180) * (largeurBase - (desservie - ecartMurFacadier)) + hauteurBase);
                    }
                    else  //(murSimple==false)
                    {                        
                        //indique la hauteur de la maille courante en fonction du pignon (à partir de la droite)
                        hauteurMailleCourante = (float)(System.Math.Tan(penteDroite * System.Math.PI / 180) * (largeurBase - (desservie - ecartMurFacadier)) + hauteurBaseDroite);
                    }

                    //Si la maille dépasse le pignon, on corrige pour être aligné avec le pignon.
                    if (hauteurMailleCourante > hauteurTotale)
                    {
                        hauteurMailleCourante = hauteurTotale;
                    }                    
                }
                desservie = desservie + largeurMaille;
                for (int etageCourant = 0; etageCourant < nbEtages; etageCourant++)
                {
                    if (etageCourant == 0)
                    {
                        trameMenuiserie[mailleCourante, etageCourant] = "Bas " + hauteurMailleCourante.ToString();
                    }
                    else if (isBordHautTrouvee == false && (etageCourant * 2 + 2 + hauteurPlancher) < hauteurMailleCourante)
                    {
                        trameMenuiserie[mailleCourante, etageCourant] = "Intermédiaire";
                    }
                    else if (isBordHautTrouvee == false && (etageCourant * 2 + 2 + hauteurPlancher) >= hauteurMailleCourante)
                    {
                        trameMenuiserie[mailleCourante, etageCourant] = "Haut";
                        isBordHautTrouvee = true;
                    }
                    else
                    {
                        trameMenuiserie[mailleCourante, etageCourant] = "Vide";
                    }
                                        
                    //GENERE L'ESCALIER INTERIEUR DE LA PREMIERE MAILLE A GAUCHE s'il y a des raccords, on prend que ceux avant la maille du milieu
                    if (mailleCourante == 0)
                    {
                        //Le premier etage ne dépasse pas la hauteur base
                        if ((etageCourant * 2 + 1 + hauteurPlancher) > hauteurBase && murSimple == true)
                        {
                            trameMenuiserie[mailleCourante, etageCourant] = trameMenuiserie[mailleCourante, etageCourant] + "gcint";
                        }
                        else if ((etageCourant * 2 + 1 + hauteurPlancher) > hauteurBaseGauche && murSimple == false)
                        {
                            trameMenuiserie[mailleCourante, etageCourant] = trameMenuiserie[mailleCourante, etageCourant] + "gcint";
                        }
                    }
                    else if (isBordHautTrouveeGauche == false)
                    {
                        // On the rising side, a link is added where the level is above the
                        // previous bay's height, so each step in height gets its own stair.
                        if ((etageCourant * 2 + 1 + hauteurPlancher) > hauteurEtagePrecedent)
                        {
                            trameMenuiserie[mailleCourante, etageCourant] = trameMenuiserie[mailleCourante, etageCourant] + "gcint";
                        }

                    }
                    //ON EST DANS LA PARTIE "DESCENDANTE" SUR L'AVANT DERNIERE MAILLE 
                    else if (isBordHautTrouveeDroite == false)
                    {
                        // isBordHautTrouveeDroite holds the previous bay's isBordHautTrouvee,
                        // which is always true after the inner loop whenever the grid has at least
                        // one level above the base.
                        if ((etageCourant * 2 + 1 + hauteurPlancher) > hauteurMailleCourante || (etageCourant * 2 + 1 + hauteurPlancher) > hauteurEtagePrecedent)
                        {
                            trameMenuiserie[mailleCourante, etageCourant] = trameMenuiserie[mailleCourante, etageCourant] + "gcint";
                        }
                    }
                    //SUR LA dernière maille de la partie descendante, il faut ajouter le raccord d'escalier en plus de celle de la maille d'avant.
                    else
                    {
                        if ((etageCourant * 2 + 1 + hauteurPlancher) > hauteurMailleCourante)
                        {
                            // This writes to the previous column, so mailleCourante is at least 1
                            // here. It depends on isBordHautTrouveeGauche being set only while
                            // some bay is being processed.
                            trameMenuiserie[mailleCourante-1, etageCourant] = trameMenuiserie[mailleCourante-1, etageCourant] + "gcint";
                        }
                    }

                    //GENERE L'ESCALIER INTERIEUR DE LA DERNIERE MAILLE A DROITE s'il y a des raccords
                    if (mailleCourante == nbMailles - 1)
                    {
                        //Le premier etage ne dépasse pas la hauteur base
                        if ((etageCourant * 2 + 1 + hauteurPlancher) > hauteurBase && murSimple == true)
                        {
                            trameMenuiserie[mailleCourante, etageCourant] = trameMenuiserie[mailleCourante, etageCourant] + "gcint";
                        }
                        else if ((etageCourant * 2 + 1 + hauteurPlancher) > hauteurBaseDroite && murSimple == false)
                        {
                            trameMenuiserie[mailleCourante, etageCourant] = trameMenuiserie[mailleCourante, etageCourant] + "gcint";
                        }
                    }
                }
                // These are the values the next bay compares against, so they must be updated
                // after its inner loop and not before.
                hauteurEtagePrecedent = hauteurMailleCourante;
                isBordHautTrouveeDroite = isBordHautTrouvee;
            }
            //set the structure schema created
            this.schemastructure = trameMenuiserie;
            //On set la maille des accès PMR
            ajoutAccesMailleHaute();
            //set les mailles spés de tous les étages
            ajoutAcces();
        }
      
        /// <summary>
        /// This method reads and changes schemastructure, so it must run after the grid is
        /// assigned. On a wall with an even bay count it takes the left one of the two middle bays.
        /// </summary>
        public void ajoutAccesMailleHaute()
        {
            //CAS MUR SIMPLE
            if (murSimple == true)
            {
                //si il y a un nb de mailles pair, on prend celle à l'indice nbMailles/2 (l'autre mitoyenne avec le porteur sera une porte)
                if (nbMailles % 2 == 0)
                {
                    mailleAcces = (nbMailles / 2)-1;
                }
                //sinon c'est facile c'est juste la maille du milieu qui prendra les PMR
                else
                {
                    mailleAcces = (nbMailles / 2);
                }
            }
            //CAS MUR COMPLEXE
            else
            {
                bool isMailleHauteTrouvee = false;
                int mailleCouranteGauche;
                int mailleCouranteDroite;
                //si il y a un nb de mailles pair, on prend celle à l'indice nbMailles/2 à gauche (l'autre mitoyenne avec le porteur sera une porte) et nbMailles/2 à droite
                if (nbMailles % 2 == 0)
                {
                    mailleCouranteGauche = (nbMailles / 2)-1;
                    mailleCouranteDroite = (nbMailles / 2)-1;
                }
                //sinon c'est facile c'est juste la maille du milieu qui prendra les PMR
                else
                {
                    mailleCouranteGauche = (nbMailles / 2);
                    mailleCouranteDroite = (nbMailles / 2);
                }
                // The search moves outward from the middle, one bay each way, looking for a "Haut"
                // cell on the top level. If no such cell exists, the indices leave the array and
                // an exception is thrown.
                while (isMailleHauteTrouvee!=true)
                {
                    //On commence par "l'etage" d'au dessus pour gérer les toitures multipentes        
                    if (schemastructure[mailleCouranteGauche, nbEtages-1].Contains("Haut"))
                    {
                        mailleAcces = mailleCouranteGauche;                        
                        schemastructure[mailleCouranteGauche, nbEtages-1] = schemastructure[mailleCouranteGauche, nbEtages-1] + "acces";
                        isMailleHauteTrouvee = true;
                    }
                    else if(schemastructure[mailleCouranteDroite, nbEtages-1].Contains("Haut"))
                    {
                        mailleAcces = mailleCouranteDroite;
                        schemastructure[mailleCouranteDroite, nbEtages-1] = schemastructure[mailleCouranteDroite, nbEtages-1] + "acces";
                        isMailleHauteTrouvee = true;
                    }
                    mailleCouranteGauche++;
                    mailleCouranteDroite--;
                }                
            }
            //On set autant d'acces PMR sur l'étage le plus haut que nécessaire pour chaque mailles
            for (int etageCourant = 0; etageCourant < nbEtages; etageCourant++)
            {
                // The chosen bay gets "acces" on every level, so its top cell may already hold it
                // from the search above and end up with it twice.
                schemastructure[mailleAcces, etageCourant] = schemastructure[mailleAcces, etageCourant] + "acces";
            }            
        }
        //Set une maille spé tous les x mailles locaux, on aura des mailles vitrés tous les x étages au dernier étage des x mailles locaux
        public void ajoutAcces()
        {
            //Ajout des mailles spés à gauche, toutes les 5 mailles
            int mailleCourante = mailleAcces;
            while (mailleCourante >= 0)
            {
                for (int etageCourant = 0; etageCourant < nbEtages; etageCourant++)
                {
                    schemastructure[mailleCourante, etageCourant] = schemastructure[mailleCourante, etageCourant] + "acces";
                }
                mailleCourante = mailleCourante - 5;
            }
            mailleCourante = mailleAcces;
            while (mailleCourante < nbMailles)
            {
                for (int etageCourant = 0; etageCourant < nbEtages; etageCourant++)
                {
                    schemastructure[mailleCourante, etageCourant] = schemastructure[mailleCourante, etageCourant] + "acces";
                }
                mailleCourante = mailleCourante + 5;
            }
        }
        #endregion
    }
}
