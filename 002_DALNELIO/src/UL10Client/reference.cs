namespace DALNELIO.UL10Client {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System.ServiceModel;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="copy", WrapperNamespace="http://fsback.example/")]
    public class copyRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=3)]
        public string originalCopyPath;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=4)]
        public string newCopyDirPath;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=5)]
        public string newCopyName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=6)]
        public bool overwriteIfExists;
        
        public copyRequest() {
        }
        
        public copyRequest(string applicationName, string accountId, string bucketName, string originalCopyPath, string newCopyDirPath, string newCopyName, bool overwriteIfExists) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.originalCopyPath = originalCopyPath;
            this.newCopyDirPath = newCopyDirPath;
            this.newCopyName = newCopyName;
            this.overwriteIfExists = overwriteIfExists;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="copyResponse", WrapperNamespace="http://fsback.example/")]
    public class copyResponse {
        
        public copyResponse() {
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="delete", WrapperNamespace="http://fsback.example/")]
    public class deleteRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=3)]
        public string path;
        
        public deleteRequest() {
        }
        
        public deleteRequest(string applicationName, string accountId, string bucketName, string path) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.path = path;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="createDirectory", WrapperNamespace="http://fsback.example/")]
    public class createDirectoryRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=3)]
        public string dirPath;
        
        public createDirectoryRequest() {
        }
        
        public createDirectoryRequest(string applicationName, string accountId, string bucketName, string dirPath) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.dirPath = dirPath;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="createDirectoryResponse", WrapperNamespace="http://fsback.example/")]
    public class createDirectoryResponse {
        
        public createDirectoryResponse() {
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="exists", WrapperNamespace="http://fsback.example/")]
    public class existsRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=3)]
        public string path;
        
        public existsRequest() {
        }
        
        public existsRequest(string applicationName, string accountId, string bucketName, string path) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.path = path;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="existsResponse", WrapperNamespace="http://fsback.example/")]
    public class existsResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public bool @return;
        
        public existsResponse() {
        }
        
        public existsResponse(bool @return) {
            this.@return = @return;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="moveResponse", WrapperNamespace="http://fsback.example/")]
    public class moveResponse {
        
        public moveResponse() {
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="bucketExists", WrapperNamespace="http://fsback.example/")]
    public class bucketExistsRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        
        public bucketExistsRequest() {
        }
        
        public bucketExistsRequest(string applicationName, string accountId, string bucketName) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="bucketExistsResponse", WrapperNamespace="http://fsback.example/")]
    public class bucketExistsResponse {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public bool @return;
        
        public bucketExistsResponse() {
        }
        
        public bucketExistsResponse(bool @return) {
            this.@return = @return;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="translatePath", WrapperNamespace="http://fsback.example/")]
    public class translatePathRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=3)]
        public string path;
        
        public translatePathRequest() {
        }
        
        public translatePathRequest(string applicationName, string accountId, string bucketName, string path) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.path = path;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [MessageContractAttribute(IsWrapped=true, WrapperName="createBucket", WrapperNamespace="http://fsback.example/")]
    public class createBucketRequest {
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        [MessageBodyMemberAttribute(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        
        public createBucketRequest() {
        }
        
        public createBucketRequest(string applicationName, string accountId, string bucketName) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
        }
    }
}
