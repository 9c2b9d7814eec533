// The rest of the Uni-Lib 1.0 ("fsservice") SOAP proxy that reference.cs begins: the service
// contract FsEndpoint, its channel, the client FsEndpointClient, the storageStats data type and
// the message contracts reference.cs lacks. Document/literal wrapped, XmlSerializer, element
// children unqualified (the service's WSDL is not in the repository; written from CLTSAccessor).
// Each call goes through ServiceCall (Common/ServiceCall.cs) for Mono.
namespace DALNELIO.UL10Client {
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Schema;
    using System.Xml.Serialization;

    /// <summary>
    /// XmlSerializer fills this type from the computeStats reply. Both values arrive as text, and
    /// nothing here turns them into a number or a date.
    /// </summary>
    [XmlType(Namespace="http://fsback.example/")]
    public class storageStats {
        /// <summary>
        /// Unqualified means the child element is written and read without a namespace, while its
        /// enclosing element belongs to the service namespace.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        public string sizeInBytes;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        public string lastModifiedDate;
    }

    /// <summary>
    /// An empty wrapper: the reply only has to contain the createBucketResponse element, and the
    /// void createBucket wrapper below discards it.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="createBucketResponse", WrapperNamespace="http://fsback.example/")]
    public class createBucketResponse {
        public createBucketResponse() { }
    }

    /// <summary>
    /// IsWrapped puts the members inside one element named after the operation, getDirectoryList,
    /// in the service namespace. Every request class in this file follows the same pattern.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="getDirectoryList", WrapperNamespace="http://fsback.example/")]
    public class getDirectoryListRequest {
        /// <summary>
        /// Order 0 to 3 fixes the child sequence as applicationName, accountId, bucketName, path.
        /// Changing an Order value changes the XML the server receives.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=3)]
        public string path;
        /// <summary>
        /// XmlSerializer needs a public parameterless constructor on the types it handles, so each
        /// message class here keeps one.
        /// </summary>
        public getDirectoryListRequest() { }
        /// <summary>
        /// Convenience constructor that the public wrapper methods of FsEndpointClient use to build
        /// the request.
        /// </summary>
        public getDirectoryListRequest(string applicationName, string accountId, string bucketName, string path) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.path = path;
        }
    }

    /// <summary>
    /// The reply wrapper is the operation name plus Response, the same pairing used for every
    /// operation here.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="getDirectoryListResponse", WrapperNamespace="http://fsback.example/")]
    public class getDirectoryListResponse {
        /// <summary>
        /// Placing XmlElement on an array makes each return element one item, with no enclosing
        /// array element. The @ lets the C# keyword return serve as the field name, and the XML
        /// name is plain return.
        /// </summary>
        [XmlElement("return", Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string[] @return;
        public getDirectoryListResponse() { }
        public getDirectoryListResponse(string[] @return) { this.@return = @return; }
    }

    /// <summary>
    /// Carries the same four members as getDirectoryList. Only the wrapper name tells the two
    /// requests apart, since every operation is sent with an empty SOAP action.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="getFileList", WrapperNamespace="http://fsback.example/")]
    public class getFileListRequest {
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=3)]
        public string path;
        public getFileListRequest() { }
        public getFileListRequest(string applicationName, string accountId, string bucketName, string path) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.path = path;
        }
    }

    /// <summary>
    /// Shaped exactly like getDirectoryListResponse: a run of repeated return elements read into
    /// one array.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="getFileListResponse", WrapperNamespace="http://fsback.example/")]
    public class getFileListResponse {
        [XmlElement("return", Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string[] @return;
        public getFileListResponse() { }
        public getFileListResponse(string[] @return) { this.@return = @return; }
    }

    /// <summary>
    /// Asks for the stats of one path, and the reply carries a single storageStats element.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="computeStats", WrapperNamespace="http://fsback.example/")]
    public class computeStatsRequest {
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=3)]
        public string path;
        public computeStatsRequest() { }
        public computeStatsRequest(string applicationName, string accountId, string bucketName, string path) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.path = path;
        }
    }

    [MessageContract(IsWrapped=true, WrapperName="computeStatsResponse", WrapperNamespace="http://fsback.example/")]
    public class computeStatsResponse {
        /// <summary>
        /// Unlike the list replies, return here is one nested element whose sizeInBytes and
        /// lastModifiedDate children are read into storageStats.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public storageStats @return;
        public computeStatsResponse() { }
        public computeStatsResponse(storageStats @return) { this.@return = @return; }
    }

    [MessageContract(IsWrapped=true, WrapperName="isDirectoryEmpty", WrapperNamespace="http://fsback.example/")]
    public class isDirectoryEmptyRequest {
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=3)]
        public string path;
        public isDirectoryEmptyRequest() { }
        public isDirectoryEmptyRequest(string applicationName, string accountId, string bucketName, string path) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.path = path;
        }
    }

    /// <summary>
    /// The bool is read as an xs:boolean, so the reply text is true or false, or 1 or 0.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="isDirectoryEmptyResponse", WrapperNamespace="http://fsback.example/")]
    public class isDirectoryEmptyResponse {
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public bool @return;
        public isDirectoryEmptyResponse() { }
        public isDirectoryEmptyResponse(bool @return) { this.@return = @return; }
    }

    /// <summary>
    /// Empty like createBucketResponse, so delete gives nothing back to the caller.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="deleteResponse", WrapperNamespace="http://fsback.example/")]
    public class deleteResponse {
        public deleteResponse() { }
    }

    /// <summary>
    /// Move sends seven members: the source path, then the target folder and target name as
    /// separate values, then the overwrite flag.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="move", WrapperNamespace="http://fsback.example/")]
    public class moveRequest {
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=3)]
        public string originalMovePath;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=4)]
        public string newMoveDirPath;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=5)]
        public string newMoveName;
        /// <summary>
        /// Serialized as an xs:boolean element after the six strings.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=6)]
        public bool overwriteIfExists;
        public moveRequest() { }
        public moveRequest(string applicationName, string accountId, string bucketName, string originalMovePath, string newMoveDirPath, string newMoveName, bool overwriteIfExists) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.originalMovePath = originalMovePath;
            this.newMoveDirPath = newMoveDirPath;
            this.newMoveName = newMoveName;
            this.overwriteIfExists = overwriteIfExists;
        }
    }

    /// <summary>
    /// Carries the same four members as the list requests, but the reply is one string instead of
    /// an array.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="getFileDownloadLocation", WrapperNamespace="http://fsback.example/")]
    public class getFileDownloadLocationRequest {
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string applicationName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=1)]
        public string accountId;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=2)]
        public string bucketName;
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=3)]
        public string path;
        public getFileDownloadLocationRequest() { }
        public getFileDownloadLocationRequest(string applicationName, string accountId, string bucketName, string path) {
            this.applicationName = applicationName;
            this.accountId = accountId;
            this.bucketName = bucketName;
            this.path = path;
        }
    }

    [MessageContract(IsWrapped=true, WrapperName="getFileDownloadLocationResponse", WrapperNamespace="http://fsback.example/")]
    public class getFileDownloadLocationResponse {
        /// <summary>
        /// A single string rather than an array, so only one return element is read into it.
        /// </summary>
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public string @return;
        public getFileDownloadLocationResponse() { }
        public getFileDownloadLocationResponse(string @return) { this.@return = @return; }
    }

    /// <summary>
    /// isUp takes no arguments, so its request body is just the empty isUp wrapper element.
    /// </summary>
    [MessageContract(IsWrapped=true, WrapperName="isUp", WrapperNamespace="http://fsback.example/")]
    public class isUpRequest {
        public isUpRequest() { }
    }

    [MessageContract(IsWrapped=true, WrapperName="isUpResponse", WrapperNamespace="http://fsback.example/")]
    public class isUpResponse {
        [XmlElement(Form=XmlSchemaForm.Unqualified)]
        [MessageBodyMember(Namespace="http://fsback.example/", Order=0)]
        public bool @return;
        public isUpResponse() { }
        public isUpResponse(bool @return) { this.@return = @return; }
    }

    /// <summary>
    /// ConfigurationName is the name a configuration file would use for this contract. The client
    /// constructor below takes the binding and address directly instead.
    /// </summary>
    [ServiceContract(Namespace="http://fsback.example/", ConfigurationName="DALNELIO.UL10Client.FsEndpoint")]
    public interface FsEndpoint {
        /// <summary>
        /// Action is empty, so each request goes out with an empty SOAP action, and ReplyAction *
        /// accepts a reply with any action. XmlSerializerFormat makes WCF use XmlSerializer, which
        /// is what reads the XmlElement attributes on the message classes. Every operation here
        /// carries both settings.
        /// </summary>
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        bucketExistsResponse bucketExists(bucketExistsRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        createBucketResponse createBucket(createBucketRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        getDirectoryListResponse getDirectoryList(getDirectoryListRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        getFileListResponse getFileList(getFileListRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        computeStatsResponse computeStats(computeStatsRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        createDirectoryResponse createDirectory(createDirectoryRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        isDirectoryEmptyResponse isDirectoryEmpty(isDirectoryEmptyRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        deleteResponse delete(deleteRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        existsResponse exists(existsRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        moveResponse move(moveRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        copyResponse copy(copyRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        getFileDownloadLocationResponse getFileDownloadLocation(getFileDownloadLocationRequest request);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        isUpResponse isUp(isUpRequest request);
    }

    /// <summary>
    /// Joins the contract with IClientChannel so a channel factory can return one object that is
    /// both the service proxy and a channel that can be opened, closed and aborted.
    /// </summary>
    public interface FsEndpointChannel : FsEndpoint, IClientChannel {
    }

    public partial class FsEndpointClient : ClientBase<FsEndpoint>, FsEndpoint {

        /// <summary>
        /// The caller supplies the binding and address, so nothing is read from a configuration
        /// file.
        /// </summary>
        public FsEndpointClient(Binding binding, EndpointAddress remoteAddress) : base(binding, remoteAddress) {
        }

        /// <summary>
        /// Each explicit implementation wraps its Channel call in ServiceCall.Run. Run clears the
        /// synchronization context only while the call runs and restores it in a finally block. An
        /// exception or fault from the call therefore still leaves the thread's context as it was.
        /// </summary>
        bucketExistsResponse FsEndpoint.bucketExists(bucketExistsRequest request) { return ServiceCall.Run(() => Channel.bucketExists(request)); }
        createBucketResponse FsEndpoint.createBucket(createBucketRequest request) { return ServiceCall.Run(() => Channel.createBucket(request)); }
        getDirectoryListResponse FsEndpoint.getDirectoryList(getDirectoryListRequest request) { return ServiceCall.Run(() => Channel.getDirectoryList(request)); }
        getFileListResponse FsEndpoint.getFileList(getFileListRequest request) { return ServiceCall.Run(() => Channel.getFileList(request)); }
        computeStatsResponse FsEndpoint.computeStats(computeStatsRequest request) { return ServiceCall.Run(() => Channel.computeStats(request)); }
        createDirectoryResponse FsEndpoint.createDirectory(createDirectoryRequest request) { return ServiceCall.Run(() => Channel.createDirectory(request)); }
        isDirectoryEmptyResponse FsEndpoint.isDirectoryEmpty(isDirectoryEmptyRequest request) { return ServiceCall.Run(() => Channel.isDirectoryEmpty(request)); }
        /// <summary>
        /// delete, move and copy get empty replies back. A SOAP fault or transport error comes out
        /// of Channel as an exception, and nothing here catches it.
        /// </summary>
        deleteResponse FsEndpoint.delete(deleteRequest request) { return ServiceCall.Run(() => Channel.delete(request)); }
        existsResponse FsEndpoint.exists(existsRequest request) { return ServiceCall.Run(() => Channel.exists(request)); }
        moveResponse FsEndpoint.move(moveRequest request) { return ServiceCall.Run(() => Channel.move(request)); }
        copyResponse FsEndpoint.copy(copyRequest request) { return ServiceCall.Run(() => Channel.copy(request)); }
        getFileDownloadLocationResponse FsEndpoint.getFileDownloadLocation(getFileDownloadLocationRequest request) { return ServiceCall.Run(() => Channel.getFileDownloadLocation(request)); }
        isUpResponse FsEndpoint.isUp(isUpRequest request) { return ServiceCall.Run(() => Channel.isUp(request)); }

        /// <summary>
        /// Returns this typed as FsEndpoint, so the public methods below reach the explicit
        /// implementations above, and with them ServiceCall. Explicit interface members cannot be
        /// called through the class type itself.
        /// </summary>
        private FsEndpoint Service { get { return this; } }

        public bool bucketExists(string applicationName, string accountId, string bucketName) {
            return Service.bucketExists(new bucketExistsRequest(applicationName, accountId, bucketName)).@return;
        }
        /// <summary>
        /// Void wrappers drop the empty reply, so success is known only because no exception was
        /// thrown.
        /// </summary>
        public void createBucket(string applicationName, string accountId, string bucketName) {
            Service.createBucket(new createBucketRequest(applicationName, accountId, bucketName));
        }
        public string[] getDirectoryList(string applicationName, string accountId, string bucketName, string path) {
            return Service.getDirectoryList(new getDirectoryListRequest(applicationName, accountId, bucketName, path)).@return;
        }
        public string[] getFileList(string applicationName, string accountId, string bucketName, string path) {
            return Service.getFileList(new getFileListRequest(applicationName, accountId, bucketName, path)).@return;
        }
        /// <summary>
        /// Hands back storageStats as deserialized, with the size and date still in text form.
        /// </summary>
        public storageStats computeStats(string applicationName, string accountId, string bucketName, string path) {
            return Service.computeStats(new computeStatsRequest(applicationName, accountId, bucketName, path)).@return;
        }
        /// <summary>
        /// The value named dirPath here goes in as the fourth constructor argument, the place the
        /// other requests use for path.
        /// </summary>
        public void createDirectory(string applicationName, string accountId, string bucketName, string dirPath) {
            Service.createDirectory(new createDirectoryRequest(applicationName, accountId, bucketName, dirPath));
        }
        public bool isDirectoryEmpty(string applicationName, string accountId, string bucketName, string path) {
            return Service.isDirectoryEmpty(new isDirectoryEmptyRequest(applicationName, accountId, bucketName, path)).@return;
        }
        public void delete(string applicationName, string accountId, string bucketName, string path) {
            Service.delete(new deleteRequest(applicationName, accountId, bucketName, path));
        }
        public bool exists(string applicationName, string accountId, string bucketName, string path) {
            return Service.exists(new existsRequest(applicationName, accountId, bucketName, path)).@return;
        }
        /// <summary>
        /// The destination comes as a folder and a name in two separate arguments, and both are
        /// passed through unchanged with the overwrite flag.
        /// </summary>
        public void move(string applicationName, string accountId, string bucketName, string originalMovePath, string newMoveDirPath, string newMoveName, bool overwriteIfExists) {
            Service.move(new moveRequest(applicationName, accountId, bucketName, originalMovePath, newMoveDirPath, newMoveName, overwriteIfExists));
        }
        /// <summary>
        /// Takes the same seven arguments in the same order as move, with copy names in place of
        /// move names.
        /// </summary>
        public void copy(string applicationName, string accountId, string bucketName, string originalCopyPath, string newCopyDirPath, string newCopyName, bool overwriteIfExists) {
            Service.copy(new copyRequest(applicationName, accountId, bucketName, originalCopyPath, newCopyDirPath, newCopyName, overwriteIfExists));
        }
        /// <summary>
        /// Returns the service's single string as it came, and nothing here checks or changes it.
        /// </summary>
        public string getFileDownloadLocation(string applicationName, string accountId, string bucketName, string path) {
            return Service.getFileDownloadLocation(new getFileDownloadLocationRequest(applicationName, accountId, bucketName, path)).@return;
        }
        /// <summary>
        /// Sends no arguments, and the result is the bool carried in isUpResponse.
        /// </summary>
        public bool isUp() {
            return Service.isUp(new isUpRequest()).@return;
        }
    }
}
