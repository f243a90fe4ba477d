/*
 * Describes one multidirectional scaffold setup as public fields that XmlSerializer reads and
 * writes, some under element names set by XmlElement, and derives drawing geometry from them.
 * Console arrays (centimetres per position, zero for none) and stabiliser widths (metres) feed
 * extent methods that take the largest active value per side: left, inner, overall length and
 * overall width. DessinerSol uses those extents to place the ground block through ecrireDxf, and
 * DessinerMur to place back wall blocks through mesPlans. isConsole, isStabilisateur, the console
 * arrays and the walkway fields must therefore be set before either drawing method runs. Walls
 * step around inner consoles in one of two ways, depending on whether an inner-side walkway is
 * present.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using Noemi.Metier;
using System.Windows;

using Noemi.DXF;

namespace Noemi.Metier
{
    public class om_Multidirectionnel : om_Structure
    {
        protected const float ConstXSol = 1.0f;
        protected const float DistanceMur = 0.2f;
        protected const float Z_Decalage_am = -0.1f;
        protected const float Marge = 0.5f;
        
        public Contreventement MonContrevt=new Contreventement();

        public bool fmEtendu=false;
        protected string[] TypeAmar;

        //extension
        public int[] tempConsole=new int[16];
        /// <summary>
        /// Each stabiliser's largeur is read as an extent in metres on its own side, and only while
        /// isStabilisateur is true.
        /// </summary>
        public Stabilisateur stabGauche=new Stabilisateur();
        public Stabilisateur stabInterieur=new Stabilisateur();
        public Stabilisateur stabExterieur=new Stabilisateur();
        public Stabilisateur stabDroit=new Stabilisateur();
        public float SortieSR;

        /// <summary>
        /// Both arrays have nine entries, created with the object.
        /// </summary>
        public int[] tempNUPValue = new int[9];
        public int[] NUPValueD = new int[9];

        //Hauteur du sol d'appui utilisé pour le coefficient de sol
        public float HauteurSupDispo;
        //Hauteur maximale disponible en partie inférieure du SR (pour prise entre moises et planchers en cas de sinistre)
        public float hautInfDispo;

        /// <summary>
        /// XmlSerializer writes this field under the element name isMailleMaille, so saved data
        /// depends on that string rather than on the field name; the same holds for every
        /// XmlElement attribute in this class.
        /// </summary>
        [XmlElement("isMailleMaille")]
        public bool isOrdreMaille;
        public List<Maille> OrdreMaille = new List<Maille>(); // List = tableau dynamique
        
        public int[] OrdreMailles; // attention a ne protected param maj via la dialogue 
        public int[] OrdreDegag;

        /// <summary>
        /// Nine-entry arrays created with the object.
        /// </summary>
        public short[] NbMailles = new short[9];
        public short[] NbAcces = new short[9];
        public short[] NbDiago = new short[9];

        public bool[] OrdreAcces;
        public bool[] OrdreDiago;

        //extensions console
        // indique si le longeron est constitué d'une poutre intermediaire (utile pour la hauteur)
        public bool Consoles;
        /// <summary>
        /// Gates every read of the console arrays in the extent methods and in DessinerMur; when
        /// false, consoles count as absent even if the arrays hold values.
        /// </summary>
        public bool isConsole; //utilisé pour la lecture du résultat
        public bool isOrdreConsole; //ordre des consoles 0 : interieures, 1 : exterieures
        [XmlElement("TypeConsoleCbb")]
        public int idTypeConsoleCbb;
        
        
        // consoles :
        [XmlElement("ConsoleG")]
        public float[] ConsoleG_cm; 
        [XmlElement("ConsoleI")]
        public float[] ConsoleI_cm; 
        [XmlElement("ConsoleE")]
        public float[] ConsoleE_cm; 
        [XmlElement("ConsoleD")]
        public float[] ConsoleD_cm;


        //extensions poutre 500/600 // comptage par pieds ci-dessous
        // 400mm
        [XmlElement("Poutre400")]
        public int NbPoutre400;
        // 500mm
        [XmlElement("Poutre500")]
        public int NbPoutre500;
        // 600mm
        [XmlElement("Poutre600")]
        public int NbPoutre600;

        // nb degagement
        public int NbDegagements;
        protected float hauteurDegag;
        
        // idem mais en metres
        public float[] hauteurDegagement; //[9]
        public bool[] degagementMaille; //[9]
        // boolean pour passage pieton (boolean seul)
        public bool isPoutre;
        public bool isDegagement;
        public bool isPassagePieton;
        public bool PassagePieton;  //supplémentaire Valarep
        public float hauteurPassagePieton;
        /// <summary>
        /// Compared with LargeurStructure to decide whether an inner-side walkway must raise the
        /// inner extent; 1.4 with a 1.0 m structure asks for at least 0.4 m.
        /// </summary>
        public float LargeurPassagePieton;
        public int Moise1sur2;
        public int Diag1sur2;
        /// <summary>
        /// Value 1 puts the walkway on the inner side; DessinerSol, DessinerMur,
        /// LongueurConsoleStabInterieur and LargeurConsoleInterieure test for it, while
        /// LargeurTotale widens the outer side for any walkway whatever this holds.
        /// </summary>
        public int orientationPP; // 1 avec console

        // stabilisateur :
        public bool isStabilisateur;
        public bool isAuvent;
        [XmlElement("ToleAuvent")]
        public int idToleAuvent;
        [XmlElement("EpingleAuvent")]
        public int idEpingleAuvent;
        public float ZNiveauAuvent;

        //extensions auvent
        public bool isPotelet = true; // il y a toujours les poutres avec l’auvent a moins que isPasserelle

        //extensions amarrage
        [XmlElement("TypeAmarrage")]
        public int idTypeAmarrage;    
        [XmlElement("NbRac4Boulons")]
        public int idTypeRaccordAmarrage;   
        [XmlElement("NbAmarrage")]
        public int nbAmarrage;     

        //extensions gardes corps
        [XmlElement("indexGC")]
        public int idOrientationGC;
        [XmlElement("indexTypeGC")]
        public int idTypeGC;
        public bool GCMontage;
        public bool MontageEPI;
        [XmlElement("GC150")]
        public bool isGC1m50;
        public bool GCCouvreur;
        public int Panatrap;    //soupape de sécurité couvreur

        //extensions planchers et moises sol
        [XmlElement("PlancherTousNiv")]
        public int idPlancherTousNiv;  
        [XmlElement("Moise1m")]
        public bool isMoise1m;

        //extensions montees et descentes par étage
        [XmlElement("MontDepInt")]
        public int idMontDepInt;     
        [XmlElement("MontDepExt")]
        public int idMontDepExt;

        //extensions depart
        [XmlElement("typeDepart")]
        public int idTypeDepart;     

        //extensions base  
        [XmlElement("typeBase")]
        public int idTypeBase;      
        
        //extensions HauteurCouvreur
        public float HauteurCouvreur;

        //extensions
        //LargeurMaille
        [XmlElement("LargeurMaille")]
        public int idLargeurMaille;
        public float Largeur;
        //Hauteur d'echaffaudage parallele a la facade (utilise uniquement pour le calcul du coefficient de reseau)
        public float HauteurEchaf;
        [XmlElement("ProtecCouvreur")]
        public int idProtecCouvreur;
        [XmlElement("FinitionInt")]
        public int idFinitionInt;     
        [XmlElement("FinitionExt")]
        public int idFinitionExt;

        // GC_Int duplication avec isGC1m50 mais isGC1m50 utiliser par le reste du code
        // GC_Int setter utilisé qu'au travers des amarrages...
        [XmlElement("GC_Int")]
        public bool isGC_Int;

        //variable temporaire mobilisé durant le dessin suivant si cpt=-1 ou pas
        public int cptTempM=0;
        public bool AjoutMoiseSol=false; //INTERDIT en LOI DTU 

        public int indexDiago; //nb de diago sur la longueur du structure

        public int cpt ;


        // pour l'instant utilisable uniquement pour un sr4 entier comme il ce doit
        public bool isModifiedOrdreMaille ;

        // 0 = 1,0m    1 = 0,7m
        protected int indexMaille;
        protected int TypeMaille;

        /// <summary>
        /// XmlSerializer needs a public parameterless constructor to rebuild the object from XML;
        /// fields keep their initialisers.
        /// </summary>
        public om_Multidirectionnel()
        {
        }

        /// <summary>
        /// Forwards the index and both piece collections to om_Structure; no field of this class is
        /// set here.
        /// </summary>
        public om_Multidirectionnel(int index, CollectionPiece catalogue, CollectionPiece uneCollection) : base(index, catalogue, uneCollection)//index perso catalogue_multi perso
        {


        }

        /// <summary>
        /// Places the ground as one Insert: x starts 1 m before the left extent, y sits 0.35 m past
        /// the inner extent plus structure width, and z and laize carry the length and width given
        /// to the block.
        /// </summary>
        protected void DessinerSol()
        {
            float x = (-LongueurConsoleStabGauche() - 1.0f);

            // 0.2 peut importe si gc ou non (voir baseDefaut et partieDessinee)
            float y = (LongueurConsoleStabInterieur() + LargeurStructure + 0.15f + 0.2f); // prochaine dalle
            
            //si passage piéton orienté coté int
            if (isPassagePieton && orientationPP == 1)
            {
                // LongueurConsoleStabInterieur already widens the inner extent for an inner-side
                // walkway, and this offset of 0.35 m equals the default 0.15 + 0.2.
                y = (LongueurConsoleStabInterieur()+ LargeurStructure + 0.35f);
            }
            // Overall length plus 2 m, matching the 1 m taken off x on the left; a 0.7 m left
            // console, no right extent and a 10 m structure give x = -1.7 and z = 12.7.
            float z = CalculXSol() + 2.0f;

            // Overall width plus 0.35 m offset and 1 m more; a 0.7 m structure with a walkway and
            // nothing else gives LargeurTotale 1.4 and laize 2.75.
            float laize = (LargeurTotale() + 0.15f + 0.2f + 1f);
            //Sol yz
            ecrireDxf.AddEntity(new Insert("BlockSol", x, y, 0.0f, z, laize, 0.2f));  //sol decalé si consoles
        }




        /// <summary>
        /// Every call draws the main back wall first; each wall is added twice, as BlockMur and
        /// BlockMurEO. Stepped inner walls follow: with an inner-side walkway they sit from 4.2809
        /// m upward, with inner consoles and no walkway they stack from the ground, otherwise
        /// nothing more is drawn.
        /// </summary>
        protected void DessinerMur()
        {
            // on dessine un sol et un mur laissant apparaitre le bloc qui est dans le dégagement, on peut se permettre uniquement si il n y a pas de console
            // la largeur de structure change la donne

            float x = (-LongueurConsoleStabGauche() - 1.0f);
            // y uses LargeurConsoleInterieure, which ignores inner stabilisers, while DessinerSol
            // uses LongueurConsoleStabInterieur, so an inner stabiliser moves the slab but not
            // this wall.
            float y = (LargeurConsoleInterieure() + LargeurStructure + 0.15f + 0.2f);
            float z = CalculXSol() + 2.0f;
            float w = 0.2f;//épaisseur
            // h is the full wall height, 2 m above HauteurPlancher; h2 starts 0.01915 m below
            // HauteurPlancher.
            float h = HauteurPlancher + 2.0f;//Hauteur
            float h2 = HauteurPlancher - 0.01915f;

            // Removes whole 2 m steps until h2 is under 3 m: HauteurPlancher 10 gives 9.98085,
            // then 7.98085, 5.98085, 3.98085 and stops at 1.98085; a start under 3 m is kept. Only
            // the console branch without walkway reads h2.
            while (h2 - 2.0f >= 1.0f)
            {
                h2 = h2 - 2.0f;
            }

            mesPlans.AddMur("BlockMur", x, y, 0.0f, z, w, h);   //     ENTETE
            mesPlans.AddMur("BlockMurEO", x, y, 0.0f, z, w, h);


            if (isPassagePieton && orientationPP == 1)
            {
                if (isConsole && ConsoleExist(ConsoleI_cm))
                {
                    // maxInt is the largest inner console in centimetres; the cases below compare
                    // it with 30, 70 and 100.
                    float maxInt = 0.0f;
                    foreach (float unInt in this.ConsoleI_cm)//verif hauteur console
                    {
                        if (unInt > maxInt)
                        {
                            maxInt = unInt;
                        }
                    }

                    // Exact float comparison: only a LargeurStructure stored as 0.7f takes this
                    // branch, any other width goes to the else side.
                    if (this.LargeurStructure == 0.7f)
                    {
                        if (maxInt == 100)      // cas spécial sag il n y a pas de mur entre deux petites consoles de 1 mètre
                        {
                            mesPlans.AddMur("BlockMur", x, y - 0.2f, 0.0f, z, 0.3f, 4.2809f);
                            mesPlans.AddMur("BlockMurEO", x, y - 0.2f, 0.0f, z, 0.3f, 4.2809f);
                        }
                    }
                    else if (maxInt != 30)
                    {
                        // Lower wall thickness is the part of the largest console beyond the 1.4 m
                        // walkway line: a 1.0 m structure with 70 cm consoles gives 0.7 + 1.0 -
                        // 1.4 = 0.3 m; maxInt 30 draws no lower wall.
                        mesPlans.AddMur("BlockMur", x, y - 0.2f, 0.0f, z, maxInt / 100.0f + LargeurStructure - 1.4f, 4.2809f);
                        mesPlans.AddMur("BlockMurEO", x, y - 0.2f, 0.0f, z, maxInt / 100.0f + LargeurStructure - 1.4f, 4.2809f);
                    }

                    // listLargeur gets one thickness per console position and listHauteur one
                    // height per position after it, so listHauteur ends one entry shorter and the
                    // last listLargeur entry is drawn separately up to h.
                    List<float> listLargeur = new List<float>();
                    List<float> listHauteur = new List<float>();
                    // Walks from the third-to-last position down to the first, so ConsoleI_cm
                    // needs at least three entries for listLargeur to hold an element when its
                    // last one is read below.
                    for (int i = this.ConsoleI_cm.Length - 3; i >= 0; i--)
                    {
                        // A position without console gets the full walkway complement: 0.7 or 1.0
                        // m on a 0.7 m structure depending on maxInt, 0.4 m when maxInt is 30,
                        // otherwise maxInt in metres.
                        if (this.ConsoleI_cm[i] == 0)
                        {
                            if (this.LargeurStructure == 0.7f)
                            {
                                if (maxInt < 100)
                                {
                                    listLargeur.Add(0.7f);
                                }
                                else
                                {
                                    listLargeur.Add(1.0f);
                                }
                            }
                            else
                            {
                                if (maxInt == 30)
                                {
                                    listLargeur.Add(0.4f);
                                }
                                else
                                {
                                    listLargeur.Add(maxInt / 100.0f);
                                }
                            }
                        }
                        else
                        {
                            // With a console, thickness is the gap to the walkway line or to the
                            // largest console; a 0.7 m structure with maxInt 50 and this console
                            // 50 gives 1.4 - (0.5 + 0.7) = 0.2 m.
                            if (this.LargeurStructure == 0.7f)
                            {
                                if (maxInt < 70)
                                {
                                    listLargeur.Add(1.4f - (this.ConsoleI_cm[i] / 100.0f + this.LargeurStructure));
                                }
                                else
                                {
                                    listLargeur.Add(maxInt / 100.0f - this.ConsoleI_cm[i] / 100.0f);
                                }
                            }
                            else
                            {
                                if (maxInt == 30)
                                {
                                    listLargeur.Add(0.0f);
                                }
                                else
                                {
                                    listLargeur.Add(maxInt / 100.0f - this.ConsoleI_cm[i] / 100.0f);
                                }
                            }
                        }

                        // Each segment height comes from the console one position lower: none
                        // gives 2 m, 100 cm gives 1 m, any other size 1.5 m.
                        if (i != 0)
                        {
                            if (this.ConsoleI_cm[i - 1] == 0)
                            {
                                listHauteur.Add(2.0f);
                            }
                            else if (this.ConsoleI_cm[i - 1] == 100)
                            {
                                listHauteur.Add(1.0f);
                            }
                            else
                            {
                                listHauteur.Add(1.5f);
                            }
                        }
                    }

                    // listHauteur2 carries the gap to 2 m into the next segment: listHauteur [1,
                    // 1.5] gives 1, then 1.5 + 1 = 2.5 with the carry becoming 0.5; a negative gap
                    // is taken as its absolute value.
                    List<float> listHauteur2 = new List<float>();
                    float save = 0.0f;
                    for (int i = 0; i < listHauteur.Count; i++)
                    {
                        if (i == 0)
                        {
                            listHauteur2.Add(listHauteur[i]);
                            save = 2.0f - listHauteur[i];
                        }
                        else
                        {
                            listHauteur2.Add(listHauteur[i] + save);
                            save = 2.0f - listHauteur2[i];

                            if (save < 0)
                            {
                                save = listHauteur2[i] - 2.0f;
                            }
                        }
                    }

                    // Segments stack upward from the fixed 4.2809 m base; a zero thickness draws
                    // nothing but still raises hauteur, and listHauteur2[i] matches
                    // listLargeur[i].
                    float hauteur = 4.2809f;
                    for (int i = 0; i < listLargeur.Count - 1; i++)
                    {
                        if (listLargeur[i] != 0)
                        {
                            mesPlans.AddMur("BlockMur", x, y - 0.2f, hauteur, z, listLargeur[i], listHauteur2[i]);
                            mesPlans.AddMur("BlockMurEO", x, y - 0.2f, hauteur, z, listLargeur[i], listHauteur2[i]);
                        }
                        hauteur += listHauteur2[i];
                    }

                    // The top segment fills from the last stacked height up to h, the full wall
                    // height.
                    float hauteurMurHaut = h - hauteur;

                    if (listLargeur[listLargeur.Count - 1] != 0)
                    {
                        mesPlans.AddMur("BlockMur", x, y - 0.2f, hauteur, z, listLargeur[listLargeur.Count - 1], hauteurMurHaut);
                        mesPlans.AddMur("BlockMurEO", x, y - 0.2f, hauteur, z, listLargeur[listLargeur.Count - 1], hauteurMurHaut);
                    }
                }
                else
                {
                    // No inner console: one wall 0.2 m nearer, as thick as the walkway complement
                    // (0.4 m on a 1 m structure, 0.7 m otherwise), from 4.2809 m up to h less
                    // 0.01915 m.
                    y = y - 0.2f;
                    if (this.LargeurStructure == 1f)
                    {
                        w = 0.4f;
                    }
                    else
                    {
                        w = 0.7f;
                    }
                    float hauteur = 4.2809f;
                    h = h - 0.01915f - hauteur;
                    mesPlans.AddMur("BlockMur", x, y, hauteur, z, w, h);   //     ENTETE
                    mesPlans.AddMur("BlockMurEO", x, y, hauteur, z, w, h);
                }
            }
            else if (isConsole && ConsoleExist(this.ConsoleI_cm))
            {
                // Inner consoles without inner walkway: walls stack from the ground, save holding
                // the step offset of the previous position and saveHutura the running top of what
                // is drawn.
                float maxInt = 0.0f;
                float save = 0f;
                float saveHutura = 0.0f;
                h = 2.0f;
                foreach (float unInt in this.ConsoleI_cm)//verif hauteur console
                {
                    if (unInt > maxInt)
                    {
                        maxInt = unInt;
                    }
                }
                // The second-to-last console sets the first offset and shortens h2 by it: 100 cm
                // removes 1 m, other non-zero sizes 0.5 m, none removes nothing.
                if(this.ConsoleI_cm[this.ConsoleI_cm.Length - 2] == 0)
                {
                    save = 0f;
                }
                else if (this.ConsoleI_cm[this.ConsoleI_cm.Length - 2] == 100)
                {
                    save = 1f;
                    h2 = h2 - 1f;
                }
                else
                {
                    save = 0.5f;
                    h2 = h2 - 0.5f;
                }
                // First wall is as thick as the largest console and h2 tall, starting at the
                // ground.
                mesPlans.AddMur("BlockMur", x, y - 0.2f, 0.0f, z, maxInt / 100.0f, h2);   //     ENTETE
                mesPlans.AddMur("BlockMurEO", x, y - 0.2f, 0.0f, z, maxInt / 100.0f, h2);
                saveHutura = h2;

                // Walks from the second-to-last position to the first. A position holding the
                // largest console draws nothing and raises saveHutura by 2, 3 or 2.5 m for sizes
                // 0, 100 or other; any other position draws a wall of the missing thickness.
                for (int i = this.ConsoleI_cm.Length - 2; i >= 0; i--)
                {
                    if (this.ConsoleI_cm[i] != maxInt)
                    {
                        // Height is 2 m plus the previous offset minus the next one: previous 0.5
                        // and a next console of 100 give 2 + 0.5 - 1 = 1.5 m.
                        if (i != 0)
                        {
                            h += save;
                            if (this.ConsoleI_cm[i - 1] == 0)
                            {
                                save = 0f;
                            }
                            else if (this.ConsoleI_cm[i - 1] == 100)
                            {
                                save = 1f;
                            }
                            else
                            {
                                save = 0.5f;
                            }

                            h = h - save;

                            mesPlans.AddMur("BlockMur", x, y - 0.2f, saveHutura, z, maxInt / 100.0f - this.ConsoleI_cm[i] / 100.0f, h);   //     ENTETE
                            mesPlans.AddMur("BlockMurEO", x, y - 0.2f, saveHutura, z, maxInt / 100.0f - this.ConsoleI_cm[i] / 100.0f, h);
                        }
                        else
                        {
                            // The first position closes the stack, reaching HauteurPlancher + 2 m.
                            h = HauteurPlancher + 2.0f - saveHutura;
                            mesPlans.AddMur("BlockMur", x, y - 0.2f, saveHutura, z, maxInt / 100.0f - this.ConsoleI_cm[i] / 100.0f, h);   //     ENTETE
                            mesPlans.AddMur("BlockMurEO", x, y - 0.2f, saveHutura, z, maxInt / 100.0f - this.ConsoleI_cm[i] / 100.0f, h);
                        }
                        saveHutura = saveHutura + h;
                    }
                    else
                    {
                        if (this.ConsoleI_cm[i] == 0)
                        {
                            saveHutura += 2.0f;
                        }
                        else if (this.ConsoleI_cm[i] == 100)
                        {
                            saveHutura += 3.0f;
                        }
                        else
                        {
                            saveHutura += 2.5f;
                        }
                        save = 0f;
                    }
                    // h goes back to 2 m for the next position whichever branch ran.
                    h = 2.0f;
                }
            }
            // sinon rien
        }

        // Ces trois fonctions ont nentmoins un couplage dans la classe loi 
        // et en elle meme il faut les modifier dans les deux


        public float LongueurConsoleStabGauche()
        {
            // Left extent in metres: the largest non-zero left console when isConsole, raised to
            // stabGauche.largeur when isStabilisateur and that is wider; 0 when neither applies.
            // ConsoleG_cm must be non-null whenever isConsole is set. Consoles [0, 70, 50] with a
            // 0.5 m stabiliser give 0.7.
            float valeur = 0f;
            if (this.isConsole)
            {
                for (int i=0;i<this.ConsoleG_cm.Length;i++) 
                {
                    if (this.ConsoleG_cm[i] != 0 && this.ConsoleG_cm[i]/100f > valeur)
                    {
                        valeur = this.ConsoleG_cm[i] / 100f;
                    }
                }
            }
            if (this.isStabilisateur)
            {
                if (this.stabGauche.largeur > valeur)
                {
                    valeur = this.stabGauche.largeur;
                }
            }
            return valeur;
        }

        public float LongueurConsoleStabInterieur()
        {
            // Inner extent in metres by the same largest-value rule over ConsoleI_cm and
            // stabInterieur; a null console array is skipped.
            float valeur = 0f;
            if (this.isConsole)
            {
                if (this.ConsoleI_cm != null)
                {
                    for (int i = 0; i < this.ConsoleI_cm.Length; i++)
                    {
                        if (this.ConsoleI_cm[i] != 0 && this.ConsoleI_cm[i] / 100f > valeur)
                        {
                            valeur = this.ConsoleI_cm[i] / 100f;
                        }
                    }
                }
            }
            if (this.isStabilisateur)
            {
                if (this.stabInterieur.largeur > valeur)
                {
                    valeur = this.stabInterieur.largeur;
                }
            }
            // An inner-side walkway wider than the current extent allows forces 0.4 m on a 1 m
            // structure and 0.7 m otherwise; LargeurPassagePieton 1.4, structure 1.0 and a 30 cm
            // console give 0.3 < 0.4, so 0.4 is returned.
            if (isPassagePieton && orientationPP == 1 && valeur < this.LargeurPassagePieton - this.LargeurStructure)
            {
                if (this.LargeurStructure == 1f)
                {
                    valeur = 0.4f;
                }
                else
                {
                    valeur = 0.7f;
                }
            }
            return valeur;
        }

        /// <summary>
        /// Overall length: the largest left and right extents from consoles and stabilisers, each 0
        /// when absent, added to LongueurStructure; a 70 cm left console, a 0.5 m right stabiliser
        /// and a 10 m structure give 11.2. ConsoleG_cm and ConsoleD_cm must be non-null when
        /// isConsole is set.
        /// </summary>
        public float CalculXSol()
        {
            float valeurG = 0f;
            float valeurD = 0f;

            if (this.isConsole)
            {
                for (int i = 0; i < this.ConsoleG_cm.Length; i++) // gauche
                {
                    if (this.ConsoleG_cm[i] != 0 && this.ConsoleG_cm[i] / 100f > valeurG)
                    {
                        valeurG = this.ConsoleG_cm[i] / 100f;
                    }
                }
                for (int i = 0; i < this.ConsoleD_cm.Length; i++) // droite
                {
                    if (this.ConsoleD_cm[i] != 0 && this.ConsoleD_cm[i] / 100f > valeurD)
                    {
                        valeurD = this.ConsoleD_cm[i] / 100f;
                    }
                }
            }
            if (this.isStabilisateur)
            {
                if (this.stabGauche.largeur > valeurG) 
                {
                    valeurG = this.stabGauche.largeur;
                }

                if (this.stabDroit.largeur > valeurD)
                {
                    valeurD = this.stabDroit.largeur;
                }
            }

            return valeurG + valeurD + LongueurStructure;
        }

        public float LargeurTotale()
        {
            // Overall width: the largest outer and inner extents plus LargeurStructure, where a
            // walkway lifts the outer side to complementPassage; a 0.7 m structure with a walkway
            // and nothing else returns 0.7 + 0 + 0.7 = 1.4.
            float valeurE = 0f;
            float valeurI = 0f;

            // complementPassage is the walkway complement width that makes the structure plus outer side add up
            // to 1.4 m. It stays 0 for any other structure width.
            float complementPassage = 0f;
            if (this.LargeurStructure == 0.7f) 
            {
                complementPassage = 0.7f;
            }else if(this.LargeurStructure == 1f)
            {
                complementPassage = 0.4f;
            }

            if (this.isConsole)
            {
                for (int i = 0; i < this.ConsoleE_cm.Length; i++) // extérieur
                {
                    if (this.ConsoleE_cm[i] != 0 && this.ConsoleE_cm[i]/100f > valeurE)
                    {
                        valeurE = this.ConsoleE_cm[i]/100f;
                    }
                }
                for (int i = 0; i < this.ConsoleI_cm.Length; i++) // intérieur
                {
                    if (this.ConsoleI_cm[i] != 0 && this.ConsoleI_cm[i] / 100f > valeurI)
                    {
                        valeurI = this.ConsoleI_cm[i] / 100f;
                    }
                }

                // This check is repeated after the stabiliser step, so a walkway always gives the
                // outer side at least complementPassage even without consoles.
                if (this.isPassagePieton && valeurE < complementPassage)
                {
                    valeurE = complementPassage;
                }
            }
            if (this.isStabilisateur)
            {
                if (this.stabExterieur.largeur > valeurE)
                {
                    valeurE= this.stabExterieur.largeur;
                }

                if (this.stabInterieur.largeur > valeurI)
                {
                    valeurI= this.stabInterieur.largeur;
                }
            }
            if (this.isPassagePieton && valeurE < complementPassage)
            {
                valeurE = complementPassage;
            }

            return valeurE + valeurI + LargeurStructure;
        }

        public float LargeurConsoleInterieure()
        {
            // Same as LongueurConsoleStabInterieur without stabilisers, so it gives the inner
            // console extent alone, with the same walkway minimum of 0.4 or 0.7 m.
            float valeur = 0f;

            if (this.isConsole && this.ConsoleI_cm != null)
            {
                for (int i = 0; i < this.ConsoleI_cm.Length; i++) // intérieur
                {
                    if (this.ConsoleI_cm[i] != 0 && this.ConsoleI_cm[i] / 100f > valeur)
                    {
                        valeur = this.ConsoleI_cm[i] / 100f;
                    }
                }
            }

            if (isPassagePieton && orientationPP == 1 && valeur < this.LargeurPassagePieton - this.LargeurStructure)
            {
                if(this.LargeurStructure == 1f)
                {
                    valeur = 0.4f;
                }
                else
                {
                    valeur = 0.7f;
                }
            }
            return valeur;
        }

        protected bool ConsoleExist(float[] Console) // verif existence console
        {
            // True when any entry is non-zero, false for an all-zero or empty array; every entry
            // is scanned without stopping early.
            bool valeur=false;
            foreach (float unInt in Console)
            {
                if (unInt!=0) {
                    valeur = true;
                }
            }
            return valeur;
        }


    }
}
