/*
 * Exception that carries a ValidationProblemList and serializes it alongside the base exception
 * data; its Message is rebuilt on each read by joining the problem messages in list order.
 */
using System;
using System.Runtime.Serialization;
using System.Text;

namespace Sage.DALRONO.RALNONO.Framework.DataTypes
{
    /// <summary>
    /// Thrown when validation produced problems; the message joins all problem messages.
    /// </summary>
    [Serializable]
    public sealed class ValidationException : FrameworkException
    {
        private readonly ValidationProblemList m_problemList;

        /// <summary>
        /// No message is passed to the base; Message is computed from the list instead.
        /// </summary>
        public ValidationException(ValidationProblemList problemList)
        {
            m_problemList = problemList;
        }

        public ValidationException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            // The key must match the one written in GetObjectData, or GetValue throws and
            // deserialization fails.
            m_problemList = (ValidationProblemList)info.GetValue("ProblemList", typeof(ValidationProblemList));
        }

        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            info.AddValue("ProblemList", m_problemList, typeof(ValidationProblemList));
        }

        public ValidationProblemList ProblemList
        {
            get { return m_problemList; }
        }

        public override string Message
        {
            get
            {
                StringBuilder builder = new StringBuilder();
                foreach (ValidationProblem problem in ProblemList)
                {
                    // A separator is added only after text exists, so problems A and B give A,
                    // CRLF, B, with no leading or trailing break.
                    if (builder.Length != 0)
                    {
                        builder.Append("\r\n");
                    }
                    builder.Append(problem.Message);
                }
                return builder.ToString();
            }
        }
    }
}
