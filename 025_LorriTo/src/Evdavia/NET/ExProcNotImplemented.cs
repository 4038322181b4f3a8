/*
 * An exception whose message names the method or property, given as ProcName, that was called but
 * is not implemented.
 */
using System;
using Evdavia.NET;

namespace Evdavia.NET
{
    public class ExProcNotImplemented : System.ApplicationException
    {
        public ExProcNotImplemented(string ProcName) :
            base("The method or property " + ProcName + " has not been implemented.") { }
    }
}
