/*
 * Client proxy for the vendor's registration SOAP web service, plus the data types its operations
 * send and return. Each operation has three forms that share one pattern: a synchronous method
 * that blocks until the reply arrives, and a Begin/End pair for asynchronous use. Every form packs
 * its arguments into an object array in the declared parameter order, and the base protocol class
 * serializes them into a SOAP request to Url. The unpacked reply comes back as an object array,
 * with the return value at index 0 and any ref or out values after it. Only BaseTester is shown
 * calling it, through SelectProducts.
 */
namespace CYVETO.Framework.UnitTests.CYVETOWebService {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// DebuggerStepThrough makes the debugger step over these methods, and DesignerCategory("code")
    /// makes the IDE open the file as code instead of a designer surface. XmlInclude on object[]
    /// tells the XML serializer about that type, which the untyped order arrays below need. The
    /// binding attribute names the SOAP binding and XML namespace that every operation's request
    /// and response elements use.
    /// </summary>
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(object[]))]
    [System.Web.Services.WebServiceBindingAttribute(Name="RegistrationSoap", Namespace="http://tempuri.org/")]
    public class Registration : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Sets the default endpoint. Callers may overwrite Url before any call, as BaseTester
        /// does, and every later call then goes to the new address.
        /// </summary>
        public Registration() {
            this.Url = "http://webservices.example/RegistrationWebService/Registration_v2.asmx";
        }
        
        /// <summary>
        /// Document/literal wrapped style: the request body is one element named after the
        /// operation, and each argument is a child element named after its parameter, so parameter
        /// names are part of the wire contract and must not be renamed.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IsWebserviceAlive", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool IsWebserviceAlive() {
            // Invoke blocks until the response is read. A SOAP fault surfaces as a SoapException
            // and a transport failure as a WebException, so a dead service throws rather than
            // returning false.
            object[] results = this.Invoke("IsWebserviceAlive", new object[0]);
            // The deserialized return value always sits at index 0 of the results array and is
            // boxed, so it must be unboxed to the declared type.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the same request without blocking; callback runs when it finishes, and asyncState
        /// is handed back unchanged through the IAsyncResult.
        /// </summary>
        public System.IAsyncResult BeginIsWebserviceAlive(System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("IsWebserviceAlive", new object[0], callback, asyncState);
        }
        
        /// <summary>
        /// Must be given the IAsyncResult from the matching Begin call; it waits if the request is
        /// still running and rethrows any fault the call raised.
        /// </summary>
        public bool EndIsWebserviceAlive(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// The return attribute declares the array items as non-nullable, so the reply is expected
        /// to list Product elements without nil entries.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SelectProducts", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlArrayItemAttribute(IsNullable=false)]
        public Product[] SelectProducts(string prodNameInRegistrationDLL, string currencyID) {
            object[] results = this.Invoke("SelectProducts", new object[] {
                        prodNameInRegistrationDLL,
                        currencyID});
            // The cast succeeds only because the serializer builds a Product[] from the response
            // schema; a reply of another shape fails during deserialization, before this cast.
            return ((Product[])(results[0]));
        }
        
        public System.IAsyncResult BeginSelectProducts(string prodNameInRegistrationDLL, string currencyID, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SelectProducts", new object[] {
                        prodNameInRegistrationDLL,
                        currencyID}, callback, asyncState);
        }
        
        /// <summary>
        /// Completes a BeginSelectProducts call and unpacks the reply the same way as the
        /// synchronous form.
        /// </summary>
        public Product[] EndSelectProducts(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((Product[])(results[0]));
        }
        
        /// <summary>
        /// Returns one clsRegistrationInfo for the given product name and contact id.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ProdRegistrationInfo", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public clsRegistrationInfo ProdRegistrationInfo(string ProdName, int intClientContactID) {
            // The int argument is serialized as an XML integer element; a wrong id reaches the
            // service unchanged, and only the service decides what happens.
            object[] results = this.Invoke("ProdRegistrationInfo", new object[] {
                        ProdName,
                        intClientContactID});
            return ((clsRegistrationInfo)(results[0]));
        }
        
        public System.IAsyncResult BeginProdRegistrationInfo(string ProdName, int intClientContactID, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ProdRegistrationInfo", new object[] {
                        ProdName,
                        intClientContactID}, callback, asyncState);
        }
        
        public clsRegistrationInfo EndProdRegistrationInfo(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((clsRegistrationInfo)(results[0]));
        }
        
        /// <summary>
        /// Void operation: Invoke still waits for the (empty) response, so a fault is still
        /// reported as an exception even though nothing is returned.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RemoveClientExtedTrialAbility", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void RemoveClientExtedTrialAbility(int intClientContactID) {
            // The results array is discarded because the operation has no return value.
            this.Invoke("RemoveClientExtedTrialAbility", new object[] {
                        intClientContactID});
        }
        
        public System.IAsyncResult BeginRemoveClientExtedTrialAbility(int intClientContactID, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("RemoveClientExtedTrialAbility", new object[] {
                        intClientContactID}, callback, asyncState);
        }
        
        /// <summary>
        /// Returns nothing, but calling it is still the only way to observe a failure of the
        /// asynchronous request.
        /// </summary>
        public void EndRemoveClientExtedTrialAbility(System.IAsyncResult asyncResult) {
            this.EndInvoke(asyncResult);
        }
        
        /// <summary>
        /// Fetches a clsContactFullDetails record for one contact id.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClientDetail", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public clsContactFullDetails ClientDetail(int intContactID) {
            object[] results = this.Invoke("ClientDetail", new object[] {
                        intContactID});
            return ((clsContactFullDetails)(results[0]));
        }
        
        public System.IAsyncResult BeginClientDetail(int intContactID, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ClientDetail", new object[] {
                        intContactID}, callback, asyncState);
        }
        
        public clsContactFullDetails EndClientDetail(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((clsContactFullDetails)(results[0]));
        }
        
        /// <summary>
        /// Only operation with a ref parameter. The current flag value is sent with the request,
        /// and the flag the service sends back overwrites the caller's variable.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClientUpdate", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int ClientUpdate(int intContactID, clsContactFullDetails objContactDetails, ref bool bolConcurrencyCheck) {
            // The array order must match the parameter order because the serializer maps by
            // position; swapping two entries would send values under the wrong element names.
            object[] results = this.Invoke("ClientUpdate", new object[] {
                        intContactID,
                        objContactDetails,
                        bolConcurrencyCheck});
            // Extra outputs follow the return value, so the ref flag comes from index 1. For
            // example, a reply unpacked as [3, true] sets bolConcurrencyCheck to true and returns
            // 3.
            bolConcurrencyCheck = ((bool)(results[1]));
            // Index 0 holds the int return value; it is read after the flag, so the caller's
            // variable is already updated when the method returns.
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// The asynchronous form takes the flag by value, since it cannot write back until the call
        /// completes; the updated flag arrives through EndClientUpdate instead.
        /// </summary>
        public System.IAsyncResult BeginClientUpdate(int intContactID, clsContactFullDetails objContactDetails, bool bolConcurrencyCheck, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ClientUpdate", new object[] {
                        intContactID,
                        objContactDetails,
                        bolConcurrencyCheck}, callback, asyncState);
        }
        
        /// <summary>
        /// The out parameter replaces the ref of the synchronous form. It is assigned from
        /// results[1] before the int return value at index 0 is read.
        /// </summary>
        public int EndClientUpdate(System.IAsyncResult asyncResult, out bool bolConcurrencyCheck) {
            object[] results = this.EndInvoke(asyncResult);
            bolConcurrencyCheck = ((bool)(results[1]));
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Sends five strings, including a password, as plain element text in the SOAP body and
        /// returns the int the service replies with.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClientContactLoginSelect", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int ClientContactLoginSelect(string strEmail, string strPassword, string strScreenRes, string strBrowserType, string strNote) {
            object[] results = this.Invoke("ClientContactLoginSelect", new object[] {
                        strEmail,
                        strPassword,
                        strScreenRes,
                        strBrowserType,
                        strNote});
            return ((int)(results[0]));
        }
        
        public System.IAsyncResult BeginClientContactLoginSelect(string strEmail, string strPassword, string strScreenRes, string strBrowserType, string strNote, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ClientContactLoginSelect", new object[] {
                        strEmail,
                        strPassword,
                        strScreenRes,
                        strBrowserType,
                        strNote}, callback, asyncState);
        }
        
        public int EndClientContactLoginSelect(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Sends one email string and returns the service's int reply unchanged.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClientEmailExistSelect", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int ClientEmailExistSelect(string strEmail) {
            object[] results = this.Invoke("ClientEmailExistSelect", new object[] {
                        strEmail});
            return ((int)(results[0]));
        }
        
        public System.IAsyncResult BeginClientEmailExistSelect(string strEmail, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ClientEmailExistSelect", new object[] {
                        strEmail}, callback, asyncState);
        }
        
        public int EndClientEmailExistSelect(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// arrProdSubmitOrder is typed object[], so the serializer writes each element with an
        /// xsi:type naming its runtime type, which must be a type the serializer knows, such as
        /// ProdSubmitOrder.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClientSubmitOrder2", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int ClientSubmitOrder2(int intClientContactID, object[] arrProdSubmitOrder, decimal dciGSTPercent, string strNote) {
            // The decimal is serialized exactly, with no conversion to double, so the value that
            // goes out is the value passed in.
            object[] results = this.Invoke("ClientSubmitOrder2", new object[] {
                        intClientContactID,
                        arrProdSubmitOrder,
                        dciGSTPercent,
                        strNote});
            return ((int)(results[0]));
        }
        
        public System.IAsyncResult BeginClientSubmitOrder2(int intClientContactID, object[] arrProdSubmitOrder, decimal dciGSTPercent, string strNote, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ClientSubmitOrder2", new object[] {
                        intClientContactID,
                        arrProdSubmitOrder,
                        dciGSTPercent,
                        strNote}, callback, asyncState);
        }
        
        /// <summary>
        /// Completes BeginClientSubmitOrder2 and unboxes the int result the same way.
        /// </summary>
        public int EndClientSubmitOrder2(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((int)(results[0]));
        }
        
        /// <summary>
        /// Sends eight values and returns nothing. The DateTime is serialized with the offset or
        /// kind information it carries, so the value the service sees depends on how the caller
        /// built dteClientTime.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClientDiaryInsertWithClientTime", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void ClientDiaryInsertWithClientTime(int intContactID, string strCategoryID, string strDownloadVersionNo, string prodNameInRegistrationDLL, string strRegistrationUnlockKey, string strRegistrationComputerID, string strRegistrationComputerName, System.DateTime dteClientTime) {
            // All eight values go in declared order; this is the longest argument list in the
            // proxy, so positional mistakes are easiest to make here.
            this.Invoke("ClientDiaryInsertWithClientTime", new object[] {
                        intContactID,
                        strCategoryID,
                        strDownloadVersionNo,
                        prodNameInRegistrationDLL,
                        strRegistrationUnlockKey,
                        strRegistrationComputerID,
                        strRegistrationComputerName,
                        dteClientTime});
        }
        
        /// <summary>
        /// Same eight arguments as the synchronous form, followed by the usual callback and state.
        /// </summary>
        public System.IAsyncResult BeginClientDiaryInsertWithClientTime(int intContactID, string strCategoryID, string strDownloadVersionNo, string prodNameInRegistrationDLL, string strRegistrationUnlockKey, string strRegistrationComputerID, string strRegistrationComputerName, System.DateTime dteClientTime, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ClientDiaryInsertWithClientTime", new object[] {
                        intContactID,
                        strCategoryID,
                        strDownloadVersionNo,
                        prodNameInRegistrationDLL,
                        strRegistrationUnlockKey,
                        strRegistrationComputerID,
                        strRegistrationComputerName,
                        dteClientTime}, callback, asyncState);
        }
        
        public void EndClientDiaryInsertWithClientTime(System.IAsyncResult asyncResult) {
            this.EndInvoke(asyncResult);
        }
        
        /// <summary>
        /// Returns an untyped DataSet; its tables and columns are whatever the service puts in the
        /// reply, and the proxy defines no schema for it.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CurrencySelect", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet CurrencySelect() {
            // An empty parameter array, because the operation takes no arguments.
            object[] results = this.Invoke("CurrencySelect", new object[0]);
            return ((System.Data.DataSet)(results[0]));
        }
        
        public System.IAsyncResult BeginCurrencySelect(System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("CurrencySelect", new object[0], callback, asyncState);
        }
        
        public System.Data.DataSet EndCurrencySelect(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Takes the same untyped order array as ClientSubmitOrder2, plus tax, total and email
        /// details, and returns the service's bool reply.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ClientOrderConfirmationEmail2", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ClientOrderConfirmationEmail2(object[] arrProdSubmitOrder, decimal dciTax, decimal dciTotal, int intInvoiceNumber, string strPaymentMethod, string strToName, string EmailAddress, string strCurrency) {
            // Eight arguments again in declared order; dciTax and dciTotal are passed as given and
            // are not recomputed here.
            object[] results = this.Invoke("ClientOrderConfirmationEmail2", new object[] {
                        arrProdSubmitOrder,
                        dciTax,
                        dciTotal,
                        intInvoiceNumber,
                        strPaymentMethod,
                        strToName,
                        EmailAddress,
                        strCurrency});
            return ((bool)(results[0]));
        }
        
        public System.IAsyncResult BeginClientOrderConfirmationEmail2(object[] arrProdSubmitOrder, decimal dciTax, decimal dciTotal, int intInvoiceNumber, string strPaymentMethod, string strToName, string EmailAddress, string strCurrency, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("ClientOrderConfirmationEmail2", new object[] {
                        arrProdSubmitOrder,
                        dciTax,
                        dciTotal,
                        intInvoiceNumber,
                        strPaymentMethod,
                        strToName,
                        EmailAddress,
                        strCurrency}, callback, asyncState);
        }
        
        /// <summary>
        /// Unboxes the bool at index 0 after the asynchronous call completes.
        /// </summary>
        public bool EndClientOrderConfirmationEmail2(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// zzDummy takes a single ProdSubmitOrder and returns nothing. Because ProdSubmitOrder
        /// appears in one of the operation signatures here, the serializer imports that type
        /// together with the proxy.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/zzDummy", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void zzDummy(ProdSubmitOrder a) {
            // The one argument is wrapped in a single-element array like every other call.
            this.Invoke("zzDummy", new object[] {
                        a});
        }
        
        public System.IAsyncResult BeginzzDummy(ProdSubmitOrder a, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("zzDummy", new object[] {
                        a}, callback, asyncState);
        }
        
        /// <summary>
        /// Completes BeginzzDummy; it only rethrows faults, since there is no result.
        /// </summary>
        public void EndzzDummy(System.IAsyncResult asyncResult) {
            this.EndInvoke(asyncResult);
        }
    }
    
    /// <summary>
    /// Plain data holder. The XML serializer maps each public field to a child element of the same
    /// name in the service namespace, so renaming a field breaks deserialization.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class Product {
        
        public string ProdID;
        
        public string CategoryID;
        
        public string ProdName;
        
        /// <summary>
        /// Value-type fields cannot be null: if the reply omits one of these elements, the field
        /// keeps its default of 0, or DateTime.MinValue for the date.
        /// </summary>
        public double ProductSellAmt;
        
        public string ProductCurrency;
        
        /// <summary>
        /// The reply carries amounts in more than one currency alongside a rate and the time it was
        /// updated; nothing in the proxy converts between them.
        /// </summary>
        public double ProductSellAmtAUD;
        
        public double ProductSellAmtUSER;
        
        public double ProductCurrencyRate;
        
        public System.DateTime ProductCurrencyRateUpdated;
    }
    
    /// <summary>
    /// One order line as sent inside arrProdSubmitOrder. Quantity is an int and DiscountPercent a
    /// double, and both are sent as whatever values the caller sets.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class ProdSubmitOrder {
        
        public string ProdID;
        
        public int Quantity;
        
        public double DiscountPercent;
    }
    
    /// <summary>
    /// Contact record that ClientDetail returns and ClientUpdate sends back. It is all strings
    /// apart from Concurrency, so empty or missing elements arrive as null rather than failing.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class clsContactFullDetails {
        
        public string Email;
        
        public string FirstName;
        
        public string Surname;
        
        public string CoName;
        
        public string Position;
        
        public string Industry;
        
        public string Address;
        
        public string Suburb;
        
        public string State;
        
        public string Postcode;
        
        public string Country;
        
        public string PAddress;
        
        public string PSuburb;
        
        public string PState;
        
        public string PPostcode;
        
        public string PCountry;
        
        public string PhoneW;
        
        public string FaxW;
        
        public string PhoneH;
        
        public string FaxH;
        
        public string PhoneOther;
        
        public string WWW;
        
        public string ReferredBy;
        
        public string SearchEngine;
        
        public string Note;
        
        public string OffMailingEmail;
        
        public string OffMailingPostal;
        
        public string OffMailingFax;
        
        public string CurrencyID;
        
        /// <summary>
        /// The only numeric field; it is sent back unchanged in ClientUpdate unless the caller
        /// edits it.
        /// </summary>
        public int Concurrency;
        
        public string Password;
        
        /// <summary>
        /// Carried as text, not as a DateTime, so its format is whatever the service writes and
        /// nothing here parses it.
        /// </summary>
        public string DateUpdated;
        
        public string EmployeeCount;
        
        public string TimeZone;
    }
    
    /// <summary>
    /// Result of ProdRegistrationInfo. All fields are value types, so any element missing from the
    /// reply leaves a default value: DateTime.MinValue, 0, or false.
    /// </summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    public class clsRegistrationInfo {
        
        public System.DateTime UpgradeExpiryDate;
        
        /// <summary>
        /// Decimal, so the number is kept exactly as the service sends it, with no rounding through
        /// double.
        /// </summary>
        public decimal NewestVersionRegistered;
        
        public bool HasRegisteredToManyTimesThisMonth;
        
        public bool CanExtendTrial;
    }
}
