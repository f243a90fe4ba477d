/*
 * Stores named profiles, each a list of om_Piece items with an image and a sorting flag, and
 * persists the collection as XML. ListeProfil wraps the list with name-based lookup, an existence
 * test, deletion and union, and reads or writes the whole file through XmlSerializer. Profil
 * offers copying and piece-reference lookup. Profiles are matched by exact, case-sensitive name
 * equality.
 */
using Noemi.Metier;
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Serialization;

namespace Noemi.Utilitaires
{
    public class ListeProfil
    {
        public List<Profil> listeProfil;

        public ListeProfil()
        {
            this.listeProfil = new List<Profil>();
        }

        /// <summary>
        /// Copies the references into a new list, so later adds or removes on either list do not
        /// affect the other.
        /// </summary>
        public ListeProfil(List<Profil> liste)
        {
            this.listeProfil = new List<Profil>();
            foreach (Profil p in liste)
            {
                this.listeProfil.Add(p);
            }
        }

        /// <summary>
        /// Unlike ecrireProfils, any failure, such as a missing or malformed file, returns null
        /// instead of throwing, so callers must test the result.
        /// </summary>
        public static ListeProfil lireProfils(string filePath)
        {
            try
            {
                XmlSerializer mySerializer =
                    new XmlSerializer(typeof(ListeProfil));

                using (StreamReader reader = new StreamReader(filePath))
                {
                    // Call the Deserialize method and cast to the object type.
                    return (ListeProfil)mySerializer.Deserialize(reader);
                }
            }
            catch (Exception)
            {
                return null;
            }
        }


        public static void ecrireProfils(string filePath, ListeProfil saveProfils)
        {
            try
            {
                // Create an XmlSerializer to serialize the data
                // to an XML file.
                XmlSerializer mySerializer =
                    new XmlSerializer(typeof(ListeProfil));
                // To write to a file, create a StreamWriter object.

                using (StreamWriter streamWriter = new StreamWriter(filePath))
                {
                    mySerializer.Serialize(streamWriter, saveProfils);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Scans the whole list without stopping, so if names repeat, the last matching profile is
        /// returned; the result is null when none match.
        /// </summary>
        internal Profil find(string nomProfil)
        {
            Profil trouve = null;
            foreach (Profil profil in this.listeProfil)
            {
                if (profil.nom.Equals(nomProfil))
                {
                    trouve = profil;
                }
            }

            return trouve;
        }

        public bool isProfilExist(string nomProfil)
        {
            bool res = false;
            foreach (Profil profil in this.listeProfil)
            {
                res = res || profil.nom.Equals(nomProfil);
            }
            return res;
        }

        /// <summary>
        /// Returns a new list holding this list's profiles followed by those of liste, keeping
        /// duplicates by name; neither input list is modified.
        /// </summary>
        public ListeProfil union(ListeProfil liste)
        {
            ListeProfil listU = new ListeProfil(this.listeProfil);

            foreach (Profil profil in liste.listeProfil)
            {
                listU.listeProfil.Add(profil);
            }


            return listU;
        }

        /// <summary>
        /// Removes a single profile, the last one whose name matches; nothing happens when none
        /// match.
        /// </summary>
        public void delete(String profil)
        {
            Profil res = null;
            foreach (Profil p in this.listeProfil)
            {
                if (p.nom.Equals(profil))
                {
                    res = p;
                }
            }
            if (res != null)
            {
                this.listeProfil.Remove(res);
            }
        }
    }

    public class Profil
    {
        public String nom;
        public List<om_Piece> listePiece;
        public String imageProfil;
        /// <summary>
        /// Defaults to true both here and in the full constructor, so a deserialized profile
        /// without this element keeps true.
        /// </summary>
        public bool triPerso = true;

        public Profil()
        {
        }

        public Profil(String nom, List<om_Piece> listePiece, String imageProfil)
        {
            this.nom = nom;
            this.imageProfil = imageProfil;
            this.listePiece = new List<om_Piece>();
            this.triPerso = true;
            foreach (om_Piece p in listePiece)
            {
                this.listePiece.Add(p);
            }
        }

        public Profil copier()
        {
            // The copy gets its own piece list with the same elements. triPerso is carried over
            // explicitly because the constructor resets it to true.
            return new Profil(this.nom, this.listePiece, this.imageProfil){triPerso = this.triPerso};
        }

        /// <summary>
        /// Overwrites the name and image, but appends newProfil's pieces to the current list
        /// instead of replacing it, and leaves triPerso as it was.
        /// </summary>
        public void changerValue(Profil newProfil)
        {
            this.nom = newProfil.nom;
            this.imageProfil = newProfil.imageProfil;
            foreach (om_Piece piece in newProfil.listePiece)
            {
                this.listePiece.Add(piece);
            }
        }

        public bool containRef(String pieceRef)
        {
            bool isContenue = false;
            // Stops at the first piece whose Reference equals pieceRef; an empty list gives false.
            for (int i = 0; i < this.listePiece.Count && !isContenue; i++)
            {
                isContenue = this.listePiece[i].Reference == pieceRef;
            }

            return isContenue;
        }

        public List<om_Piece> copierList()
        {
            List<om_Piece> res = new List<om_Piece>();
            foreach (om_Piece p in this.listePiece)
            {
                res.Add(p);
            }
            return res;
        }
    }
}
