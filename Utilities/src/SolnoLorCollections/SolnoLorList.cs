using System;
using System.Collections.Generic;
using System.Linq;

namespace Utilities.SolnoLorCollections
{
    [Serializable]
    public class SolnoLorList<T> : IABiDList<T>, IEnumerable<T>
    {
        int _nxtPos;
        T[] _items;
        public SolnoLorList() : this(10) { }
        public SolnoLorList(int capacity)
        {
            _items = new T[capacity];
            _nxtPos = 0;
        }
        public SolnoLorList(SolnoLorList<T> OldObj)
        {
            _items = new T[OldObj.Capacity];
            int i = 0;
            foreach (T item in OldObj)
            {
                _items[i] = item;
                i++;
            }
            _nxtPos = OldObj._nxtPos;
        }
        public int Add(T item)
        {
            if (_nxtPos == _items.Length) Array.Resize(ref _items, Math.Max(_items.Length * 2, 1));
            _items[_nxtPos++] = item;
            return _nxtPos - 1;
        }
        /// <summary>
        /// Add an existing list at the end of an SolnoLor list
        /// </summary>
        /// <param name="list">generic list</param>
        /// <returns>last index in the out list</returns>
        public int Append(SolnoLorList<T> list)
        {
            if (!(_nxtPos + list.Count < _items.Length))
                Array.Resize(ref _items, _items.Length + list.Count + 1);
            for(int lNdx = _nxtPos; lNdx < _nxtPos + list.Count; lNdx++)
            {
                _items[lNdx] = list[lNdx - _nxtPos];
            }
            _nxtPos = _nxtPos + list.Count;
            return _nxtPos - 1;
        }
        public int AddAt(T item, int index)
        {
            bool done = false;
            /* The _nxtPos is different then the list element count
             * intend: allow array element to shift by adding or
             * remove a movement without shift problems.
             * So to add to the end past _nxtPos but less then _items.Length 
             * is wise.
             * If you add at the end with obove indexing problems the list 
             * will grow (double capacity by); if not near boundary then
             * with advancing capacity expand the
             * over the index _nxtPos is redefined at the index.
             */
            if (index > _nxtPos)
            {
                _nxtPos = index;
            }
            if(_nxtPos > _items.Length)
                Array.Resize(ref _items, _nxtPos + 1);
            if (_nxtPos == _items.Length) Array.Resize(ref _items, Math.Max(_items.Length * 2, 1));
            int ndx = _nxtPos;
            do
            {
                if (ndx >= index && ndx != 0)
                {
                    _items[ndx] = _items[ndx - 1];
                    ndx--;
                }
                else
                {
                    done = true;
                }
            } while (!done);
            _items[index] = item;
            _nxtPos++;
            return _nxtPos - 1;
        }
        public int Count
        {
            get
            {
                return _nxtPos;
            }
        }
        public int Capacity
        {
            get
            {
                return _items.Length;
            }
        }
        public void Clear()
        {
            Array.Clear(_items, 0, _items.Length);
            _nxtPos = 0;
        }
        public void RemoveAt(int index)
        {
            if (index >= _nxtPos)
            {
                _nxtPos = index + 1;
            }
            if (_nxtPos >= _items.Length)
                Array.Resize(ref _items, _nxtPos + 1);
            if (chkNdx(index))
            {
                for (int i = index; i < _nxtPos; i++)
                    _items[i] = _items[i + 1];
                Array.Clear(_items, _nxtPos--, 1);
            }
            else throw new ArgumentOutOfRangeException();
        }
        public void Replace(int index, T item)
        {
            RemoveAt(index);
            AddAt(item, index);
        }
        public T this[int index]
        {
            get
            {
                if (chkNdx(index)) return _items[index];
                else throw new ArgumentOutOfRangeException();
            }
            set
            {
                if (chkNdx(index)) _items[index] = value;
                else throw new ArgumentOutOfRangeException();
            }
        }
        /// <summary>
        /// uses Count field to resize array
        /// </summary>
        /// <returns>Array</returns>
        public T[] ToNewArray()
        {
            T[] ary = new T[_nxtPos];
            for (int i = 0; i < _nxtPos; i++) ary[i] = _items[i];
            return ary;
        }
        private bool chkNdx(int index)
        {
            return (index < _nxtPos && index >= 0);
        }
        // interface IEnum members

        public IEnumerator<T> GetEnumerator()
        {
            for (int i = 0; i < _nxtPos; i++) yield return _items[i];
        }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        internal void RemoveAll(int[] ndxs, int removeCnt)
        {
            #region eliminate elements
            int cnt = 0;
            int kept = 0;
            for (int i = 0; i < _nxtPos; i++)
            {
                if (cnt < removeCnt && i == ndxs[cnt])
                    cnt++;
                else
                {
                    _items[kept] = _items[i];
                    kept++;
                }

            }
            #endregion
            _nxtPos = _nxtPos - removeCnt;
            Array.Clear(_items, _nxtPos, removeCnt);
        }
    }
}
