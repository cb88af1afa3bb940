/*
 * Sends license details to a remote SOAP service and returns its verdict. LicenseCheck passes a
 * ValidateLicenseRequest to the base SoapHttpClientProtocol, which serializes it as XML in the
 * service namespace, posts it to the Url set in the constructor and deserializes the reply into
 * ValidateLicenseResponse. Callers either block on ValidateLicense or pair BeginValidateLicense
 * with EndValidateLicense.
 */
namespace dorriVia.WebControls.dorriVia_WebSites_PanelBar {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.Web.Services.Protocols;
    using System.Web.Services;
    using System.ComponentModel;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="LicenseCheckSoap", Namespace="http://www.license-service.example")]
    public class LicenseCheck : System.Web.Services.Protocols.SoapHttpClientProtocol {

        public LicenseCheck() {
            // Default endpoint; callers may set Url to another one before calling.
            this.Url = "http://license-service.example/LicenseCheck.asmx";
        }

        /// <summary>
        /// Fixes the SOAP action and wraps the request in a literal element named after the method,
        /// so these names must match the service contract.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.license-service.example/ValidateLicense", RequestNamespace="http://www.license-service.example", ResponseNamespace="http://www.license-service.example", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ValidateLicenseResponse ValidateLicense(ValidateLicenseRequest Req) {
            object[] results = this.Invoke("ValidateLicense", new object[] {
                        Req});
            // Invoke returns the reply values in order, and the single return value sits at index
            // 0.
            return ((ValidateLicenseResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginValidateLicense(ValidateLicenseRequest Req, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ValidateLicense", new object[] {
                        Req}, callback, asyncState);
        }
        
        public ValidateLicenseResponse EndValidateLicense(System.IAsyncResult asyncResult) {
            // Must receive the IAsyncResult from BeginValidateLicense; it waits for completion and
            // rethrows any failure of the call.
            object[] results = this.EndInvoke(asyncResult);
            return ((ValidateLicenseResponse)(results[0]));
        }
    }
    
    /// <summary>
    /// Public fields become XML elements in declaration order; null strings are left out.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.license-service.example")]
    public class ValidateLicenseRequest {
        
        public string LicenseName;
        
        public string LicenseCompany;
        
        public string LicenseServer;
        
        public string LicenseKey;
        
        public string LicenseType;
        
        public string ControlUrl;
        
        public string ControlVersion;
    }
    
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.license-service.example")]
    public class ValidateLicenseResponse {
        
        public eResponseType Result;
        
        public string Message;
    }
}
