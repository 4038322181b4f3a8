namespace LogSubmitter {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="ServiceSoap", Namespace="http://vendor.example/")]
    public class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback BeginSubmitLogOperationCompleted;
        
        private System.Threading.SendOrPostCallback EndSubmitLogOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitLogLineOperationCompleted;
        
        private System.Threading.SendOrPostCallback SubmitDbVersionOperationCompleted;
        
        public Service() {
            this.Url = "http://localhost:3921/LogSubmitterWebService/Service.asmx";
        }
        
        public event BeginSubmitLogCompletedEventHandler BeginSubmitLogCompleted;
        
        public event EndSubmitLogCompletedEventHandler EndSubmitLogCompleted;
        
        public event SubmitLogLineCompletedEventHandler SubmitLogLineCompleted;
        
        public event SubmitDbVersionCompletedEventHandler SubmitDbVersionCompleted;
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/BeginSubmitLog", RequestNamespace="http://vendor.example/", ResponseNamespace="http://vendor.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool BeginSubmitLog() {
            object[] results = this.Invoke("BeginSubmitLog", new object[0]);
            return ((bool)(results[0]));
        }
        
        public System.IAsyncResult BeginBeginSubmitLog(System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("BeginSubmitLog", new object[0], callback, asyncState);
        }
        
        public bool EndBeginSubmitLog(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
        
        public void BeginSubmitLogAsync() {
            this.BeginSubmitLogAsync(null);
        }
        
        public void BeginSubmitLogAsync(object userState) {
            if ((this.BeginSubmitLogOperationCompleted == null)) {
                this.BeginSubmitLogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnBeginSubmitLogOperationCompleted);
            }
            this.InvokeAsync("BeginSubmitLog", new object[0], this.BeginSubmitLogOperationCompleted, userState);
        }
        
        private void OnBeginSubmitLogOperationCompleted(object arg) {
            if ((this.BeginSubmitLogCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.BeginSubmitLogCompleted(this, new BeginSubmitLogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/EndSubmitLog", RequestNamespace="http://vendor.example/", ResponseNamespace="http://vendor.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool EndSubmitLog() {
            object[] results = this.Invoke("EndSubmitLog", new object[0]);
            return ((bool)(results[0]));
        }
        
        public System.IAsyncResult BeginEndSubmitLog(System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("EndSubmitLog", new object[0], callback, asyncState);
        }
        
        public bool EndEndSubmitLog(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
        
        public void EndSubmitLogAsync() {
            this.EndSubmitLogAsync(null);
        }
        
        public void EndSubmitLogAsync(object userState) {
            if ((this.EndSubmitLogOperationCompleted == null)) {
                this.EndSubmitLogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnEndSubmitLogOperationCompleted);
            }
            this.InvokeAsync("EndSubmitLog", new object[0], this.EndSubmitLogOperationCompleted, userState);
        }
        
        private void OnEndSubmitLogOperationCompleted(object arg) {
            if ((this.EndSubmitLogCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.EndSubmitLogCompleted(this, new EndSubmitLogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/SubmitLogLine", RequestNamespace="http://vendor.example/", ResponseNamespace="http://vendor.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitLogLine(string line) {
            object[] results = this.Invoke("SubmitLogLine", new object[] {
                        line});
            return ((bool)(results[0]));
        }
        
        public System.IAsyncResult BeginSubmitLogLine(string line, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SubmitLogLine", new object[] {
                        line}, callback, asyncState);
        }
        
        public bool EndSubmitLogLine(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
        
        public void SubmitLogLineAsync(string line) {
            this.SubmitLogLineAsync(line, null);
        }
        
        public void SubmitLogLineAsync(string line, object userState) {
            if ((this.SubmitLogLineOperationCompleted == null)) {
                this.SubmitLogLineOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitLogLineOperationCompleted);
            }
            this.InvokeAsync("SubmitLogLine", new object[] {
                        line}, this.SubmitLogLineOperationCompleted, userState);
        }
        
        private void OnSubmitLogLineOperationCompleted(object arg) {
            if ((this.SubmitLogLineCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SubmitLogLineCompleted(this, new SubmitLogLineCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://vendor.example/SubmitDbVersion", RequestNamespace="http://vendor.example/", ResponseNamespace="http://vendor.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SubmitDbVersion(short dbVer) {
            object[] results = this.Invoke("SubmitDbVersion", new object[] {
                        dbVer});
            return ((bool)(results[0]));
        }
        
        public System.IAsyncResult BeginSubmitDbVersion(short dbVer, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SubmitDbVersion", new object[] {
                        dbVer}, callback, asyncState);
        }
        
        public bool EndSubmitDbVersion(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
        
        public void SubmitDbVersionAsync(short dbVer) {
            this.SubmitDbVersionAsync(dbVer, null);
        }
        
        public void SubmitDbVersionAsync(short dbVer, object userState) {
            if ((this.SubmitDbVersionOperationCompleted == null)) {
                this.SubmitDbVersionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSubmitDbVersionOperationCompleted);
            }
            this.InvokeAsync("SubmitDbVersion", new object[] {
                        dbVer}, this.SubmitDbVersionOperationCompleted, userState);
        }
        
        private void OnSubmitDbVersionOperationCompleted(object arg) {
            if ((this.SubmitDbVersionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SubmitDbVersionCompleted(this, new SubmitDbVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    public delegate void BeginSubmitLogCompletedEventHandler(object sender, BeginSubmitLogCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    public delegate void EndSubmitLogCompletedEventHandler(object sender, EndSubmitLogCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    public delegate void SubmitLogLineCompletedEventHandler(object sender, SubmitLogLineCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    public delegate void SubmitDbVersionCompletedEventHandler(object sender, SubmitDbVersionCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class BeginSubmitLogCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        internal BeginSubmitLogCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class EndSubmitLogCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        internal EndSubmitLogCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class SubmitLogLineCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        internal SubmitLogLineCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.42")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class SubmitDbVersionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        internal SubmitDbVersionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        public bool Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((bool)(this.results[0]));
            }
        }
    }
}
