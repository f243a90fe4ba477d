/*
 * Describes the tarpaulin, coupler and anchoring options and counts the couplers they need.
 * Amarrage builds the option lists from translated resource strings in its constructor and holds
 * the chosen option of each kind. calculNombreNC turns the chosen tarpaulin type and two heights
 * into a coupler count. Only the selections and numAmarrageChoix take part in XML serialization;
 * the option lists are XmlIgnore and are rebuilt by the constructor on every new instance.
 * initBacheAlsazoV2 swaps the tarpaulin list afterwards, and copier duplicates both the selections
 * and the lists.
 */
using System;
using System.Reflection;
using System.Resources;
using System.Xml.Serialization;
using System.Collections.Generic;
using Noemi.DXF;

namespace Noemi.Metier
{
    public class TypeBache
    {
        ///<summary>Identifiant de la Protection</summary>
        public string idp { get; set; }
        ///<summary>Nom de la Protection</summary>
        public string nomp { get; set; }
        ///<summary>Espacement des traverse de la Protection</summary>
        public int distance { get; set; }

        public TypeBache() { }
        public TypeBache(string id, string nom, int distance)
        {
            idp = id;
            nomp = nom;
            this.distance = distance;
        }

    }

    /// <summary>
    /// Coupler option; reference holds the part reference passed in by the constructor calls in
    /// Amarrage.
    /// </summary>
    public class TypeRaccord
    {
        public string idp { get; set; }
        ///<summary>Nom de la Protection</summary>
        public string nomp { get; set; }

        public string reference { get; set; }

        public TypeRaccord() { }
        public TypeRaccord(string id, string nom, string reference)
        {
            idp = id;
            nomp = nom;
            this.reference = reference;
        }
              

        /// <summary>
        /// Field-by-field copy. It is internal, so it can only be called from inside the assembly.
        /// </summary>
        internal TypeRaccord copier()
        {
            TypeRaccord typeRaccord = new TypeRaccord();
            typeRaccord.idp = this.idp;
            typeRaccord.nomp = this.nomp;
            typeRaccord.reference = this.reference;
            return typeRaccord;
        }
    }

    public class TypeAmarrage
    {
        public string idp { get; set; }
        ///<summary>Nom de la Protection</summary>
        public string nomp { get; set; }

        public string reference { get; set; }

        public TypeAmarrage() { }
        public TypeAmarrage(string id, string nom, string reference)
        {
            idp = id;
            nomp = nom;
            this.reference = reference;
        }
    }

    public class Amarrage
    {
        /// <summary>
        /// Chosen options. typeBache must be set before calculNombreNC is called, because it reads
        /// typeBache.idp and typeBache.distance without a null check.
        /// </summary>
        public TypeBache typeBache;
        public TypeAmarrage typeAmarrage;
        public TypeRaccord typeRaccord;

        /// <summary>
        /// The lists of choices are left out of the XML, so a saved Amarrage keeps only its
        /// selections. A deserialized one gets the default lists from its constructor.
        /// </summary>
        [XmlIgnore]
        public List<TypeBache> listeTypeBache = new List<TypeBache>(); 

        [XmlIgnore]
        public List<TypeRaccord> listeTypeRaccord = new List<TypeRaccord>();

        [XmlIgnore]
        public List<TypeAmarrage> listeTypeAmarrage = new List<TypeAmarrage>();

        /// <summary>
        /// Returned unchanged by calculNombreNC when the tarpaulin type is aDeterminer.
        /// </summary>
        public int numAmarrageChoix;
        private ResourceManager maRM;

        public Amarrage()
        {
            // Each GetString returns the label in the current UI culture. The ids stay fixed, and
            // the ids are what calculNombreNC tests.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            listeTypeBache.Add(new TypeBache("aucun", maRM.GetString("Aucun"), 0));
            listeTypeBache.Add(new TypeBache("aDeterminer", maRM.GetString("ADeterminer"), 0));
            listeTypeBache.Add(new TypeBache("nonBache", maRM.GetString("EchafNonBach"), 4));
            listeTypeBache.Add(new TypeBache("bache", maRM.GetString("EchafBach"), 2));

            listeTypeRaccord.Add(new TypeRaccord("raccord1", maRM.GetString("Raccord1"), "018510-8"));
            listeTypeRaccord.Add(new TypeRaccord("raccord2", maRM.GetString("Raccord2"), "190049-7"));

            listeTypeAmarrage.Add(new TypeAmarrage("demiMoise", maRM.GetString("demi_moise"), ""));
            // These three labels are literal strings rather than resource lookups, so they do not
            // change with the culture.
            listeTypeAmarrage.Add(new TypeAmarrage("buteCale", "Butonnage avec tube + cale bois", ""));
            listeTypeAmarrage.Add(new TypeAmarrage("buteEmbase", "Butonnage avec embase", ""));
            listeTypeAmarrage.Add(new TypeAmarrage("traverse", "Traverse d'amarrage", ""));

        }
        /// <summary>
        /// Replaces the tarpaulin options with the AlsazoV2 set. It drops aDeterminer and adds
        /// the two net options, each with spacing 2. Coupler and anchor options stay as they are.
        /// </summary>
        public void initBacheAlsazoV2()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            // A new list replaces the old one instead of clearing it. typeBache is left as it was,
            // so it can still point to an entry that is no longer listed, such as aDeterminer.
            listeTypeBache = new List<TypeBache>();
            listeTypeBache.Add(new TypeBache("aucun", maRM.GetString("Aucun"), 0));
            listeTypeBache.Add(new TypeBache("nonBache", maRM.GetString("EchafNonBach"), 4));
            listeTypeBache.Add(new TypeBache("bache", maRM.GetString("EchafBach"), 2));
            listeTypeBache.Add(new TypeBache("filet", maRM.GetString("FiletPoros"), 2));
            listeTypeBache.Add(new TypeBache("filet50", maRM.GetString("FiletPoros50"), 2));
        }

        /// <summary>
        /// Starts 2 above the lower floor and adds two couplers per step of typeBache.distance
        /// while the running height stays at or below hauteurHelicrab. Example with floor 1, top 10
        /// and nonBache (distance 4): h = 3 gives 2 couplers and h = 7; that gives 4 and h = 11,
        /// which stops the loop, so the result is 4. With bache (distance 2), the same heights give
        /// 8. aucun and any other id return 0; aDeterminer returns numAmarrageChoix.
        /// </summary>
        public int calculNombreNC(float hauteurHelicrab, float hauteurPlancherBas)
        {
            int nbrRaccord = 0;
            // Contains also matches filet50. Every entry that reaches the loop needs a positive
            // distance, since a distance of 0 would never raise h; the lists give these entries 2
            // or 4.
            if ((typeBache.idp == "nonBache") || (typeBache.idp == "bache") || typeBache.idp.Contains("filet"))
            {
                float h = hauteurPlancherBas + 2f;
                while (h <= hauteurHelicrab)
                {
                    h += typeBache.distance;
                    nbrRaccord += 2;
                }
            }
            else if (typeBache.idp == "aDeterminer")
            {
                nbrRaccord = numAmarrageChoix;
            }

            return nbrRaccord;
        }

        public Amarrage copier()
        {
            // The new instance first builds the default lists in its constructor. Those are then
            // replaced by copies of this object's lists, so an AlsazoV2 list carries over.
            Amarrage amarrByAMarrageClone = new Amarrage();
            amarrByAMarrageClone.numAmarrageChoix = this.numAmarrageChoix;
            // The selections are shared references, not copies. The lists are new List objects
            // that hold the same option instances.
            amarrByAMarrageClone.typeBache = this.typeBache;
            amarrByAMarrageClone.typeRaccord = this.typeRaccord;
            amarrByAMarrageClone.typeAmarrage = this.typeAmarrage;
            amarrByAMarrageClone.listeTypeBache = new List<TypeBache>(this.listeTypeBache);
            amarrByAMarrageClone.listeTypeRaccord = new List<TypeRaccord>(this.listeTypeRaccord);
            amarrByAMarrageClone.listeTypeAmarrage = new List<TypeAmarrage>(this.listeTypeAmarrage);
            return amarrByAMarrageClone;
        }
    }
}
