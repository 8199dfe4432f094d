using System;
using System.Collections.Generic;
using System.Linq;

namespace Utilities.SolnoLorCollections
{
    [Serializable]
    public class SolnoLorCollections<objectID,myObject> : IEnumerable<myObject>
    {
        private SolnoLorList<myObject> _collection = null;
        private Key<objectID, myObject> _keyDel = null;
        private Dictionary<objectID, int> _ndxKey = null;
        bool _revSort, _useSort;
        private int[] _ndxSort;
        bool _useFilt;
        private int[] _ndxFilt;
        bool _useSortFilt;
        private int[] _ndxSortFilt;
        private string tagReference;

        //ctors
        public SolnoLorCollections(Key<objectID, myObject> del)
        {
            _collection = new SolnoLorList<myObject>();
            _ndxKey = new Dictionary<objectID, int>();
            _useSort = false;
            _useFilt = false;
            _useSortFilt = false;
            _keyDel = del;
        }
        public SolnoLorCollections(Key<objectID, myObject> del, string CollectionTag)
        {
            _collection = new SolnoLorList<myObject>();
            _ndxKey = new Dictionary<objectID, int>();
            _useSort = false;
            _useFilt = false;
            _useSortFilt = false;
            _keyDel = del;
            TagReference = CollectionTag;
        }

        /// <summary>
        /// A character reference name
        /// </summary>
        public string TagReference
        {
            get { return tagReference; }
            set { tagReference = value; }
        }

        //Add (myObject value)
        public void Add(myObject item)
        {
            _ndxKey.Add(_keyDel(item), _collection.Add(item));
        }
        //AddAt(myObject value, ndx)
        public void AddAt(myObject item, int index)
        {
            _collection.AddAt(item, index);
            RebuildKeyIndex();
        }
        //Clear()
        public void Clear()
        {
            _collection.Clear();
            _ndxKey.Clear();
            DisableSortFilt();
        }
        //ContainsKey(object key)
        public bool ContainsKey(objectID key)
        {
            return _ndxKey.ContainsKey(key);
        }
        //Count
        public int Count
        {
            get
            {
                return _collection.Count;
            }
        }
        //Item(object key)
        public myObject this[objectID key]
        {
            get
            {
                return _collection[_ndxKey[key]];
            }
        }
        /// <summary>
        /// True if the collection is sorted
        /// </summary>
        public bool IsSorted
        {
            get
            {
                return _useSort;
            }
        }
        //IsFiltered
        /// <summary>
        /// true if the collection is filtered
        /// </summary>
        public bool IsFiltered
        {
            get
            {
                return _useFilt;
            }
        }
        //IsSortedAndFiltered
        /// <summary>
        /// true if the collection is sorted and filtered
        /// </summary>
        public bool IsSortedAndFiltered
        {
            get
            {
                return _useSortFilt;
            }
        }
        //TrueForAll(method(x, y, ...)
        public bool TrueForAll(Predicate<myObject> pred)
        {
            foreach (myObject obj in _collection)
                if (!pred(obj)) return false;
            return true;
        }
        //ActionAll
        public void ActionAll(Action<myObject> act)
        {
            foreach (myObject obj in _collection)
                act(obj);
        }
        //ActionIf
        public void ActionIf(Predicate<myObject> pred, Action<myObject> act)
        {
            foreach (myObject obj in _collection)
                if (pred(obj))
                    act(obj);
        }
        //RemoveByKey(object key)
        public bool Remove(objectID key)
        {
            if (ContainsKey(key))
            {
                _collection.RemoveAt(_ndxKey[key]);
                RebuildKeyIndex();
                return true;
            }
            else return false;
        }

        /// <summary>
        /// removes a row and sets object at that location
        /// </summary>
        /// <param name="index">index to row</param>
        /// <param name="newItem">new item to place at index</param>
        public void Replace(int index, myObject newItem)
        {
            _collection.Replace(index,newItem);            
            RebuildKeyIndex();
        }

        //RemoveIf(method(x, y, ...)
        /// <summary>
        /// removes matching items from the collection function returns number of items stripped
        /// </summary>
        /// <param name="pred">a predictate method to remove if</param>
        /// <returns></returns>
        public int RemoveIf(Predicate<myObject> pred)
        {
            DisableSortFilt();
            int cnt = 0;
            int[] rmvNdxs = new int[_collection.Count];
            for(int i = 0; i < _collection.Count; i++)
            {
                if(pred(_collection[i]))
                    rmvNdxs[cnt++] = i;
            }
            _collection.RemoveAll(rmvNdxs, cnt);
            RebuildKeyIndex();
            return cnt;
        }
        //RebuildKeyIndex()
        /// <summary>
        /// Normally this function will be called from remove functions
        /// Used to refresh a key val map collection and implements the
        /// Key del Method to produce the values
        /// If you have a sorted list you should rebuild the key index after sorting the
        /// main collection to make sure the sorted collection indexes resolve the
        /// proper items in the collection
        /// </summary>
        public void RebuildKeyIndex()
        {
            _ndxKey.Clear();
            for (int i = 0; i < _collection.Count; i++)
            {
                _ndxKey.Add(_keyDel(_collection[i]), i);
            }
            DisableSortFilt();
        }

        /// <summary>
        /// Useful if you are trying to reverse a column sorted from ascending to 
        /// descending.  Acts as a toggle alleviating need to recalculate sort then 
        /// filter whenever you want to switch direction of the sort order.
        /// Call after sort / filter calls.
        /// </summary>
        public void ReverseSort()
        {
            _revSort = !_revSort;
        }
        //DisableSort()
        /// <summary>
        /// Removes sort 
        /// NOTE: does not clear sortIndex 
        /// IE - can reenable sort without performing sort operation
        /// </summary>
        public void DisableSort()
        {
            _useSort = false;
        }
        //DisableFilter()
        /// <summary>
        /// removes filter
        /// </summary>
        public void DisableFilter()
        {
            _useFilt = false;
        }
        //DisableSortFilt()
        /// <summary>
        /// Unchecks all sort and filter flags
        /// </summary>
        public void DisableSortFilt()
        {
            _useSort = false;
            _useFilt = false;
            _useSortFilt = false;
            _revSort = false;
        }

        // for one combined operation
        // otherwise:
        // run sort function
        // then run filter function

        /// <summary>
        /// combines a sort an filter command line sort / filter (separate) commands to produce may combinatory
        /// derivations (sorted and filted)
        /// </summary>
        /// <param name="comp"></param>
        /// <param name="pred"></param>
        public void SortAndFilter(Comparison<myObject> comp, Predicate<myObject> pred)
        {
            SortAndFilter(MakeSortIndex(comp), MakeFilterIndex(pred));
        }
        /// <summary>
        /// sort sorted filtered collection
        /// </summary>
        /// <param name="sortNdx"></param>
        /// <param name="filtNdx"></param>
        private void SortAndFilter(int[] sortNdx, int[] filtNdx)
        {
            int[] sortFilt = new int[filtNdx.Length];
            int cnt = 0;
            for (int i = 0; i < sortNdx.Length; i++)
                for (int j = 0; j < filtNdx.Length; j++)
                {
                    if (sortNdx[i] == filtNdx[j])
                        sortFilt[cnt++] = sortNdx[i];
                }
            DisableSortFilt();
            _useSortFilt = true;
            _ndxSortFilt = sortFilt;
        }

        /// <summary>
        /// Uses a delegate method to maintain a sort order of the collection
        /// </summary>
        /// <param name="comp"></param>
        public void Sort(Comparison<myObject> comp)
        {
            _ndxSort = MakeSortIndex(comp);
            DisableSortFilt();
            _useSort = true;
        }
        /// <summary>
        /// only show items that pass the filter represented my the predicate method
        /// </summary>
        /// <param name="pred"></param>
        public void Filter(Predicate<myObject> pred)
        {
            _ndxFilt = MakeFilterIndex(pred);
            DisableSortFilt();
            _useFilt = true;
        }

        /// <summary>
        /// enumerate logic decides according to which sort / filters are applied what is
        /// enumerated through
        /// 
        /// will enumerate sorted and filtered collections too
        /// </summary>
        /// <returns></returns>
        public IEnumerator<myObject> GetEnumerator()
        {
            if (_useSort)
            {
                if (_revSort)
                {
                    for (int i = _ndxSort.Length - 1; i >= 0; i--)
                        yield return _collection[_ndxSort[i]];
                }
                else
                {
                    for (int i = 0; i < _ndxSort.Length; i++)
                        yield return _collection[_ndxSort[i]];
                }
            }
            else if (_useFilt)
            {
                for (int i = 0; i < _ndxFilt.Length; i++)
                    yield return _collection[_ndxFilt[i]];
            }
            else if (_useSortFilt)
            {
                if (_revSort)
                {
                    for (int i = _ndxSortFilt.Length - 1; i >= 0; i--)
                        yield return _collection[_ndxSortFilt[i]];
                }
                else
                {
                    for (int i = 0; i < _ndxSortFilt.Length; i++)
                        yield return _collection[_ndxSortFilt[i]];
                }
            }
            else
            {
                for (int i = 0; i < _collection.Count; i++)
                    yield return _collection[i];
            }
        }

        public void InsertAfter(objectID ndx)
        {
        }
        /// <summary>
        /// Defers to iterator version of get enumerator
        /// </summary>
        /// <returns></returns>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// uses a method to determine the sort order
        /// </summary>
        /// <param name="comp"></param>
        /// <returns></returns>
        private int[] MakeSortIndex(Comparison<myObject> comp)
        {
            int len = _collection.Count;
            int[] order = new int[len];
            for (int i = 0; i < order.Length; i++) order[i] = i;
            Array.Sort(order, (x, y) => comp(_collection[x], _collection[y]));
            return order;
        }

        /// <summary>
        /// uses a predicate method to filter the collection with hooks
        /// </summary>
        /// <param name="pred"></param>
        /// <returns></returns>
        private int[] MakeFilterIndex(Predicate<myObject> pred)
        {
            SolnoLorList<int> list = new SolnoLorList<int>();
            int cnt = 0;
            foreach (myObject obj in _collection)
            {
                if (pred(obj)) list.Add(cnt);
                cnt++;
            }
            return list.ToNewArray();
        }
    }
}
