using System.Collections.Generic;

namespace Utilities.SolnoLorCollections
{
    /// <summary>
    /// An indexed list that grows as items are added
    /// </summary>
    public interface IABiDList<T> : IEnumerable<T>
    {
        int Add(T item);
        int AddAt(T item, int index);
        int Count { get; }
        void Clear();
        void RemoveAt(int index);
        T this[int index] { get; set; }
    }
}
