using System;
using Utilities.SolnoLorCollections;

namespace Utilities.ABiDCollections
{
    /// <summary>
    /// The name under which CylaTor knows SolnoLorList
    /// </summary>
    [Serializable]
    public class ABiDList<T> : SolnoLorList<T> { }
}
