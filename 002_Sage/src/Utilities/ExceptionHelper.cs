/*
 * Builds a readable error report from an exception after unwrapping reflection wrappers. It
 * appends the exception message, one level of inner message and the stack trace. Each part is
 * formatted through string resources and followed by a blank line.
 */
using System;
using System.Reflection;
using Sage.Utilities.Properties;

namespace Sage.Utilities
{
    public static class ExceptionHelper
    {
        public static string FormatMessage(Exception e)
        {
            return FormatMessage(Resources.ErrorUnhandledException, e);
        }

        public static string FormatMessage(string message, Exception e)
        {
            // Strips any chain of TargetInvocationException, so an error thrown inside a reflected
            // call is reported instead of its wrapper. A null exception leaves message unchanged.
            e = GetRealException(e);
            if (e != null)
            {
                // A null or empty heading gets no separator, and a null message concatenates as
                // empty.
                if (!string.IsNullOrEmpty(message))
                {
                    message += Environment.NewLine + Environment.NewLine;
                }
                message += string.Format(Resources.ErrorMessage, e.Message);
                message += Environment.NewLine + Environment.NewLine;
                if (e.InnerException != null)
                {
                    // The inner exception is unwrapped separately, and exceptions nested deeper
                    // than it are not reported.
                    message += string.Format(Resources.ErrorInnerMessage, GetRealException(e.InnerException).Message);
                    message += Environment.NewLine + Environment.NewLine;
                }
                message += string.Format(Resources.ErrorStackTrace, e.StackTrace);
                message += Environment.NewLine + Environment.NewLine;
            }
            return message;
        }

        private static Exception GetRealException(Exception e)
        {
            while (e is TargetInvocationException && e.InnerException != null)
            {
                e = e.InnerException;
            }
            return e;
        }
    }
}
