namespace ServiceReference1 {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.1.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="UpdateCheckInfo2", Namespace="http://schemas.datacontract.org/2004/07/RalvenorResourceEditor.BackendWebApi.SoapSe" +
        "rvices")]
    public class UpdateCheckInfo2 : object {
        
        private string ApiKeyField;
        
        private int CultureField;
        
        private System.DateTime VersionDateField;
        
        private string VersionNumberField;
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string ApiKey {
            get {
                return this.ApiKeyField;
            }
            set {
                this.ApiKeyField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public int Culture {
            get {
                return this.CultureField;
            }
            set {
                this.CultureField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public System.DateTime VersionDate {
            get {
                return this.VersionDateField;
            }
            set {
                this.VersionDateField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string VersionNumber {
            get {
                return this.VersionNumberField;
            }
            set {
                this.VersionNumberField = value;
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.1.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="UpdatePresentResult2", Namespace="http://schemas.datacontract.org/2004/07/RalvenorResourceEditor.BackendWebApi.SoapS" +
        "ervices")]
    public class UpdatePresentResult2 : object {
        
        private string DownloadWebsiteUrlField;
        
        private bool IsPresentField;
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string DownloadWebsiteUrl {
            get {
                return this.DownloadWebsiteUrlField;
            }
            set {
                this.DownloadWebsiteUrlField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public bool IsPresent {
            get {
                return this.IsPresentField;
            }
            set {
                this.IsPresentField = value;
            }
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.1.0")]
    [System.Runtime.Serialization.DataContractAttribute(Name="UpdateInformationResult2", Namespace="http://schemas.datacontract.org/2004/07/RalvenorResourceEditor.BackendWebApi.SoapS" +
        "ervices")]
    public class UpdateInformationResult2 : object {
        
        private string AlternativeFallbackDownloadUrlField;
        
        private string ApiKeyField;
        
        private byte[] FileContentField;

        private string FileNameField;
        
        private bool IsPresentField;
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string AlternativeFallbackDownloadUrl {
            get {
                return this.AlternativeFallbackDownloadUrlField;
            }
            set {
                this.AlternativeFallbackDownloadUrlField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string ApiKey {
            get {
                return this.ApiKeyField;
            }
            set {
                this.ApiKeyField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false)]
        public byte[] FileContent {
            get {
                return this.FileContentField;
            }
            set {
                this.FileContentField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public string FileName {
            get {
                return this.FileNameField;
            }
            set {
                this.FileNameField = value;
            }
        }
        
        [global::System.Runtime.Serialization.DataMemberAttribute()]
        public bool IsPresent {
            get {
                return this.IsPresentField;
            }
            set {
                this.IsPresentField = value;
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.1.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.updatecheck.example/", ConfigurationName="ServiceReference1.UpdateCheckerService")]
    public interface UpdateCheckerService {
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.updatecheck.example/IsUpdateAvailable2", ReplyAction="http://www.updatecheck.example/IsUpdateAvailable2Response")]
        UpdatePresentResult2 IsUpdateAvailable2(UpdateCheckInfo2 info);

        [System.ServiceModel.OperationContractAttribute(Action="http://www.updatecheck.example/IsUpdateAvailable2", ReplyAction="http://www.updatecheck.example/IsUpdateAvailable2Response")]
        System.Threading.Tasks.Task<UpdatePresentResult2> IsUpdateAvailable2Async(UpdateCheckInfo2 info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.updatecheck.example/DownloadUpdate2", ReplyAction="http://www.updatecheck.example/DownloadUpdate2Response")]
        UpdateInformationResult2 DownloadUpdate2(UpdateCheckInfo2 info);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.updatecheck.example/DownloadUpdate2", ReplyAction="http://www.updatecheck.example/DownloadUpdate2Response")]
        System.Threading.Tasks.Task<UpdateInformationResult2> DownloadUpdate2Async(UpdateCheckInfo2 info);
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.Tools.ServiceModel.Svcutil", "2.1.0")]
    public class UpdateCheckerServiceClient : System.ServiceModel.ClientBase<UpdateCheckerService>, UpdateCheckerService {
        
        public enum EndpointConfiguration {
            
            BasicHttpBinding_UpdateCheckerService,
        }
        
        public UpdateCheckerServiceClient() : 
                base(UpdateCheckerServiceClient.GetDefaultBinding(), UpdateCheckerServiceClient.GetDefaultEndpointAddress()) {
            this.Endpoint.Name = EndpointConfiguration.BasicHttpBinding_UpdateCheckerService.ToString();
        }
        
        public UpdateCheckerServiceClient(EndpointConfiguration endpointConfiguration) : 
                base(UpdateCheckerServiceClient.GetBindingForEndpoint(endpointConfiguration), UpdateCheckerServiceClient.GetEndpointAddress(endpointConfiguration)) {
            this.Endpoint.Name = endpointConfiguration.ToString();
        }
        
        public UpdateCheckerServiceClient(EndpointConfiguration endpointConfiguration, string remoteAddress) : 
                base(UpdateCheckerServiceClient.GetBindingForEndpoint(endpointConfiguration), new System.ServiceModel.EndpointAddress(remoteAddress)) {
            this.Endpoint.Name = endpointConfiguration.ToString();
        }
        
        public UpdateCheckerServiceClient(EndpointConfiguration endpointConfiguration, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(UpdateCheckerServiceClient.GetBindingForEndpoint(endpointConfiguration), remoteAddress) {
            this.Endpoint.Name = endpointConfiguration.ToString();
        }
        
        public UpdateCheckerServiceClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public UpdatePresentResult2 IsUpdateAvailable2(UpdateCheckInfo2 info) {
            return base.Channel.IsUpdateAvailable2(info);
        }

        public System.Threading.Tasks.Task<UpdatePresentResult2> IsUpdateAvailable2Async(UpdateCheckInfo2 info) {
            return base.Channel.IsUpdateAvailable2Async(info);
        }
        
        public UpdateInformationResult2 DownloadUpdate2(UpdateCheckInfo2 info) {
            return base.Channel.DownloadUpdate2(info);
        }
        
        public System.Threading.Tasks.Task<UpdateInformationResult2> DownloadUpdate2Async(UpdateCheckInfo2 info) {
            return base.Channel.DownloadUpdate2Async(info);
        }
        
        public virtual System.Threading.Tasks.Task OpenAsync() {
            return System.Threading.Tasks.Task.Factory.FromAsync(((System.ServiceModel.ICommunicationObject)(this)).BeginOpen(null, null), new System.Action<System.IAsyncResult>(((System.ServiceModel.ICommunicationObject)(this)).EndOpen));
        }
        
        private static System.ServiceModel.Channels.Binding GetBindingForEndpoint(EndpointConfiguration endpointConfiguration) {
            if ((endpointConfiguration == EndpointConfiguration.BasicHttpBinding_UpdateCheckerService)) {
                System.ServiceModel.BasicHttpBinding result = new System.ServiceModel.BasicHttpBinding();
                result.MaxBufferSize = int.MaxValue;
                result.ReaderQuotas = System.Xml.XmlDictionaryReaderQuotas.Max;
                result.MaxReceivedMessageSize = 2147483647;
                result.AllowCookies = true;
                result.Security.Mode = System.ServiceModel.BasicHttpSecurityMode.Transport;
                return result;
            }
            throw new System.InvalidOperationException(string.Format("Could not find endpoint with name \'{0}\'.", endpointConfiguration));
        }
        
        private static System.ServiceModel.EndpointAddress GetEndpointAddress(EndpointConfiguration endpointConfiguration) {
            if ((endpointConfiguration == EndpointConfiguration.BasicHttpBinding_UpdateCheckerService)) {
                return new System.ServiceModel.EndpointAddress("https://www.updatecheck.example/backend/UpdateCheckerService.asmx");
            }
            throw new System.InvalidOperationException(string.Format("Could not find endpoint with name \'{0}\'.", endpointConfiguration));
        }
        
        private static System.ServiceModel.Channels.Binding GetDefaultBinding() {
            return UpdateCheckerServiceClient.GetBindingForEndpoint(EndpointConfiguration.BasicHttpBinding_UpdateCheckerService);
        }
        
        private static System.ServiceModel.EndpointAddress GetDefaultEndpointAddress() {
            return UpdateCheckerServiceClient.GetEndpointAddress(EndpointConfiguration.BasicHttpBinding_UpdateCheckerService);
        }
    }
}
