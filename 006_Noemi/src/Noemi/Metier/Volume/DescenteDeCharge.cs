using System.Collections.Generic;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Cette classe regroupe la descente de charge entré dans les paramètres pour le volume sur le plancher
    /// </summary>
    public class DescenteDeChargePoteaux
    {
        #region  attributs privés

        /// <summary>
        /// Mois du plancher Droit
        /// </summary>
        private PoidsDetails _chargeMoisePlancherD;
        /// <summary>
        /// Mois du plancher Gauche
        /// </summary>
        private PoidsDetails _chargeMoisePlancherG;
        /// <summary>
        /// Mois du plancher interieur
        /// </summary>
        private PoidsDetails _chargeMoisePlancherInt;
        /// <summary>
        /// Mois du plancher exterieur
        /// </summary>
        private PoidsDetails _chargeMoisePlancherExt;
        /// <summary>
        /// Charge du poteau 1m
        /// </summary>
        private float _chargePoteau;
        /// <summary>
        /// Charge du potelet Console
        /// </summary>
        private float _chargePoteletConsole;
        /// <summary>
        /// Charge load de la console sur l'interieur ou l'extérieur
        /// </summary>
        private float _consoleInt_Ext;
        /// <summary>
        /// charge load de la console sur le coté droit ou gauche
        /// </summary>
        private float _consoleG_D;
        /// <summary>
        /// charge du bloc degageemnt
        /// </summary>
        private PoidsDetails _chargeDegagement;

        #endregion attributs privés

        #region attributs publics

        /// <summary>
        /// charge de la surcharge ponctuelle en avant trou panneau temporaire
        /// </summary>
        public float chargeUnique = 0;
        /// <summary>
        /// charge load de la surcharge de 2 accroches pour garde corps
        /// </summary>
        public float charge2accroches = 0;
        /// <summary>
        /// charge load de la surcharge de 4 accroches pour bordinage
        /// </summary>
        public float charge4accroches = 0;

        /// <summary>
        /// charge d'une console repartie
        /// </summary>
        public PoidsDetails chargeConsoleRepartie;

        /// <summary>
        /// charge du longeronnet de poutre
        /// </summary>
        public float chargePoutre;


        #endregion

        #region  propriété privés

        /// <summary>
        /// Charge du potelet Console
        /// </summary>
        public float chargePoteletConsole
        {
            get { return _chargePoteletConsole; }
            set
            {
                // Values under 0.01, negatives included, are stored as zero so rounding noise does
                // not count as load.
                if (value < 0.01)
                {
                    _chargePoteletConsole = 0;
                    return;
                }

                if (value > 0)
                {
                    _chargePoteletConsole = value;
                }
            }
        }

        /// <summary>
        /// Charge du poteau 1m
        /// </summary>
        public float chargePoteau
        {
            get { return _chargePoteau; }
            set
            {
                if (value < 0.01)
                {
                    _chargePoteau = 0;
                    return;
                }

                // Any value of 0.01 or more replaces the stored load.
                if (value > 0)
                {
                    _chargePoteau = value;
                }
            }

        }

        /// <summary>
        /// charge load de la console sur l'interieur ou l'extérieur
        /// </summary>
        public float consoleInt_Ext
        {

            get { return _consoleInt_Ext; }
            set
            {
                if (value < 0.01)
                {
                    _consoleInt_Ext = 0;
                    return;
                }

                // Same rule as consoleG_D: a new value is taken only while the stored one is
                // under 0.10.
                if (_consoleInt_Ext < 0.10f)
                {
                    _consoleInt_Ext = value;
                }
            }
        }

        /// <summary>
        /// charge load de la console sur le coté droit ou gauche
        /// </summary>
        public float consoleG_D
        {

            get { return _consoleG_D; }
            set
            {
                if (value < 0.01)
                {
                    _consoleG_D = 0;
                    return;
                }

                if (_consoleG_D < 0.10f)
                {
                    _consoleG_D = value;
                }
            }
        }

        /// <summary>
        /// Mois du plancher Droit
        /// </summary>
        public PoidsDetails chargeMoisePlancherD
        {
            get { return _chargeMoisePlancherD; }
            set
            {
                // A near-zero total resets to an empty PoidsDetails; otherwise the setter keeps
                // the heaviest value seen, so assigning a lighter load has no effect. A null value
                // throws.
                if (value.calculTotal < 0.01)
                {
                    _chargeMoisePlancherD = new PoidsDetails();
                    return;
                }

                // Keep-the-maximum rule: several panels may report to the same post, and only the
                // worst case is kept.
                if (_chargeMoisePlancherD.calculTotal < value.calculTotal)
                {
                    _chargeMoisePlancherD = value;
                }
            }
        }
        /// <summary>
        /// Mois du plancher Gauche
        /// </summary>
        public PoidsDetails chargeMoisePlancherG
        {
            get { return _chargeMoisePlancherG; }
            set
            {
                if (value.calculTotal < 0.01)
                {
                    _chargeMoisePlancherG = new PoidsDetails();
                    return;
                }

                if (_chargeMoisePlancherG.calculTotal < value.calculTotal)
                {
                    _chargeMoisePlancherG = value;
                }
            }
        }

        /// <summary>
        /// Mois du plancher interieur
        /// </summary>
        public PoidsDetails chargeMoisePlancherInt
        {
            get { return _chargeMoisePlancherInt; }
            set
            {
                if (value.calculTotal < 0.01)
                {
                    _chargeMoisePlancherInt = new PoidsDetails();
                    return;
                }

                if (_chargeMoisePlancherInt.calculTotal < value.calculTotal)
                {
                    _chargeMoisePlancherInt = value;
                }
            }
        }
        /// <summary>
        /// Mois du plancher exterieur
        /// </summary>
        public PoidsDetails chargeMoisePlancherExt
        {
            get { return _chargeMoisePlancherExt; }
            set
            {
                if (value.calculTotal < 0.01)
                {
                    _chargeMoisePlancherExt = new PoidsDetails();
                    return;
                }

                if (_chargeMoisePlancherExt.calculTotal < value.calculTotal)
                {
                    _chargeMoisePlancherExt = value;
                }
            }
        }

        /// <summary>
        /// charge du bloc degageemnt
        /// </summary>
        public PoidsDetails chargeDegagement
        {
            get { return _chargeDegagement; }
            set
            {
                if (value.calculTotal < 0.01)
                {
                    _chargeDegagement = new PoidsDetails();
                    return;
                }

                if (_chargeDegagement.calculTotal < value.calculTotal)
                {
                    _chargeDegagement = value;
                }
            }
        }

        #endregion

        #region méthode publique

        /// <summary>
        /// methode qui permet de retourner une valeur de charge total au pied de la maille
        /// </summary>
        /// <returns></returns>
        public PoidsDetails chargeTotal()
        {
            // Guardrail hooks and beam stringer count for half, as shared with a neighbouring
            // post; charge4accroches is not summed in. Only dead weight, service load and
            // influence area are filled in.
            return new PoidsDetails
            {
                poidsPropre = chargeUnique + charge2accroches / 2 + _chargePoteau + _consoleG_D + _consoleInt_Ext + _chargeMoisePlancherD.poidsPropre + _chargeMoisePlancherG.poidsPropre + _chargeMoisePlancherExt.poidsPropre + _chargeMoisePlancherInt.poidsPropre + _chargePoteletConsole + chargeConsoleRepartie.poidsPropre + _chargeDegagement.poidsPropre + chargePoutre / 2,
                poidsChargeExploitation = _chargeMoisePlancherD.poidsChargeExploitation + _chargeMoisePlancherG.poidsChargeExploitation + _chargeMoisePlancherExt.poidsChargeExploitation + _chargeMoisePlancherInt.poidsChargeExploitation + chargeConsoleRepartie.poidsChargeExploitation + _chargeDegagement.poidsChargeExploitation,
                surfaceInfluenceTotal = _chargeMoisePlancherD.surfaceInfluenceTotal + _chargeMoisePlancherG.surfaceInfluenceTotal + _chargeMoisePlancherExt.surfaceInfluenceTotal + _chargeMoisePlancherInt.surfaceInfluenceTotal + chargeConsoleRepartie.surfaceInfluenceTotal // Surface d'influence pour le calcul de resistance au sol de l'échafaudage
            };
        }

        #endregion

        /// <summary>
        /// All PoidsDetails fields are created here so the setters and chargeTotal can read
        /// calculTotal without a null check.
        /// </summary>
        public DescenteDeChargePoteaux()
        {
            charge2accroches = 0;
            chargeUnique = 0;
            // Goes through the setter; a zero value stores zero whatever the previous state.
            chargePoteau = 0;
            charge4accroches = 0;
            _consoleG_D = 0;
            _consoleInt_Ext = 0;
            _chargeMoisePlancherD = new PoidsDetails();
            _chargeMoisePlancherG = new PoidsDetails();
            _chargeMoisePlancherInt = new PoidsDetails();
            _chargeMoisePlancherExt = new PoidsDetails();
            _chargePoteau = 0;
            _chargePoteletConsole = 0;
            chargeConsoleRepartie = new PoidsDetails();
            _chargeDegagement = new PoidsDetails();
        }
    }

    /// <summary>
    /// Classe représentant la liste des types de petits poteaux 
    /// </summary>
    public class ListePetitPoteau : List<PetitPoteau>
    {
        /// <summary>
        /// Tableau de description de la descente de charges des petits poteaux
        /// </summary>
        public DescenteDeChargePoteaux descenteDeCharge;
        /// <summary>
        /// Constructeur pour liste des paramètres de petits poteau
        /// </summary>
        public ListePetitPoteau()
        {
            descenteDeCharge = new DescenteDeChargePoteaux();
        }
        /// <summary>
        /// Méthode qui ajoute le poids des Petits poteaux à la descente de charges
        /// </summary>
        /// <param name="catalogue">le catalogue contenant les poids des Petits poteaux</param>
        public void AddPoidsPoteaux(CollectionPiece catalogue)
        {
            float poidsPetitPoteau = 0;
            // Weights are summed over all small posts; a block not found in the catalogue adds
            // nothing.
            foreach (PetitPoteau petitPoteau in this)
            {
                om_Piece blocpetitPoteau = catalogue.TrouverDXF(petitPoteau.blocPoteau);
                if (blocpetitPoteau != null)
                    poidsPetitPoteau += (float)blocpetitPoteau.Poids;
            }
            // Goes through the chargePoteau setter, so a total below 0.01 is stored as zero.
            descenteDeCharge.chargePoteau = poidsPetitPoteau;
        }
    }
}
