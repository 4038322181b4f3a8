// Stand-in for the host accounting program's alerts (Simply.Domain.Utility): the messages the domain shows
// the user. There is no screen here: MessageAlert, the program's alert, keeps the messages it is given and
// answers questions with its Answer; DomainPostingAlert, the one a posting sets, keeps them for the caller.
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;

namespace Simply.Domain.Utility
{
    public enum AlertType
    {
        Information,
        Warning,
        Error,
        Question
    }

    public enum AlertResult
    {
        OK,
        Yes,
        No,
        Cancel
    }

    public interface IAlert
    {
        /// <summary>Shows a message that stops the operation.</summary>
        AlertResult StopAlert(SimplyMessage message);

        /// <summary>Asks the user a question.</summary>
        AlertResult AskAlert(SimplyMessage message);
    }

    /// <summary>A message together with its kind, as an alert keeps it.</summary>
    public class SimplyMessageWrapper
    {
        public SimplyMessageWrapper(SimplyMessage message, AlertType type)
        {
            Message = message;
            Type = type;
        }

        public SimplyMessage Message { get; private set; }

        public AlertType Type { get; private set; }
    }

    /// <summary>The program's alert: keeps each message (and writes it to the trace).</summary>
    public class MessageAlert : IAlert
    {
        private readonly List<SimplyMessageWrapper> m_messages = new List<SimplyMessageWrapper>();

        public MessageAlert()
        {
            Answer = AlertResult.Yes;
        }

        /// <summary>The answer to the questions asked.</summary>
        public AlertResult Answer { get; set; }

        public List<SimplyMessageWrapper> Messages
        {
            get { return m_messages; }
        }

        public AlertResult StopAlert(SimplyMessage message)
        {
            Keep(message, AlertType.Error);
            return AlertResult.OK;
        }

        public AlertResult AskAlert(SimplyMessage message)
        {
            Keep(message, AlertType.Question);
            return Answer;
        }

        private void Keep(SimplyMessage message, AlertType type)
        {
            m_messages.Add(new SimplyMessageWrapper(message, type));
            Trace.WriteLine(message.Message, type.ToString());
        }
    }

    /// <summary>The alert of a posting with no user: keeps the messages in its notification cache and
    /// gives the default answer to questions.</summary>
    public class DomainPostingAlert : IAlert
    {
        private ArrayList m_notificationCache = new ArrayList();

        public ArrayList NotificationCache
        {
            get { return m_notificationCache; }
            set { m_notificationCache = value; }
        }

        public AlertResult StopAlert(SimplyMessage message)
        {
            m_notificationCache.Add(new SimplyMessageWrapper(message, AlertType.Error));
            return AlertResult.OK;
        }

        public AlertResult AskAlert(SimplyMessage message)
        {
            m_notificationCache.Add(new SimplyMessageWrapper(message, AlertType.Question));
            return AlertResult.Yes;
        }
    }

    /// <summary>How the journals answer their own questions.</summary>
    public class JournalAlert
    {
        private static readonly JournalAlert s_instance = new JournalAlert();

        public static JournalAlert Instance
        {
            get { return s_instance; }
        }

        /// <summary>True while the journals take the default answer instead of asking.</summary>
        public bool UseDefaultReturn { get; set; }
    }
}
