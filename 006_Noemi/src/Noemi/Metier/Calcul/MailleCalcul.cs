/*
 * Models a row of mesh cells, each a dimension with flags for edge, structure and emptiness. The
 * list adds helpers that preset these flags, a total of the non-edge length, and a deep copy.
 */
using System;
using System.Collections.Generic;

namespace Noemi.Metier.Calcul
{
    public class ListMailleCalcul : List<MailleCalcul> 
    {
        /// <summary>
        /// Adds Dim for every cell not marked IsRive, including empty and non-structural ones. For
        /// example, edge 0.3 plus cells 1.2 and 1.35 gives 2.55.
        /// </summary>
        public double getLengthStruct
        {
            get
            {
                double lenth = 0;
                foreach(MailleCalcul mc in this)
                {
                    if (!mc.IsRive)
                        lenth += mc.Dim;
                }
                return Math.Round(lenth,2);
            }
        }

        /// <summary>
        /// None of the Add helpers set IsPoutre, and only AddRive sets IsRive.
        /// </summary>
        public void Add(double dim,bool isVide)
        {
            base.Add(new MailleCalcul() { IsVide = isVide, IsRive = false, IsStruct = false, Dim = dim });
        }
        public void Add(double dim,bool isStruct,bool isVide)
        {
            base.Add(new MailleCalcul() { IsVide = isVide, IsRive = false, IsStruct = isStruct, Dim = dim });
        }

        public void AddStruct(double dim)
        {
            base.Add(new MailleCalcul() { IsVide = false, IsRive = false, IsStruct = true, Dim = dim  });
        }

        public void AddRive(double dim)
        {
            base.Add(new MailleCalcul(){ IsVide = false,IsRive = true,IsStruct = false,Dim = dim});
        }

        /// <summary>
        /// Copies each cell, so flag or size changes on the copy leave this list untouched.
        /// </summary>
        public ListMailleCalcul copier()
        {
            ListMailleCalcul lmc = new ListMailleCalcul();
            foreach(MailleCalcul mc in this)
            {
                lmc.Add(mc.copier());
            }

            return lmc;
        }
        
    }

    public class MailleCalcul
    {
        private bool isRive = false;
        private bool isPoutre = false;
        private bool isStruct = false;
        private bool isVide = false;
        private double dim;

        public bool IsRive
        {
            get { return isRive; }
            set { isRive = value; }
        }
        public bool IsPoutre
        {
            get { return isPoutre; }
            set { isPoutre = value; }
        }
        public bool IsStruct
        {
            get { return isStruct; }
            set { isStruct = value; }
        }
        public bool IsVide
        {
            get { return isVide; }
            set { isVide = value; }
        }
        public double Dim
        {
            get { return dim; }
            set { dim = value; }
        }

        public MailleCalcul copier()
        {
            // Copies all five fields, including IsPoutre.
            return new MailleCalcul() {isRive = isRive,isPoutre = isPoutre,isStruct = isStruct,isVide = isVide,Dim = Dim };
        }
    }
}
