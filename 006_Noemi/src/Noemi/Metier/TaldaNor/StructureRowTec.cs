/*
 * Represents one row of cells inside a StructureTec and answers neighbour queries for them. Left
 * and right are the previous and next cell in this row. In front and behind are the cells at the
 * same index in the previous and next row of the parent structure. tracer lets every cell draw
 * itself. tracer2 instead groups adjacent access cells and places one combined insert per group on
 * myPlan.docRvt, named from cell sizes in centimetres and the level count. copier and clear work
 * through the cells in order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using Noemi.Utilitaires;


namespace Noemi.Metier.TaldaNor
{
    public class StructureRowTec : ITracable, IChildItem<StructureTec>
    {
        /// <summary>
        /// Le parent FileStructure
        /// </summary>
        [XmlIgnore]
        public StructureTec myStructure { get; internal set; }

        /// <summary>
        /// Both constructors create this collection with this row as owner. The item order is the
        /// left-to-right order used by the neighbour lookups.
        /// </summary>
        public ChildItemCollection<StructureRowTec, MailleVolumeTec> mailles { get; internal set; }

        /// <summary>
        /// Width in centimetres used in insert names, read through each cell's myFile.
        /// </summary>
        public int cmLargeurMaille;
        public float Y1;
        /// <summary>
        /// Example: Y1 1.2 and largeur 1.5 give Y2 = 2.7. It is computed on every read, so changing
        /// Y1 or largeur moves it.
        /// </summary>
        public float Y2
        {
            get { return Y1 + largeur; }
        }
        public float largeur;

        public string BlocCadre_Y;
        public string BlocCadreE_Y;
        public string BlocMoise_Y;
        public string BlocMoiseR_Y;
        public string BlocMoiseLiaison_Y;
        public string BlocMoiseRLiaison_Y;
        public string BlocDiago_Y;
        public string BlocDiago_Y2m;
        public string BlocDiagoLiaison_Y;
        public string BlocDiagoLiaison_Y2m;
        public string BlocDiago50_Y;

        public string BlocAmarrageLong_Y;
        public string BlocGardeCorps_Y;
        public string BlocGCTube_Y;
        public string BlocGCClavetage_Y;
        public string BlocPlinthe_Y;

        public StructureRowTec() : base()
        {
            this.mailles = new ChildItemCollection<StructureRowTec, MailleVolumeTec>(this);
        }

        public StructureRowTec(IList<MailleVolumeTec> mailles)
        {
            this.mailles = new ChildItemCollection<StructureRowTec, MailleVolumeTec>(this, mailles);
        }


        public MailleVolumeTec GetMailleDroite(MailleVolumeTec currentMaille)
        {
            if (currentMaille == null) throw new ArgumentNullException("currentMaille");

            // Index + 1: in a three-cell row, the cell at index 2 gives 3, which fails the Count
            // check and returns null. If IndexOf reports -1 for a cell outside the row, the index
            // becomes 0 and the first cell is returned.
            int indexCurrentMaille = this.mailles.IndexOf(currentMaille) + 1;
            if (indexCurrentMaille >= 0 && indexCurrentMaille < this.mailles.Count)
            {
                return this.mailles[indexCurrentMaille];
            }
            else
            {
                return null;
            }
        }

        public MailleVolumeTec GetMailleGauche(MailleVolumeTec currentMaille)
        {
            if (currentMaille == null) throw new ArgumentNullException("currentMaille");

            // Index - 1: the first cell gives -1, so the result is null.
            int indexCurrentMaille = this.mailles.IndexOf(currentMaille) - 1;
            if (indexCurrentMaille >= 0 && indexCurrentMaille < this.mailles.Count)
            {
                return this.mailles[indexCurrentMaille];
            }
            else
            {
                return null;
            }
        }


        public MailleVolumeTec GetMailleDevant(MailleVolumeTec currentMaille)
        {
            if (currentMaille == null) throw new ArgumentNullException("currentMaille");

            int indexCurrentMaille = this.mailles.IndexOf(currentMaille);
            if (indexCurrentMaille >= 0 && indexCurrentMaille < this.mailles.Count)
            {
                // Reads the row before this one in the structure at the same index. This requires
                // myStructure to be set and that row to hold at least as many cells; otherwise
                // indexing it throws.
                StructureRowTec rowDevant = this.myStructure.GetRowDevant(this);

                if (rowDevant == null)
                {
                    return null;
                }

                return rowDevant.mailles[indexCurrentMaille];
            }
            else
            {
                return null;
            }
        }

        public MailleVolumeTec GetMailleDerriere(MailleVolumeTec currentMaille)
        {
            if (currentMaille == null) throw new ArgumentNullException("currentMaille");

            int indexCurrentMaille = this.mailles.IndexOf(currentMaille);
            if (indexCurrentMaille >= 0 && indexCurrentMaille < this.mailles.Count)
            {
                // Same lookup as GetMailleDevant, but in the next row of the structure. The last
                // row gets null.
                StructureRowTec rowDerriere = this.myStructure.GetRowDerriere(this);

                if (rowDerriere == null)
                {
                    return null;
                }

                return rowDerriere.mailles[indexCurrentMaille];
            }
            else
            {
                return null;
            }
        }

        public bool isCoinHautGauche(MailleVolumeTec currentMaille)
        {
            return false;
        }

        public bool isCoinHautDroite(MailleVolumeTec currentMaille)
        {
            return false;
        }

        public bool isCoinBasGauche(MailleVolumeTec currentMaille)
        {
            return false;
        }

        public bool isCoinBasDroite(MailleVolumeTec currentMaille)
        {
            return false;
        }

        /// <summary>
        /// Exposes myStructure as the IChildItem parent. The lookups in front and behind depend on
        /// it being set.
        /// </summary>
        StructureTec IChildItem<StructureTec>.parent
        {
            get { return this.myStructure; }
            set { this.myStructure = value; }
        }

        public void tracer(Plan myPlan)
        {
            foreach (MailleVolumeTec structuremaille in this.mailles)
            {
                structuremaille.tracer(myPlan);
            }
        }

        /// <summary>
        /// An access cell whose left or front neighbour is also an access cell adds nothing itself.
        /// The combined insert for its group is placed from the anchor cell.
        /// </summary>
        public void tracer2(Plan myPlan)
        {
            foreach (MailleVolumeTec structuremaille in this.mailles)
            {
                if (structuremaille.isAcces)
                {
                    this.tracerMailleTec(structuremaille, myPlan);
                }
                else
                {
                    structuremaille.tracer(myPlan);
                }
            }
        }

        /// <summary>
        /// Only a cell with no access cell to its left or in front acts as an anchor. If right,
        /// behind and behind-right are all non-access, it draws a single 4p insert. Only right
        /// gives a 6p pair along the row, only behind gives a 6p pair across rows, and all three
        /// give a 9p block. Any other mix, such as right and behind without behind-right, draws
        /// nothing.
        /// </summary>
        public void tracerMailleTec(MailleVolumeTec maille, Plan myPlan)
        {
            MailleVolumeTec mailleDroite = GetMailleDroite(maille);
            MailleVolumeTec mailleGauche = GetMailleGauche(maille);
            MailleVolumeTec mailleDerriere = GetMailleDerriere(maille);
            MailleVolumeTec mailleDevant = GetMailleDevant(maille);
            MailleVolumeTec mailleDerrieredroit = null;
            if (mailleDroite != null)
            {
                // The diagonal is the cell behind the right neighbour, looked up through this row
                // because the right neighbour sits here too.
                mailleDerrieredroit = GetMailleDerriere(mailleDroite);
            }


            // A missing neighbour counts as non-access.
            Boolean mailledroiteAcces = mailleDroite != null ? mailleDroite.isAcces : false;
            Boolean mailleGaucheAcces = mailleGauche != null ? mailleGauche.isAcces : false;
            Boolean mailleDerriereAcces = mailleDerriere != null ? mailleDerriere.isAcces : false;
            Boolean mailleDevantAcces = mailleDevant != null ? mailleDevant.isAcces : false;
            Boolean mailleDerrierdroiteAcces = mailleDerrieredroit != null ? mailleDerrieredroit.isAcces : false;

            if (mailleGaucheAcces == false && mailleDevantAcces == false)
            {
                if (mailledroiteAcces == false && mailleDerriereAcces == false && mailleDerrierdroiteAcces == false)
                {

                    tracerMailleTec4p(maille, myPlan);
                    return;
                }

                if (mailledroiteAcces == true && mailleDerriereAcces == false && mailleDerrierdroiteAcces == false)
                {

                    tracerMailleTec6p(maille, mailleDroite, myPlan, false);
                    return; //mailles horizontales
                }

                if (mailledroiteAcces == false && mailleDerriereAcces == true && mailleDerrierdroiteAcces == false)
                {
                    tracerMailleTec6p(maille, mailleDerriere, myPlan, true);
                    return;  //mailles verticales
                }

                if (mailledroiteAcces == true && mailleDerriereAcces == true && mailleDerrierdroiteAcces == true)
                {
                    
                    this.tracerMailleTec9p(maille, mailleDroite, mailleDerriere, myPlan);
                    return;
                }
            }
        }


        public void tracerMailleTec4p(MailleVolumeTec maille, Plan myPlan)
        {
            // The level count minus two gives the frame count for the name suffix; for example, 5
            // levels give 3. niveaux must not be empty, since Last() supplies the tower height
            // from its Z2.
            int nbNiv = maille.niveaux.Count - 2;
            double hauteurTourSol = maille.niveaux.Last().Z2;
            string nomMaille;
            PointInsert inserPoint = new PointInsert();

            inserPoint.Y = maille.myFile.Y1;
            // A 150-wide row with a 100-long cell is the one rotated case here: the insert goes to
            // X2 at 90 degrees and the name puts the length first. Otherwise, width 100, length
            // 250 and 5 levels give "100X250-3CADRES-3.37A4.46M" at X1.
            if (maille.myFile.cmLargeurMaille == 150 && maille.cmLongeurMaille == 100)
            {
                inserPoint.X = maille.X2;

                inserPoint.rotat(90);
                nomMaille = (maille.cmLongeurMaille).ToString() + "X" + (maille.myFile.cmLargeurMaille).ToString() + nomMailleTec(nbNiv);

            }
            else
            {
                inserPoint.X = maille.X1;
                nomMaille = (maille.myFile.cmLargeurMaille).ToString() + "X" + (maille.cmLongeurMaille).ToString() + nomMailleTec(nbNiv);
            }

            //bloc
            List<Tuple<string, string>> reglages = new List<Tuple<string, string>>();
            // double.ToString follows the current culture, which may write a comma decimal
            // separator such as 4,46. The Replace turns it into 4.46.
            reglages.Add(new Tuple<string, string>("Height_tower", hauteurTourSol.ToString().Replace(",", ".")));
            myPlan.docRvt.addInsert(nomMaille, inserPoint.X, inserPoint.Y, inserPoint.Z, 0, 0, inserPoint.angleRad, inserPoint.mirrorX, inserPoint.mirrorY, null, reglages);
        }

        /// <summary>
        /// Draws two access cells as one insert. Vertical pairs (maille2 behind) compare row
        /// widths, and horizontal pairs (maille2 to the right) compare lengths. In both cases the
        /// smaller size comes first in the name, or maille1's size on a tie. The insert point and
        /// rotation depend on which cell is larger.
        /// </summary>
        public void tracerMailleTec6p(MailleVolumeTec maille1, MailleVolumeTec maille2, Plan myPlan, bool verticale)
        {
            int nbNiv = maille1.niveaux.Count - 2;
            double hauteurTourSol = maille1.niveaux.Last().Z2;
            string nomMaille;
            PointInsert inserPoint = new PointInsert();

            if (verticale == true)
            {
                // Example: maille1 in a 150-wide row and maille2 in a 100-wide row, with a length
                // of 250, give "250X100+150" plus the suffix. The insert goes at maille2's X1 and
                // row Y2, turned 270 degrees.
                if (maille1.myFile.cmLargeurMaille > maille2.myFile.cmLargeurMaille)
                {
                    inserPoint.X = maille2.X1;
                    inserPoint.Y = maille2.myFile.Y2;
                    inserPoint.rotat(270);
                    nomMaille = (maille1.cmLongeurMaille).ToString() + "X" + (maille2.myFile.cmLargeurMaille).ToString() + "+" + (maille1.myFile.cmLargeurMaille).ToString() + nomMailleTec(nbNiv);
                }
                else
                {
                    inserPoint.X = maille1.X2;
                    inserPoint.Y = maille1.myFile.Y1;
                    inserPoint.rotat(90);
                    nomMaille = (maille1.cmLongeurMaille).ToString() + "X" + (maille1.myFile.cmLargeurMaille).ToString() + "+" + (maille2.myFile.cmLargeurMaille).ToString() + nomMailleTec(nbNiv);
                }
            }
            else  //mailles horizontales 
            {
                // Example: lengths 250 then 200 in a 100-wide row give "100X200+250" plus the
                // suffix, at maille2's X2 and row Y2, turned 180 degrees. The reverse order is
                // inserted at maille1's X1 and Y1 without rotation.
                if (maille1.cmLongeurMaille > maille2.cmLongeurMaille)
                {
                    inserPoint.X = maille2.X2;
                    inserPoint.Y = maille2.myFile.Y2;
                    inserPoint.rotat(180);
                    nomMaille = (maille1.myFile.cmLargeurMaille).ToString() + "X" + (maille2.cmLongeurMaille).ToString() + "+" + (maille1.cmLongeurMaille).ToString() + nomMailleTec(nbNiv);
                }
                else
                {
                    inserPoint.X = maille1.X1;
                    inserPoint.Y = maille1.myFile.Y1;
                    nomMaille = (maille1.myFile.cmLargeurMaille).ToString() + "X" + (maille1.cmLongeurMaille).ToString() + "+" + (maille2.cmLongeurMaille).ToString() + nomMailleTec(nbNiv);
                }
            }

            //bloc
            List<Tuple<string, string>> reglages = new List<Tuple<string, string>>();
            reglages.Add(new Tuple<string, string>("Height_tower", hauteurTourSol.ToString().Replace(",", ".")));
            myPlan.docRvt.addInsert(nomMaille, inserPoint.X, inserPoint.Y, inserPoint.Z, 0, 0, inserPoint.angleRad, inserPoint.mirrorX, inserPoint.mirrorY, null, reglages);
        }

        /// <summary>
        /// maille2 is the right cell and maille3 the cell behind. The name joins the two row
        /// widths, then the two lengths: widths 100 and 150 with lengths 250 and 200 give
        /// "100+150X250+200" plus the suffix. The insert is placed unrotated at maille1's X1 and
        /// row Y1.
        /// </summary>
        public void tracerMailleTec9p(MailleVolumeTec maille1, MailleVolumeTec maille2, MailleVolumeTec maille3, Plan myPlan)
        {
            int nbNiv = maille1.niveaux.Count - 2;
            double hauteurTourSol = maille1.niveaux.Last().Z2;
            string nomMaille;
            PointInsert inserPoint = new PointInsert();


            inserPoint.X = maille1.X1;
            inserPoint.Y = maille1.myFile.Y1;
            nomMaille = (maille1.myFile.cmLargeurMaille).ToString() + "+" + (maille3.myFile.cmLargeurMaille).ToString() + "X" + (maille1.cmLongeurMaille).ToString() + "+" + (maille2.cmLongeurMaille).ToString() + nomMailleTec(nbNiv);

            //bloc
            List<Tuple<string, string>> reglages = new List<Tuple<string, string>>();
            reglages.Add(new Tuple<string, string>("Height_tower", hauteurTourSol.ToString().Replace(",", ".")));
            myPlan.docRvt.addInsert(nomMaille, inserPoint.X, inserPoint.Y, inserPoint.Z, 0, 0, inserPoint.angleRad, inserPoint.mirrorX, inserPoint.mirrorY, null, reglages);
        }

        /// <summary>
        /// Maps frame counts 1 to 10 to fixed suffixes. Any other count returns an empty string, so
        /// the insert name then holds only the dimensions.
        /// </summary>
        private string nomMailleTec(int nbNiv)
        {

            string maMaille = "";
            switch (nbNiv)
            {
                case 1:
                    maMaille = "-1CADRES-1.82A2.46M";
                    break;
                case 2:
                    maMaille = "-2CADRES-2.37A3.46M";
                    break;
                case 3:
                    maMaille = "-3CADRES-3.37A4.46M";
                    break;
                case 4:
                    maMaille = "-4CADRES-4.37A5.46M";
                    break;
                case 5:
                    maMaille = "-5CADRES-5.37A6.46M";
                    break;
                case 6:
                    maMaille = "-6CADRES-6.37A7.46M";
                    break;
                case 7:
                    maMaille = "-7CADRES-7.37A8.46M";
                    break;
                case 8:
                    maMaille = "-8CADRES-8.37A9.46M";
                    break;
                case 9:
                    maMaille = "-9CADRES-9.37A10.46M";
                    break;
                case 10:
                    maMaille = "-10CADRES-10.37A11.46M";
                    break;
            }

            return maMaille;

        }

        public void clear()
        {
            // Each cell's own clear runs while the cell is still in the row; the collection is
            // emptied afterwards.
            foreach (MailleVolumeTec structuremaille in this.mailles)
            {
                structuremaille.clear();
            }
            this.mailles.Clear();
        }

        /// <summary>
        /// Passes the update to every cell in row order.
        /// </summary>
        public void majGC()
        {
            foreach (MailleVolumeTec mailleTec in this.mailles)
            {
                mailleTec.majGC();
            }
        }

        public void majPlinthe()
        {
            foreach (MailleVolumeTec mailleTec in this.mailles)
            {
                mailleTec.majPlinthe();
            }
        }

        /// <summary>
        /// Cells are copied through their own copier and appended in the same order. myStructure is
        /// not assigned here, so the copy needs a parent before GetMailleDevant or
        /// GetMailleDerriere can run on it.
        /// </summary>
        public StructureRowTec copier()
        {
            StructureRowTec _copie = new StructureRowTec();
            foreach (MailleVolumeTec _maille in this.mailles)
            {
                _copie.mailles.Add(_maille.copier());
            }
            _copie.cmLargeurMaille = this.cmLargeurMaille;
            _copie.Y1 = this.Y1;
            _copie.largeur = this.largeur;
            _copie.BlocCadre_Y = this.BlocCadre_Y;
            _copie.BlocCadreE_Y = this.BlocCadreE_Y;
            _copie.BlocMoise_Y = this.BlocMoise_Y;
            _copie.BlocMoiseR_Y = this.BlocMoiseR_Y;
            _copie.BlocDiago_Y = this.BlocDiago_Y;
            _copie.BlocDiago_Y2m = this.BlocDiago_Y2m;
            _copie.BlocAmarrageLong_Y = this.BlocAmarrageLong_Y;
            _copie.BlocGardeCorps_Y = this.BlocGardeCorps_Y;
            _copie.BlocGCTube_Y = this.BlocGCTube_Y;
            _copie.BlocGCClavetage_Y = this.BlocGCClavetage_Y;
            _copie.BlocDiago50_Y = this.BlocDiago50_Y;
            _copie.BlocPlinthe_Y = this.BlocPlinthe_Y;

            return _copie;
        }
    }
}
