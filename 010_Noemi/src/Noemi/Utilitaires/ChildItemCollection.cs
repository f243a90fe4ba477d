/*
 * Wraps a List so that each item's parent link follows its membership. Every path that puts a
 * non-null item in sets its parent to the owner given at construction, and the removal paths reset
 * it to null. Null items may be stored and are left untouched. Reads, searches, copying and
 * enumeration go straight to the inner list.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// P must be a reference type so the parent can be cleared to null; T must expose a settable
    /// parent of type P through IChildItem.
    /// </summary>
    public class ChildItemCollection<P, T> :
        IList<T> where P : class where T : IChildItem<P>
    {
        private P _parent;
        private IList<T> _collection;

        public ChildItemCollection(P parent)
        {
            _parent = parent;
            _collection = new List<T>();
        }

        /// <summary>
        /// Items are added one by one through Add so each one gets the parent. The given list is
        /// read but not kept, so later changes to it do not reach this collection.
        /// </summary>
        public ChildItemCollection(P parent, IList<T> collection)
        {
            _parent = parent;
            _collection = new List<T>();

            foreach (T item in collection) { Add(item); }
        }

        #region IList<T> Members

        public int IndexOf(T item)
        {
            return _collection.IndexOf(item);
        }

        public void Insert(int index, T item)
        {
            if (item != null)
            {
                item.parent = _parent;
            }

            _collection.Insert(index, item);
        }

        /// <summary>
        /// The item is read before removal so its parent can be cleared afterwards; an index out of
        /// range throws before anything changes.
        /// </summary>
        public void RemoveAt(int index)
        {
            T item = _collection[index];
            _collection.RemoveAt(index);

            if (item != null)
            {
                item.parent = null;
            }
        }

        public T this[int index]
        {
            get
            {
                return _collection[index];
            }
            set
            {
                // The replaced item is fetched first. The new value gets the parent before it is
                // stored, and the old item is detached afterwards.
                T oldItem = _collection[index];

                if (value != null)
                {
                    value.parent = _parent;
                }

                _collection[index] = value;

                if (oldItem != null)
                {
                    oldItem.parent = null;
                }
            }
        }

        #endregion

        #region ICollection<T> Members

        public void Add(T item)
        {
            if (item != null)
            {
                item.parent = _parent;
            }

            _collection.Add(item);
        }

        public void Add(T item, int index)
        {
            if (item != null)
            {
                item.parent = _parent;
            }

            _collection.Insert(index, item);
        }

        public void AddFirst(T item)
        {
            if (item != null)
            {
                item.parent = _parent;
            }

            _collection.Insert(0, item);
        }

        public void Clear()
        {
            // Parents are cleared before the list is emptied, because afterwards the items could
            // no longer be reached.
            foreach (T item in _collection)
            {
                if (item != null)
                {
                    item.parent = null;
                }
            }

            _collection.Clear();
        }

        public bool Contains(T item)
        {
            return _collection.Contains(item);
        }

        public void CopyTo(T[] array, int arrayIndex)
        {
            _collection.CopyTo(array, arrayIndex);
        }

        public int Count
        {
            get
            {
                return _collection.Count;
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return _collection.IsReadOnly;
            }
        }

        public bool Remove(T item)
        {
            bool ret = _collection.Remove(item);

            if (item != null)
            {
                item.parent = null;
            }

            return ret;
        }

        #endregion

        #region IEnumerable<T> Members

        /// <summary>
        /// Hands out the inner list's enumerator, so changing the collection during a foreach
        /// throws InvalidOperationException.
        /// </summary>
        public IEnumerator<T> GetEnumerator()
        {
            return _collection.GetEnumerator();
        }

        #endregion

        #region IEnumerable Members

        IEnumerator IEnumerable.GetEnumerator()
        {
            return ((IEnumerable)_collection).GetEnumerator();
        }

        #endregion


    }


}
