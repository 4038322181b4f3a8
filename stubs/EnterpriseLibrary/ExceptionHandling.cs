// Stand-in for the Enterprise Library exception handling block, which no registry here serves. A policy is
// read from the <exceptionHandling> section of the program's configuration file:
//   <exceptionHandling><exceptionPolicies><add name="Policy"><exceptionTypes>
//     <add type="System.Exception, mscorlib" postHandlingAction="None|NotifyRethrow|ThrowNewException">
//       <exceptionHandlers><add name="..." type="Namespace.Handler, Assembly" /></exceptionHandlers>
//     </add></exceptionTypes></add></exceptionPolicies></exceptionHandling>
// The entry of the exception's own type, else of its nearest base type, is used: its handlers are made by
// type name with their attributes as a NameValueCollection and run in order, each on the exception the one
// before returned. Only the members that RALVORIX uses are here.
using System;
using System.Collections.Specialized;
using System.Xml;

namespace Microsoft.Practices.EnterpriseLibrary.Common.Configuration
{
    // Names the configuration class of a handler.
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class ConfigurationElementTypeAttribute : Attribute
    {
        public ConfigurationElementTypeAttribute(Type configurationType) { ConfigurationType = configurationType; }
        public Type ConfigurationType { get; }
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.Configuration
{
    // The configuration of a handler that is named by its type and takes its attributes as they are.
    public class CustomHandlerData
    {
    }
}

namespace Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
{
    public interface IExceptionHandler
    {
        Exception HandleException(Exception exception, Guid handlingInstanceId);
    }

    public class ExceptionHandlingException : Exception
    {
        public ExceptionHandlingException(string message, Exception inner = null) : base(message, inner) { }
    }

    public static class ExceptionPolicy
    {
        // True when the caller should rethrow: the policy asks for it, or it has no entry for the exception.
        public static bool HandleException(Exception exceptionToHandle, string policyName)
        {
            if (exceptionToHandle == null) throw new ArgumentNullException(nameof(exceptionToHandle));
            XmlElement policy = FindPolicy(policyName);
            if (policy == null)
                throw new ExceptionHandlingException("The exception policy '" + policyName + "' is not in the configuration file.");

            for (Type t = exceptionToHandle.GetType(); t != null; t = t.BaseType)
            {
                foreach (XmlElement entry in policy.SelectNodes("exceptionTypes/add"))
                {
                    if (Type.GetType(entry.GetAttribute("type"), false) == t) return Handle(entry, exceptionToHandle);
                }
            }
            return true;
        }

        private static bool Handle(XmlElement entry, Exception exception)
        {
            Guid handlingInstanceId = Guid.NewGuid();
            Exception current = exception;
            foreach (XmlElement handlerData in entry.SelectNodes("exceptionHandlers/add"))
            {
                var attributes = new NameValueCollection();
                foreach (XmlAttribute a in handlerData.Attributes) attributes[a.Name] = a.Value;
                Type handlerType = Type.GetType(handlerData.GetAttribute("type"), true);
                var handler = (IExceptionHandler)Activator.CreateInstance(handlerType, attributes);
                current = handler.HandleException(current, handlingInstanceId);
            }

            switch (entry.GetAttribute("postHandlingAction"))
            {
                case "None":
                    return false;
                case "ThrowNewException":
                    throw current;
                default:
                    return true;
            }
        }

        private static XmlElement FindPolicy(string policyName)
        {
            string file = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile;
            if (file == null || !System.IO.File.Exists(file)) return null;
            var config = new XmlDocument();
            config.Load(file);
            foreach (XmlElement policy in config.SelectNodes("/configuration/exceptionHandling/exceptionPolicies/add"))
            {
                if (policy.GetAttribute("name") == policyName) return policy;
            }
            return null;
        }
    }
}
