using System;
using System.Xml.Serialization;
using System.Web.Services.Protocols;
using System.Diagnostics;
using System.Web.Services;
using System.ComponentModel;

namespace simupload
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name = "ServiceSoap", Namespace = "http://simplyaccounting.com/")]
    public class Service : System.Web.Services.Protocols.SoapHttpClientProtocol
    {
        private System.Threading.SendOrPostCallback BeginSubmitLogOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitLogLineOperationCompleted;
        
        private System.Threading.SendOrPostCallback EndSubmitLogOperationCompleted;

        /// <remarks/>
        public Service()
        {
            this.Url = "http://localhost:3664/HelpTrackingWebService/Service.asmx";
        }

        /// <remarks/>
        public event BeginSubmitLogCompletedEventHandler BeginSubmitLogCompleted;

        /// <remarks/>
        public event SubmitLogLineCompletedEventHandler SubmitLogLineCompleted;

        /// <remarks/>
        public event EndSubmitLogCompletedEventHandler EndSubmitLogCompleted;

        #region BeginSubmitLog
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://simplyaccounting.com/BeginSubmitLog", RequestNamespace = "http://simplyaccounting.com/", ResponseNamespace = "http://simplyaccounting.com/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool BeginSubmitLog()
        {
            object[] results = this.Invoke("BeginSubmitLog", new object[0]);
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginBeginSubmitLog(System.AsyncCallback callback, object asyncState)
        {
            return this.BeginInvoke("BeginSubmitLog", new object[0], callback, asyncState);
        }

        /// <remarks/>
        public bool EndBeginSubmitLog(System.IAsyncResult asyncResult)
        {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void BeginSubmitLogAsync()
        {
            this.BeginSubmitLogAsync(null);
        }

        /// <remarks/>
        public void BeginSubmitLogAsync(object userState)
        {
            if ((this.BeginSubmitLogOperationCompleted == null))
            {
                this.BeginSubmitLogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnBeginSubmitLogOperationCompleted);
            }
            this.InvokeAsync("BeginSubmitLog", new object[0], this.BeginSubmitLogOperationCompleted, userState);
        }

        private void OnBeginSubmitLogOperationCompleted(object arg)
        {
            if ((this.BeginSubmitLogCompleted != null))
            {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.BeginSubmitLogCompleted(this, new BeginSubmitLogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion BeginSubmitLog

        #region SubmitLogLine
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://simplyaccounting.com/SubmitLogLine", RequestNamespace = "http://simplyaccounting.com/", ResponseNamespace = "http://simplyaccounting.com/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitLogLine(string line)
        {
            object[] results = this.Invoke("SubmitLogLine", new object[] {
                        line});
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public System.IAsyncResult BeginSubmitLogLine(string line, System.AsyncCallback callback, object asyncState)
        {
            return this.BeginInvoke("SubmitLogLine", new object[] {
                        line}, callback, asyncState);
        }

        /// <remarks/>
        public bool EndSubmitLogLine(System.IAsyncResult asyncResult)
        {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void SubmitLogLineAsync(string line)
        {
            this.SubmitLogLineAsync(line, null);
        }

        /// <remarks/>
        public void SubmitLogLineAsync(string line, object userState)
        {
            if ((this.SubmitLogLineOperationCompleted == null))
            {
                this.SubmitLogLineOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitLogLineOperationCompleted);
            }
            this.InvokeAsync("SubmitLogLine", new object[] {
                        line}, this.SubmitLogLineOperationCompleted, userState);
        }

        private void OnSubmitLogLineOperationCompleted(object arg)
        {
            if ((this.SubmitLogLineCompleted != null))
            {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SubmitLogLineCompleted(this, new SubmitLogLineCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion SubmitLogLine

        #region EndSubmitLog
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://simplyaccounting.com/EndSubmitLog", RequestNamespace = "http://simplyaccounting.com/", ResponseNamespace = "http://simplyaccounting.com/", Use = System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle = System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool EndSubmitLog()
        {
            object[] results = this.Invoke("EndSubmitLog", new object[0]);
            return ((bool)(results[0]));
        }


        /// <remarks/>
        public System.IAsyncResult BeginEndSubmitLog(System.AsyncCallback callback, object asyncState)
        {
            return this.BeginInvoke("EndSubmitLog", new object[0], callback, asyncState);
        }

        /// <remarks/>
        public bool EndEndSubmitLog(System.IAsyncResult asyncResult)
        {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }

        /// <remarks/>
        public void EndSubmitLogAsync()
        {
            this.EndSubmitLogAsync(null);
        }

        /// <remarks/>
        public void EndSubmitLogAsync(object userState)
        {
            if ((this.EndSubmitLogOperationCompleted == null))
            {
                this.EndSubmitLogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEndSubmitLogOperationCompleted);
            }
            this.InvokeAsync("EndSubmitLog", new object[0], this.EndSubmitLogOperationCompleted, userState);
        }

        private void OnEndSubmitLogOperationCompleted(object arg)
        {
            if ((this.EndSubmitLogCompleted != null))
            {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.EndSubmitLogCompleted(this, new EndSubmitLogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        #endregion EndSubmitLog

        /// <remarks/>
        public new void CancelAsync(object userState)
        {
            base.CancelAsync(userState);
        }
    }
}
