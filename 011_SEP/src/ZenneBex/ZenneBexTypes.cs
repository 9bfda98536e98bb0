// Data types of the TalsatroSoftwareServer service (the wsdl pattern of the proxy beside them).
namespace ZenneBex {

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class BaseRequest {
        /// <summary>
        /// Every request class in this file derives from BaseRequest, so each request sends this
        /// string, and the requests with no fields of their own send nothing else. XmlSerializer
        /// writes public fields as elements of the same name in the service namespace and leaves
        /// the element out when the string is null. The client does not check that the text is a
        /// well-formed GUID.
        /// </summary>
        public string DossierGuid;
        /// <summary>
        /// Enum fields are value types, so XmlSerializer always writes them, even when the caller
        /// never set them. An unset field carries the enum's default value.
        /// </summary>
        public enumSoftwareType SoftwareType;
        /// <summary>
        /// Like SoftwareType, this is sent with every request whether or not the caller assigned
        /// it.
        /// </summary>
        public enumSoftwareLinkType LinkType;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class BaseResponse {
        /// <summary>
        /// Every response class derives from BaseResponse, and several add no fields, so these
        /// three fields are their whole payload. A call can complete with no exception in the
        /// completed event args and still report false here. If the element is missing,
        /// deserialization leaves the field at false.
        /// </summary>
        public bool Success;
        /// <summary>
        /// Uses the same enum type as LogItem.Level.
        /// </summary>
        public enumErrorMessageLevel ErrorLevel;
        /// <summary>
        /// Stays null when the response has no ErrorMessage element.
        /// </summary>
        public string ErrorMessage;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class DossierItem {
        /// <summary>
        /// Returned as Item by both CloseDossierBatchResponse and GetDossierStatusResponse; that
        /// Item is null when the response has no such element.
        /// </summary>
        public string DossierGuid;
        /// <summary>
        /// Counts and flags below are plain value fields. Any that the response leaves out read as
        /// 0 or false.
        /// </summary>
        public int Version;
        public int NbrFiles;
        public int NbrScannedImages;
        /// <summary>
        /// Sent as a separate boolean, independent of the request-side check-out status types,
        /// which add no fields of their own.
        /// </summary>
        public bool CheckedOut;
        /// <summary>
        /// One boolean per dossier, distinct from the Activated result returned by
        /// SetActivateProscanResponse.
        /// </summary>
        public bool Proscan;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class LogItem {
        /// <summary>
        /// Pairs a level from the same enum as BaseResponse.ErrorLevel with free text.
        /// </summary>
        public enumErrorMessageLevel Level;
        public string Message;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class OpenDossierBatchRequest : BaseRequest {
        /// <summary>
        /// Along with the inherited DossierGuid, SoftwareType and LinkType, these two enums are all
        /// the open request sends.
        /// </summary>
        public enumBatchType BatchType;
        public enumFileType FileType;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class OpenDossierBatchResponse : BaseResponse {
        /// <summary>
        /// SendFileChunkRequest, GetFileChunkRequest and CloseDossierBatchRequest each carry a
        /// BatchGuid string of this same type.
        /// </summary>
        public string BatchGuid;
        /// <summary>
        /// XmlSerializer writes an array as a wrapper element holding one child per string. The
        /// field is null when the wrapper is absent, and an empty array when the wrapper has no
        /// children.
        /// </summary>
        public string[] FileNames;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SendFileChunkRequest : BaseRequest {
        /// <summary>
        /// Holds the same kind of batch string that OpenDossierBatchResponse returns.
        /// </summary>
        public string BatchGuid;
        public string FileName;
        /// <summary>
        /// A long, so positions beyond the int range, roughly 2 GB, can be expressed.
        /// </summary>
        public long Offset;
        /// <summary>
        /// XmlSerializer encodes byte arrays as base64 text, so the message grows by about a third.
        /// For example, a 3000-byte chunk travels as 4000 characters.
        /// </summary>
        public byte[] Data;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SendFileChunkResponse : BaseResponse {
        /// <summary>
        /// A long, matching the range of the request's Offset.
        /// </summary>
        public long Size;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetFileChunkRequest : BaseRequest {
        public string BatchGuid;
        public string FileName;
        /// <summary>
        /// The start position is a long, but the length below is an int. A single requested chunk
        /// is therefore bounded by the int range, while its position in the file is not.
        /// </summary>
        public long Offset;
        /// <summary>
        /// Signed int, so nothing in the type stops a negative or zero value from being sent.
        /// </summary>
        public int Length;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetFileChunkResponse : BaseResponse {
        /// <summary>
        /// Arrives base64-encoded in the XML and is decoded back into bytes. It is null if the
        /// element is absent.
        /// </summary>
        public byte[] Data;
        /// <summary>
        /// Reads false when the element is missing, because a bool defaults to false.
        /// </summary>
        public bool LastChunk;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class CloseDossierBatchRequest : BaseRequest {
        /// <summary>
        /// The only field this request adds to the inherited BaseRequest fields.
        /// </summary>
        public string BatchGuid;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class CloseDossierBatchResponse : BaseResponse {
        /// <summary>
        /// Carries the same DossierItem shape that GetDossierStatusResponse returns.
        /// </summary>
        public DossierItem Item;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierStatusRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierStatusResponse : BaseResponse {
        /// <summary>
        /// Null if the response omits the Item element, so callers reading its counts must handle
        /// that case.
        /// </summary>
        public DossierItem Item;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SetActivateProscanRequest : BaseRequest {
        /// <summary>
        /// The only field this request adds beyond the inherited BaseRequest fields.
        /// </summary>
        public string ActivationCode;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SetActivateProscanResponse : BaseResponse {
        /// <summary>
        /// A result separate from the inherited Success flag: one can be true while the other is
        /// false.
        /// </summary>
        public bool Activated;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SendScannedImageRequest : BaseRequest {
        /// <summary>
        /// Sent next to the image bytes. The response returns an ImageGuid rather than echoing this
        /// name.
        /// </summary>
        public string ImageName;
        /// <summary>
        /// Serialized as base64 text, so the encoded form is about four characters per three bytes
        /// of image.
        /// </summary>
        public byte[] Image;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SendScannedImageResponse : BaseResponse {
        /// <summary>
        /// The same string type that GetScannedImageRequest and DeleteScannedImageRequest take as
        /// their ImageGuid.
        /// </summary>
        public string ImageGuid;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetScannedImageRequest : BaseRequest {
        /// <summary>
        /// Carries the image GUID string, of the same type SendScannedImageResponse returns.
        /// </summary>
        public string ImageGuid;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetScannedImageResponse : BaseResponse {
        /// <summary>
        /// Returned alongside the bytes, mirroring the two fields of SendScannedImageRequest.
        /// </summary>
        public string ImageName;
        /// <summary>
        /// Decoded from base64, and null when the element is absent.
        /// </summary>
        public byte[] Image;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class DeleteScannedImageRequest : BaseRequest {
        /// <summary>
        /// The only field this request adds. Its response type, DeleteScannedImageResponse, carries
        /// only the inherited BaseResponse fields.
        /// </summary>
        public string ImageGuid;
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class DeleteScannedImageResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class UpdateGetFileChunkRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class UpdateGetFileChunkResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class InitializeDossierRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class InitializeDossierResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class DeleteDossierRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class DeleteDossierResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetGuidRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetGuidResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SetDossierCheckOutStatusRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SetDossierCheckOutStatusResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierProscanRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierProscanResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SetDossierProscanRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class SetDossierProscanResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetCountBatchesRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetCountBatchesResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierListRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierListResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierCheckOutStatusRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierCheckOutStatusResponse : BaseResponse {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierCurrentVersionRequest : BaseRequest {
    }

    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.talsatro.com/TalsatroSoftwareServer")]
    public partial class GetDossierCurrentVersionResponse : BaseResponse {
    }

}
