// Stand-in for the payment module SDK's ModuleResponse (SpsModuleSdkCL): the text the module answered
// and the status of the exchange with it.
namespace SpsModuleSdkCL
{
    public class ModuleResponse
    {
        private readonly string m_text;
        private readonly int m_statusCode;
        private readonly string m_statusDescription;

        internal ModuleResponse(string text, int statusCode, string statusDescription)
        {
            m_text = text;
            m_statusCode = statusCode;
            m_statusDescription = statusDescription;
        }

        public string GetResponseText()
        {
            return m_text;
        }

        /// <summary>0 when the module read the request; 1 when it could not.</summary>
        public int GetStatusCode()
        {
            return m_statusCode;
        }

        public string GetStatusDescription()
        {
            return m_statusDescription;
        }
    }
}
