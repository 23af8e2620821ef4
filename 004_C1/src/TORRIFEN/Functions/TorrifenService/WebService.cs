/*
 * A SOAP client proxy for a remote service in the WGTONLINE namespace. It moves files as base64
 * byte arrays, fetches file lengths, checksums and file lists, sends invoice and stock movement
 * lines, runs SQL text on the server, asks for the highest document number and checks that the
 * service is reachable. Each operation has three forms that share one request shape: a blocking
 * method, and a Begin/End pair for the asynchronous pattern. All of them go through the base
 * class, which serializes the arguments, posts them to Url and unpacks the reply into an object
 * array.
 */
namespace TORRIFEN.Functions.TorrifenService {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// The debugger steps over these proxy methods. The binding name and namespace, together with
    /// each method's SoapDocumentMethod attribute, set the SOAPAction header and the XML namespace
    /// that the server must match.
    /// </summary>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="WebServiceSoap", Namespace="WGTONLINE")]
    public class WebService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// The default endpoint is a local port. Callers can assign Url after construction to reach
        /// another host, and each call uses whatever Url holds when it is made.
        /// </summary>
        public WebService() {
            this.Url = "http://localhost:5370/WebService.asmx";
        }
        
        /// <summary>
        /// These are document/literal wrapped calls, so each argument becomes a child element of a
        /// wrapper element named after the operation. The return value is declared base64Binary, so
        /// it arrives as base64 text and is decoded into the byte array.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/DownloadFile", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
        public byte[] DownloadFile(string filename) {
            // Invoke finds this method's SOAP metadata by the name string, so the string must
            // match the method name exactly. Arguments are matched to parameters by their position
            // in the array, and the return value is at index 0. A SOAP fault from the server is
            // thrown as SoapException, and a failed connection is thrown as an exception as well.
            object[] results = this.Invoke("DownloadFile", new object[] {
                        filename});
            return ((byte[])(results[0]));
        }
        
        /// <summary>
        /// Starts the same request without blocking. The callback runs when the reply arrives, and
        /// asyncState is handed back through the IAsyncResult.
        /// </summary>
        public System.IAsyncResult BeginDownloadFile(string filename, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("DownloadFile", new object[] {
                        filename}, callback, asyncState);
        }
        
        /// <summary>
        /// Must receive the IAsyncResult returned by BeginDownloadFile. It blocks until the call
        /// finishes and throws any error the call produced.
        /// </summary>
        public byte[] EndDownloadFile(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((byte[])(results[0]));
        }
        
        /// <summary>
        /// The operation name is spelled GetLenght here, in the action and in the Invoke string,
        /// and must keep that spelling to match the server's operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/GetLenght", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int GetLenght(string filename) {
            object[] results = this.Invoke("GetLenght", new object[] {
                        filename});
            // Unboxes the integer that the server returned.
            return ((int)(results[0]));
        }
        
        public System.IAsyncResult BeginGetLenght(string filename, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetLenght", new object[] {
                        filename}, callback, asyncState);
        }
        
        public int EndGetLenght(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// The checksum is computed by the server and returned as a string. No hashing happens on
        /// the client side.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/CreateCheckSum", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string CreateCheckSum(string filename) {
            object[] results = this.Invoke("CreateCheckSum", new object[] {
                        filename});
            return ((string)(results[0]));
        }
        
        public System.IAsyncResult BeginCreateCheckSum(string filename, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("CreateCheckSum", new object[] {
                        filename}, callback, asyncState);
        }
        
        public string EndCreateCheckSum(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/ListFiles", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string[] ListFiles() {
            // The operation takes no parameters, so an empty argument array is sent and the
            // wrapper element has no children.
            object[] results = this.Invoke("ListFiles", new object[0]);
            return ((string[])(results[0]));
        }
        
        public System.IAsyncResult BeginListFiles(System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ListFiles", new object[0], callback, asyncState);
        }
        
        public string[] EndListFiles(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string[])(results[0]));
        }
        
        /// <summary>
        /// The bytes in f are sent as a base64Binary element, and fileName and lenght are passed
        /// through unchanged. Nothing here compares lenght with f.Length, so the caller is
        /// responsible for keeping them consistent.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/UploadFile", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string UploadFile([System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")] byte[] f, string fileName, int lenght) {
            // The array order must follow the parameter order f, fileName, lenght, because values
            // are bound to parameters by position.
            object[] results = this.Invoke("UploadFile", new object[] {
                        f,
                        fileName,
                        lenght});
            return ((string)(results[0]));
        }
        
        /// <summary>
        /// The argument order must be the same as in the blocking UploadFile call.
        /// </summary>
        public System.IAsyncResult BeginUploadFile(byte[] f, string fileName, int lenght, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("UploadFile", new object[] {
                        f,
                        fileName,
                        lenght}, callback, asyncState);
        }
        
        public string EndUploadFile(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/SaveInvoiceHeader", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string SaveInvoiceHeader(string[] detailLines, string[] headerLines) {
            // detailLines goes first and headerLines second. Swapping them in this array would
            // send each array under the other element name.
            object[] results = this.Invoke("SaveInvoiceHeader", new object[] {
                        detailLines,
                        headerLines});
            return ((string)(results[0]));
        }
        
        public System.IAsyncResult BeginSaveInvoiceHeader(string[] detailLines, string[] headerLines, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SaveInvoiceHeader", new object[] {
                        detailLines,
                        headerLines}, callback, asyncState);
        }
        
        public string EndSaveInvoiceHeader(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string)(results[0]));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/SaveStockMovement", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void SaveStockMovement(string[] detailLines) {
            // No value is read back. A fault from the server still throws here.
            this.Invoke("SaveStockMovement", new object[] {
                        detailLines});
        }
        
        public System.IAsyncResult BeginSaveStockMovement(string[] detailLines, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SaveStockMovement", new object[] {
                        detailLines}, callback, asyncState);
        }
        
        /// <summary>
        /// Even with no return value, this call is needed to wait for completion and to surface any
        /// fault from the call.
        /// </summary>
        public void EndSaveStockMovement(System.IAsyncResult asyncResult) {
            this.EndInvoke(asyncResult);
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/DownloadData", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string[] DownloadData(string sql) {
            // The sql text is sent as a plain string element and the result comes back as a string
            // array.
            object[] results = this.Invoke("DownloadData", new object[] {
                        sql});
            return ((string[])(results[0]));
        }
        
        public System.IAsyncResult BeginDownloadData(string sql, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("DownloadData", new object[] {
                        sql}, callback, asyncState);
        }
        
        public string[] EndDownloadData(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string[])(results[0]));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/DownloadDataNoSplit", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string[] DownloadDataNoSplit(string sql) {
            // Uses the same request and response shapes as DownloadData. Only the operation name
            // and the SOAP action differ.
            object[] results = this.Invoke("DownloadDataNoSplit", new object[] {
                        sql});
            return ((string[])(results[0]));
        }
        
        public System.IAsyncResult BeginDownloadDataNoSplit(string sql, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("DownloadDataNoSplit", new object[] {
                        sql}, callback, asyncState);
        }
        
        public string[] EndDownloadDataNoSplit(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((string[])(results[0]));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/MaxEvrakNo", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int MaxEvrakNo(int tip, string seri, byte programid) {
            // The arguments are sent in the order tip, seri, programid. The byte programid is
            // serialized by XmlSerializer as an unsignedByte element.
            object[] results = this.Invoke("MaxEvrakNo", new object[] {
                        tip,
                        seri,
                        programid});
            return ((int)(results[0]));
        }
        
        public System.IAsyncResult BeginMaxEvrakNo(int tip, string seri, byte programid, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("MaxEvrakNo", new object[] {
                        tip,
                        seri,
                        programid}, callback, asyncState);
        }
        
        public int EndMaxEvrakNo(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((int)(results[0]));
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("WGTONLINE/Online", RequestNamespace="WGTONLINE", ResponseNamespace="WGTONLINE", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool Online() {
            // A server that cannot be reached makes Invoke throw instead of returning false, so
            // callers that treat this as a reachability check must catch exceptions.
            object[] results = this.Invoke("Online", new object[0]);
            return ((bool)(results[0]));
        }
        
        public System.IAsyncResult BeginOnline(System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("Online", new object[0], callback, asyncState);
        }
        
        public bool EndOnline(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
    }
}
