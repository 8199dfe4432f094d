using System;
using System.Collections.Generic;
using System.Linq;

namespace Utilities.SolnoLorCollections
{
    [Serializable]
    public class SolnoLorList<T> : IABiDList<T>, IEnumerable<T>
    {
        int _nxtPos;
        T[] _t;
        public SolnoLorList() : this(10) { }
        public SolnoLorList(int capacity)
        {
            _t = new T[capacity];
            _nxtPos = 0;
        }
        public SolnoLorList(SolnoLorList<T> OldObj)
        {
            _t = new T[OldObj.Capacity];
            int i = 0;
            foreach (T item in OldObj)
            {
                _t[i] = item;
                i++;
            }
            _nxtPos = OldObj._nxtPos;
        }
        public int Add(T item)
        {
            if (_nxtPos == _t.Length) Array.Resize(ref _t, Math.Max(_t.Length * 2, 1));
            _t[_nxtPos++] = item;
            return _nxtPos - 1;
        }
        /// <summary>
        /// Add an existing list at the end of an SolnoLor list
        /// </summary>
        /// <param name="list">generic list</param>
        /// <returns>last index in the out list</returns>
        public int Append(SolnoLorList<T> list)
        {
            if (!(_nxtPos + list.Count < _t.Length))
                Array.Resize(ref _t, _t.Length + list.Count + 1);
            for(int lNdx = _nxtPos; lNdx < _nxtPos + list.Count; lNdx++)
            {
                _t[lNdx] = list[lNdx - _nxtPos];
            }
            _nxtPos = _nxtPos + list.Count;
            return _nxtPos - 1;
        }
        public int AddAt(T item, int index)
        {
            bool flag = false;
            /* The _nxtPos is different then the list element count
             * intend: allow array element to shift by adding or
             * remove a movement without shift problems.
             * So to add to the end past _nxtPos but less then _t.Length 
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
            if(_nxtPos > _t.Length)
                Array.Resize(ref _t, _nxtPos + 1);
            if (_nxtPos == _t.Length) Array.Resize(ref _t, Math.Max(_t.Length * 2, 1));
            int ndx = _nxtPos;
            do
            {
                if (ndx >= index && ndx != 0)
                {
                    _t[ndx] = _t[ndx - 1];
                    ndx--;
                }
                else
                {
                    flag = true;
                }
            } while (!flag);
            _t[index] = item;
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
                return _t.Length;
            }
        }
        public void Clear()
        {
            Array.Clear(_t, 0, _t.Length);
            _nxtPos = 0;
        }
        public void RemoveAt(int index)
        {
            if (index >= _nxtPos)
            {
                _nxtPos = index + 1;
            }
            if (_nxtPos >= _t.Length)
                Array.Resize(ref _t, _nxtPos + 1);
            if (chkNdx(index))
            {
                for (int i = index; i < _nxtPos; i++)
                    _t[i] = _t[i + 1];
                Array.Clear(_t, _nxtPos--, 1);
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
                if (chkNdx(index)) return _t[index];
                else throw new ArgumentOutOfRangeException();
            }
            set
            {
                if (chkNdx(index)) _t[index] = value;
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
            for (int i = 0; i < _nxtPos; i++) ary[i] = _t[i];
            return ary;
        }
        private bool chkNdx(int index)
        {
            return (index < _nxtPos && index >= 0);
        }
        // interface IEnum members

        public IEnumerator<T> GetEnumerator()
        {
            for (int i = 0; i < _nxtPos; i++) yield return _t[i];
        }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        internal void RemoveAll(int[] ndxs, int removeCnt)
        {
            #region eliminate elements
            int cnt = 0;
            int deL = 0;
            for (int i = 0; i < _nxtPos; i++)
            {
                if (cnt < removeCnt && i == ndxs[cnt])
                    cnt++;
                else
                {
                    _t[deL] = _t[i];
                    deL++;
                }

            }
            #endregion
            _nxtPos = _nxtPos - removeCnt;
            Array.Clear(_t, _nxtPos, removeCnt);
        }
    }
}
