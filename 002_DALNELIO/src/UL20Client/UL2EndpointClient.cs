// The Uni-Lib 2.0 ("ul2service") SOAP proxy: data types, service contract and client
// UL2EndpointClient, written from CLTSAccessor's calls (the service's WSDL is not in the
// repository). Document/literal wrapped, XmlSerializer; arrays are repeated elements.
// Each call goes through ServiceCall (Common/ServiceCall.cs) for Mono.
namespace DALNELIO.UL20Client {
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using System.Xml.Serialization;

    /// <summary>A file or folder: the library owner's member id and the path inside that library ("\dir\file").</summary>
    [XmlType(Namespace=UL2Namespace.Value)]
    public class FileSystemNode {
        /// <summary>
        /// Public fields are serialized as child elements named after the field, in declaration
        /// order, in the namespace set on the type. Renaming or reordering a field changes the XML
        /// exchanged with the service.
        /// </summary>
        public string ownerMemberId;
        public string relativePath;
    }

    /// <summary>What the calling member may do with one FileSystemNode.</summary>
    [XmlType(Namespace=UL2Namespace.Value)]
    public class FileSystemPrivileges {
        /// <summary>
        /// Each flag is read from the reply element of the same name. A flag whose element is
        /// missing keeps the default false, so it reads as not allowed.
        /// </summary>
        public bool listDirectoryContentsAllowed;
        public bool computeStatsAllowed;
        public bool createDirectoryAllowed;
        public bool deleteAllowed;
        public bool existsAllowed;
        public bool moveFromAllowed;
        public bool moveToAllowed;
        public bool copyFromAllowed;
        public bool copyToAllowed;
        public bool downloadAllowed;
        public bool uploadAllowed;
    }

    [XmlType(Namespace=UL2Namespace.Value)]
    public class DirectoryContents {
        /// <summary>
        /// Because XmlElement is used with no wrapper element, each entry becomes its own
        /// directories or files element directly under the result.
        /// </summary>
        [XmlElement("directories")] public string[] directories;
        [XmlElement("files")] public string[] files;
    }

    [XmlType(Namespace=UL2Namespace.Value)]
    public class StorageStats {
        /// <summary>
        /// Both values arrive as text, so a caller must parse the size into a number itself. The
        /// date keeps whatever format the service sends.
        /// </summary>
        public string sizeInBytes;
        public string lastModifiedDate;
    }

    [XmlType(Namespace=UL2Namespace.Value)]
    public class UserAccount {
        public string memberId;
        public string username;
        public string firstName;
        public string lastName;
    }

    /// <summary>The shared collections a member sees; all belong to the library of memberId.</summary>
    [XmlType(Namespace=UL2Namespace.Value)]
    public class SharedCollections {
        [XmlElement("collectionNames")] public string[] collectionNames;
        public string memberId;
    }

    /// <summary>The libraries shown at the root: the member's own, its parents', the accounts it manages, and shared collections.</summary>
    [XmlType(Namespace=UL2Namespace.Value)]
    public class VisibleLibraries {
        public UserAccount userAccount;
        /// <summary>
        /// As in DirectoryContents, each parent or managed account is a separate repeated element
        /// that holds the UserAccount fields.
        /// </summary>
        [XmlElement("parentAccounts")] public UserAccount[] parentAccounts;
        [XmlElement("managedAccounts")] public UserAccount[] managedAccounts;
        public SharedCollections sharedCollections;
    }

    /// <summary>
    /// The contract uses the same namespace constant as the data types, so the operation wrapper
    /// elements and the node elements share one namespace. ConfigurationName is the name a
    /// configuration entry would use to refer to this contract.
    /// </summary>
    [ServiceContract(Namespace=UL2Namespace.Value, ConfigurationName="DALNELIO.UL20Client.UL2Endpoint")]
    public interface UL2Endpoint {
        /// <summary>
        /// Action="" sends an empty SOAPAction, and ReplyAction="*" accepts any action on the
        /// reply. With XmlSerializerFormat in the wrapped style, the request element is the
        /// operation name with one child per parameter, named exactly as the C# parameter
        /// (memberId, fileSystemNode). The result is read from the reply child named "return".
        /// </summary>
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat] [return: MessageParameter(Name="return")]
        FileSystemPrivileges getFileSystemPrivileges(string memberId, FileSystemNode fileSystemNode);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat] [return: MessageParameter(Name="return")]
        DirectoryContents listDirectoryContents(string memberId, FileSystemNode fileSystemNode);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat] [return: MessageParameter(Name="return")]
        StorageStats computeStats(string memberId, FileSystemNode fileSystemNode);
        /// <summary>
        /// A void operation reads no return value. A SOAP fault in its reply still reaches the
        /// caller as a FaultException, as it does for the other operations.
        /// </summary>
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        void createDirectory(string memberId, FileSystemNode fileSystemNode);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        void delete(string memberId, FileSystemNode fileSystemNode);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat] [return: MessageParameter(Name="return")]
        bool exists(string memberId, FileSystemNode fileSystemNode);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        void move(string memberId, FileSystemNode fromNode, FileSystemNode toNode, bool overwriteIfExists);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat]
        void copy(string memberId, FileSystemNode fromNode, FileSystemNode toNode, bool overwriteIfExists);
        /// <summary>
        /// Apart from isUp, this is the only operation that takes no memberId argument.
        /// </summary>
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat] [return: MessageParameter(Name="return")]
        string[] getSupportedFileTypes();
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat] [return: MessageParameter(Name="return")]
        string getFileDownloadLocation(string memberId, FileSystemNode fileSystemNode);
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat] [return: MessageParameter(Name="return")]
        bool isUp();
        [OperationContract(Action="", ReplyAction="*")] [XmlSerializerFormat] [return: MessageParameter(Name="return")]
        VisibleLibraries getVisibleLibraries(string memberId);
    }

    /// <summary>
    /// This one constant is used by every XmlType and by the ServiceContract. Changing it moves
    /// every element of requests and replies into the new namespace.
    /// </summary>
    internal static class UL2Namespace {
        public const string Value = "http://ul2service.example/";
    }

    public interface UL2EndpointChannel : UL2Endpoint, IClientChannel {
    }

    public partial class UL2EndpointClient : ClientBase<UL2Endpoint>, UL2Endpoint {

        /// <summary>
        /// The caller supplies the binding and the address. This constructor reads no endpoint from
        /// a configuration file.
        /// </summary>
        public UL2EndpointClient(Binding binding, EndpointAddress remoteAddress) : base(binding, remoteAddress) {
        }

        /// <summary>
        /// Every operation wraps its Channel call in a lambda, hands it to ServiceCall.Run, and
        /// returns what Run returns. The channel is touched only inside the lambda, when Run
        /// invokes it.
        /// </summary>
        public FileSystemPrivileges getFileSystemPrivileges(string memberId, FileSystemNode fileSystemNode) { return ServiceCall.Run(() => Channel.getFileSystemPrivileges(memberId, fileSystemNode)); }
        public DirectoryContents listDirectoryContents(string memberId, FileSystemNode fileSystemNode) { return ServiceCall.Run(() => Channel.listDirectoryContents(memberId, fileSystemNode)); }
        public StorageStats computeStats(string memberId, FileSystemNode fileSystemNode) { return ServiceCall.Run(() => Channel.computeStats(memberId, fileSystemNode)); }
        /// <summary>
        /// The void operations pass a lambda that yields no value, so they go to a Run that takes a
        /// lambda without a result.
        /// </summary>
        public void createDirectory(string memberId, FileSystemNode fileSystemNode) { ServiceCall.Run(() => Channel.createDirectory(memberId, fileSystemNode)); }
        public void delete(string memberId, FileSystemNode fileSystemNode) { ServiceCall.Run(() => Channel.delete(memberId, fileSystemNode)); }
        public bool exists(string memberId, FileSystemNode fileSystemNode) { return ServiceCall.Run(() => Channel.exists(memberId, fileSystemNode)); }
        public void move(string memberId, FileSystemNode fromNode, FileSystemNode toNode, bool overwriteIfExists) { ServiceCall.Run(() => Channel.move(memberId, fromNode, toNode, overwriteIfExists)); }
        public void copy(string memberId, FileSystemNode fromNode, FileSystemNode toNode, bool overwriteIfExists) { ServiceCall.Run(() => Channel.copy(memberId, fromNode, toNode, overwriteIfExists)); }
        public string[] getSupportedFileTypes() { return ServiceCall.Run(() => Channel.getSupportedFileTypes()); }
        public string getFileDownloadLocation(string memberId, FileSystemNode fileSystemNode) { return ServiceCall.Run(() => Channel.getFileDownloadLocation(memberId, fileSystemNode)); }
        public bool isUp() { return ServiceCall.Run(() => Channel.isUp()); }
        public VisibleLibraries getVisibleLibraries(string memberId) { return ServiceCall.Run(() => Channel.getVisibleLibraries(memberId)); }
    }
}
