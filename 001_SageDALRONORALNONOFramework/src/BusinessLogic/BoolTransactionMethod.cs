namespace Sage.DALRONO.RALNONO.Framework.BusinessLogic
{
    /// <summary>
    /// Anonymous method template for transaction method <see cref="TransactionManager.RunBoolIgnoreLockTimeout(BoolTransactionMethodWithParam, TransactionParams, object)"/>
    /// </summary>
    /// <returns>True if inputs are valid after the transaction method is finished</returns>
    public delegate bool BoolTransactionMethod();

    /// <summary>
    /// Anonymous method template for transaction method <see cref="TransactionManager.RunBoolIgnoreLockTimeout(BoolTransactionMethodWithParam, TransactionParams, object)"/>
    /// </summary>
    /// <param name="param">A parameter to the transaction method</param>
    /// <returns>True if no exception is throw during the transaction method run</returns>
    public delegate bool BoolTransactionMethodWithParam(object param);
}
