/*
 * Stores snap blocks by name and answers lookups against them; an unknown name gives an empty or
 * default result rather than an error.
 */
using Noemi.Persistance;
using System.Collections.Generic;

namespace VALRATIA.Snap
{
    /// <summary>
	/// Description of bd_snap.
	/// </summary>
	public class bd_snap
    {
        /// <summary>
        /// str : ListBlocSnaps
        /// </summary>
        public SerializableDictionary<string, BlocSnaps> ListBlocSnaps;

        public bd_snap()
        {
            this.ListBlocSnaps = new SerializableDictionary<string, BlocSnaps>();

        }

        /// <summary>
        /// Returns every snap of the named block, or only those of the listed types; a null or
        /// empty type list means no filtering, and an unknown name yields an empty list.
        /// </summary>
        public List<Snap> getAllSnaps(string fname, List<string> lTypeSnap)
        {
            List<Snap> ls = new List<Snap>();
            if (this.ListBlocSnaps.ContainsKey(fname))
            {
                if (lTypeSnap == null || lTypeSnap.Count < 1)
                {
                    ls = this.ListBlocSnaps[fname].getAllSnaps();
                }
                else
                {
                    ls = this.ListBlocSnaps[fname].getAllSnaps(lTypeSnap);
                }

            }
            return ls;

        }

        /// <summary>
        /// Falls back to a new default Snap when the name is unknown.
        /// </summary>
        public Snap getSnapsInsertOrigine(string fname)
        {
            Snap s = new Snap();
            if (this.ListBlocSnaps.ContainsKey(fname))
            {
                s = this.ListBlocSnaps[fname].getSnapsInsertOrigine();
            }
            return s;
        }
    }
}
