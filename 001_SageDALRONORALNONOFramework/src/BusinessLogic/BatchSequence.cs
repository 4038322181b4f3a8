namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    /// <summary>
    /// The position of an item within a batch.
    /// </summary>
    public enum BatchSequence : int
    {
        None = 0,
        First = 1,
        Middle = 2,
        Last = 3
    }
}
