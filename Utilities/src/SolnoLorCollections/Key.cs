namespace Utilities.SolnoLorCollections
{
    /// <summary>
    /// Gives the key under which a SolnoLorCollections holds an object
    /// </summary>
    public delegate objectID Key<objectID, myObject>(myObject item);
}
