// Stand-in for the host accounting program's LorriTo.Common.SimplyException: the base of the program's
// own exceptions.
using System;
using System.Runtime.Serialization;

namespace LorriTo.Common
{
    [Serializable]
    public class SimplyException : Exception
    {
        public SimplyException()
        {
        }

        public SimplyException(string message)
            : base(message)
        {
        }

        protected SimplyException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
