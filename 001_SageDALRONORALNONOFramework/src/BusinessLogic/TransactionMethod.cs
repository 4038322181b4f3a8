namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    /// <summary>
    /// Anonymous method template for transaction method <see cref="TransactionManager.RunNoReturn(TransactionMethodWithParam, TransactionParams, object)"/>
    /// </summary>
    public delegate void TransactionMethod();

    /// <summary>
    /// Anonymous method template for transaction method <see cref="TransactionManager.RunNoReturn(TransactionMethodWithParam, TransactionParams, object)"/>
    /// </summary>
    /// <param name="param">A parameter to the transaction method</param>
    public delegate void TransactionMethodWithParam(object param);
}
