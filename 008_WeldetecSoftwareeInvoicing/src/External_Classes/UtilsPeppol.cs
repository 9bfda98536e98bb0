/*
 * Wraps a JSON REST service for PEPPOL licences, credentials and UBL uploads, building an
 * HttpClient per request from this instance's URL, company key and credential fields. Callers set
 * those fields through the setters, or fill the user pair with getCredentials, before any request.
 * uploadUBL and showAnUBL copy the send id, dates and a numeric sent state from the response into
 * fields that the getters then return. Most other calls return text from the prettyPrint helpers:
 * status, the body re-indented when it is JSON, and the request. Every public method rethrows the
 * two library exception types and wraps any other exception.
 */
using Weldetec.Software.eInvoicing.Exceptions;
using Weldetec.Software.eInvoicing.Internal_Classes;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Security.Cryptography;
using System.Text;

namespace Weldetec.Software.eInvoicing.External_Classes
{
    public class UtilsPeppol
    {
        /// <summary>
        /// Used both as the Accept header on every client and as the media type of the JSON string
        /// bodies sent below.
        /// </summary>
        private const string JSON_CONTENT_TYPE = "application/json";

        public string _CompanyKey;
        public string _SendID;
        public string _CreatedDate;
        /// <summary>
        /// Filled by uploadUBL and showAnUBL: 0 when sent_state is "sent", 1 when it is "not-sent",
        /// 2 for any other value.
        /// </summary>
        public int _State;
        public string _SentDate;

        /// <summary>
        /// Two credential pairs: the _User pair is used whenever both its values are non-empty,
        /// otherwise the _Login/_PW pair is used.
        /// </summary>
        public string _UserLogin = "";
        public string _UserPW = "";
        public string _URL = "";
        public string _Login = "";
        public string _PW = "";

        public HttpClient GetHttpClient()
        {
            try
            {
                // A new client is created on each call and handed to the caller, who owns it; the
                // request methods below dispose it with using.
                HttpClient c = new HttpClient();
                // Uri requires an absolute address, so the default empty _URL throws here until
                // SetURL is called. Request paths below start with "/", so they replace any path
                // in this base address and resolve from the host root.
                c.BaseAddress = new Uri(_URL);
                // Every request from this client carries the company key in this header.
                c.DefaultRequestHeaders.Add("X-Software-Company", _CompanyKey);
                c.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue(JSON_CONTENT_TYPE));
                return c;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                // Library exceptions are rethrown as they are so that they are not wrapped a
                // second time.
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                // Any other failure, such as the UriFormatException from an empty or relative
                // _URL, becomes an UnexpectedeInvoicingException.
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public HttpClient GetHttpClientBasicAuth(string login, string password)
        {
            try
            {
                // Starts from the plain client, so the base address, company header and Accept
                // header are already set.
                HttpClient httpClient = GetHttpClient();
                // Basic auth encodes "login:password" as ASCII and then Base64: login "a" and
                // password "b" give "a:b", then "YTpi". A null argument formats as empty text, and
                // the ASCII encoder replaces non-ASCII characters with '?'.
                var toEncodeAsBytes = System.Text.ASCIIEncoding.ASCII.GetBytes(string.Format("{0}:{1}", login, password));
                httpClient.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Basic", System.Convert.ToBase64String(toEncodeAsBytes));
                return httpClient;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public HttpClient GetHttpClientBasicAuth()
        {
            try
            {
                // Both user values must be non-null and non-empty. The check against "" runs
                // first, but a null still fails the later null test, so a half-filled user pair
                // never gets used.
                if ((_UserLogin != "") && (_UserPW != "") && (_UserLogin != null) && (_UserPW != null))
                {
                    return GetHttpClientBasicAuth(_UserLogin, _UserPW);
                }
                else
                {
                    // If the fallback pair is empty too, the header still gets sent, encoding ":"
                    // as "Og==".
                    return GetHttpClientBasicAuth(_Login, _PW);
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string getCredentials(string token)
        {
            try
            {
                // Uses the client without an Authorization header, because the user credentials
                // are what this call fetches.
                using (HttpClient httpClient = GetHttpClient())
                {
                    JObject userObject = new JObject();

                    // The token is trimmed and placed in the path; a null token throws
                    // NullReferenceException, which gets wrapped. Each .Result blocks until the
                    // request finishes, and a failed task surfaces as AggregateException, which
                    // the general catch wraps.
                    HttpResponseMessage responseMessage = httpClient.GetAsync(string.Format("/v2/get-credentials/{0}/", token.Trim())).Result;

                    StringContent httpContent = new StringContent(userObject.ToString(), System.Text.Encoding.UTF8, JSON_CONTENT_TYPE);
                    HttpResponseMessage response = httpClient.PostAsync("/v2/peppol/licences/", httpContent).Result;

                    // Only the body of the get-credentials response is parsed; a body that is not
                    // a JSON object throws here.
                    JObject result = JObject.Parse(string.Format("{0}", responseMessage.Content.ReadAsStringAsync().Result));

                    // A missing key casts to null, which makes GetHttpClientBasicAuth fall back to
                    // the _Login/_PW pair on later calls.
                    _UserLogin = (string)result["username"];
                    _UserPW = (string)result["password"];

                    // Returns an empty string on success; callers read the fetched values through
                    // GetUserLogin and GetUserPWD.
                    return "";
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string createLicence(string email)
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    JObject userObject = new JObject();
                    // Each licence created here requests a fixed invoice quantity of 100.
                    userObject["invoice_quantity"] = 100;
                    userObject["email"] = email;

                    StringContent httpContent = new StringContent(userObject.ToString(), System.Text.Encoding.UTF8, JSON_CONTENT_TYPE);
                    HttpResponseMessage response = httpClient.PostAsync("/v2/peppol/licences/", httpContent).Result;

                    // The body is parsed whatever the status code is; a JSON reply without an "id"
                    // key returns null, and a non-JSON reply throws and is wrapped.
                    JObject result = JObject.Parse(string.Format("{0}", response.Content.ReadAsStringAsync().Result));
                    return (string)result["id"];
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string GetUserLogin()
        {
            try
            {
                return _UserLogin;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string GetCreatedDate()
        {
            try
            {
                return _CreatedDate;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public int GetSentState()
        {
            try
            {
                return _State;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string GetSentDate()
        {
            try
            {
                return _SentDate;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string GetUserPWD()
        {
            try
            {
                return _UserPW;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string GetSendID()
        {
            try
            {
                return _SendID;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public void SetUserLogin(string UserID)
        {
            try
            {
                // Overwrites unconditionally, unlike SetUserPWD, which only fills an empty value.
                _UserLogin = UserID;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public void SetUserPWD(string UserPWD)
        {
            try
            {
                // Write-once: the password changes only while the current value is exactly "".
                // After getCredentials or an earlier call has set it, later calls do nothing, and
                // a null left by getCredentials also blocks it, since null is not "".
                if (_UserPW == "")
                    _UserPW = UserPWD;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public void SetLogin(string UserID)
        {
            try
            {
                _Login = UserID;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public void SetPWD(string UserPWD)
        {
            try
            {
                // Same write-once rule as SetUserPWD, applied to the fallback password.
                if (_PW == "")
                    _PW = UserPWD;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public void SetURL(string URL)
        {
            try
            {
                _URL = URL;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public void SetCompanyKey(string CompanyKey)
        {
            try
            {
                _CompanyKey = CompanyKey;
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string getLicences()
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    HttpResponseMessage response = httpClient.GetAsync("/v2/peppol/licences/").Result;
                    // Returns the formatted status, body and request text, not parsed data.
                    return prettyPrint(response);
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string getALicence(string licenceId)
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    HttpResponseMessage response = httpClient.GetAsync(string.Format("/v2/peppol/licences/{0}/", licenceId)).Result;
                    // Only 200 counts as "OK"; any other status, including other 2xx codes, gives
                    // "Not OK".
                    if (response.StatusCode == System.Net.HttpStatusCode.OK)
                        return "OK";
                    else
                        return "Not OK";
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string updateALicence(string licenceId, string state, string email, string invoiceQuantity)
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    JObject licence = new JObject();
                    // Only non-empty arguments become fields, so a partial update sends just
                    // those: state "", email "x" and quantity "50" give
                    // {"invoice_quantity":50,"email":"x"}.
                    if (!string.IsNullOrEmpty(state)) licence["state"] = state;
                    // int.Parse throws FormatException on text such as "abc", and that exception
                    // is wrapped as unexpected.
                    if (!string.IsNullOrEmpty(invoiceQuantity)) licence["invoice_quantity"] = int.Parse(invoiceQuantity);
                    if (!string.IsNullOrEmpty(email)) licence["email"] = email;

                    HttpResponseMessage response = httpClient.PutAsJsonAsync(string.Format("/v2/peppol/licences/{0}/", licenceId), licence).Result;
                    return prettyPrint(response);
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string requestLicenceToken(string licence)
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    JObject licenceObj = new JObject();

                    // Posts an empty string serialized as JSON as the body. A reply without a
                    // "token" key returns null.
                    HttpResponseMessage response = httpClient.PostAsJsonAsync(string.Format("/v2/peppol/licences/{0}/request-token/", licence), "").Result;
                    JObject result = JObject.Parse(string.Format("{0}", response.Content.ReadAsStringAsync().Result));

                    return (string)result["token"];
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public bool checkPresence(string schemeId, string value)
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    JObject peppol = new JObject();
                    peppol["scheme_id"] = schemeId;
                    peppol["value"] = value;

                    HttpResponseMessage response = httpClient.PostAsJsonAsync("/v2/peppol/receiver/check-presence/", peppol).Result;

                    // Searches the formatted response text for a fixed document-type identifier. A
                    // match cannot come before index 2, because the text starts with the status
                    // name and number, so any match in the body returns true and a missing one
                    // (-1) returns false.
                    if (prettyPrint(response).IndexOf("urn:www.cenbii.eu:transaction:biitrns010:ver2.0:extended:urn:www.peppol.eu:bis:peppol5a:ver2.0") > 1)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string uploadUBL(string licenceId, string path)
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    JObject ubl = new JObject();

                    MultipartFormDataContent form = new MultipartFormDataContent();
                    // Reads the whole file into memory; a missing path throws and is wrapped.
                    ByteArrayContent fileContent = new ByteArrayContent(File.ReadAllBytes(path));
                    // The part is always named "file" with file name "file.xml", whatever the
                    // local file is called.
                    form.Add(fileContent, "file", "file.xml");

                    string url = string.Format("/v2/peppol/licences/{0}/upload/", licenceId);
                    HttpResponseMessage response = httpClient.PostAsync(url, form).Result;

                    // Parsing happens before the success test, so a non-JSON error body throws
                    // here and is wrapped instead of being returned by the else branch.
                    JObject result = JObject.Parse(string.Format("{0}", response.Content.ReadAsStringAsync().Result));
                    // The match is case-sensitive, so the status name "Created" alone does not
                    // satisfy it; the lowercase text has to appear in the body, for example as the
                    // "created_date" key read below.
                    if (prettyPrint(response).IndexOf("created") > 1)
                    {
                        // Fields are set in order, so if a later key such as "sent_state" or
                        // "sent_date" is missing, the ToString call throws after _SendID and
                        // _CreatedDate have already changed.
                        _SendID = (string)result["id"];
                        _CreatedDate = result["created_date"].ToString();

                        if (result["sent_state"].ToString() == "sent")
                        {
                            _State = 0;
                        }
                        else if (result["sent_state"].ToString() == "not-sent")
                        {
                            _State = 1;
                        }
                        else
                        {
                            _State = 2;
                        }
                        _SentDate = result["sent_date"].ToString();
                        return "TRUE";
                    }
                    else
                    {
                        // "0" marks a failed upload. The date and state fields keep their previous
                        // values, and the raw response body is returned for the caller to show.
                        _SendID = "0";
                        return string.Format("{0}", response.Content.ReadAsStringAsync().Result);
                    }
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public void showAnUBL(string id)
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    JObject ubl = new JObject();

                    // Looks up one document by id and refreshes the date and state fields, but
                    // leaves _SendID unchanged.
                    string url = string.Format("/v2/peppol/ubl/{0}/", id);
                    HttpResponseMessage response = httpClient.GetAsync(url).Result;

                    StringContent httpContent = new StringContent(ubl.ToString(), System.Text.Encoding.UTF8, JSON_CONTENT_TYPE);
                    HttpResponseMessage submit = httpClient.PostAsync("/v2/peppol/licences/", httpContent).Result;

                    JObject result = JObject.Parse(string.Format("{0}", response.Content.ReadAsStringAsync().Result));
                    // A missing key throws NullReferenceException here, and it is wrapped; a JSON
                    // null value gives an empty string instead.
                    _CreatedDate = result["created_date"].ToString();
                    if (result["sent_state"].ToString() == "sent")
                    {
                        _State = 0;
                    }
                    else if (result["sent_state"].ToString() == "not-sent")
                    {
                        _State = 1;
                    }
                    else
                    {
                        _State = 2;
                    }
                    _SentDate = result["sent_date"].ToString();
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string searchUBL(string licenceId, string sent_state, string order_by, string order, string limit, string offset)
        {
            try
            {
                string url = "/v2/peppol/ubl/";

                List<string> filters = new List<string>();
                // Empty or null arguments are left out, and values are appended without URL
                // encoding.
                if (!string.IsNullOrEmpty(licenceId)) filters.Add("licence_id=" + licenceId);
                if (!string.IsNullOrEmpty(sent_state)) filters.Add("sent_state=" + sent_state);
                if (!string.IsNullOrEmpty(order_by))
                {
                    // Only the exact text "DESC" gives descending order with a "-" prefix; any
                    // other value, including null, sorts ascending, and order is ignored when
                    // order_by is empty.
                    if (order == "DESC") filters.Add("ordering=-" + order_by); else filters.Add("ordering=" + order_by);
                }
                if (!string.IsNullOrEmpty(limit)) filters.Add("limit=" + limit);
                if (!string.IsNullOrEmpty(offset)) filters.Add("offset=" + offset);

                string request_params = string.Join("&", filters.ToArray());

                // For example, licenceId "7", order_by "created_date", order "DESC" and limit "10"
                // give "/v2/peppol/ubl/?licence_id=7&ordering=-created_date&limit=10". With no
                // filters the path ends in a bare "?".
                string urlX = url + "?" + request_params;

                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    HttpResponseMessage response = httpClient.GetAsync(urlX).Result;

                    string url2 = response.RequestMessage.RequestUri.ToString();

                    return prettyPrint(response);
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        public string getInvoices(string licence)
        {
            try
            {
                using (HttpClient httpClient = GetHttpClientBasicAuth())
                {
                    // Sends a GET to the clients endpoint and returns the formatted response text.
                    HttpResponseMessage response = httpClient.GetAsync("/v2/clients/").Result;
                    return prettyPrint(response);
                }
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        private static string prettyPrintArray(string jsonString)
        {
            try
            {
                JArray parsedJson = JArray.Parse(jsonString);
                // Parsing the string as a JArray throws for anything that is not a JSON array,
                // which lets prettyPrint(object, string) try the next format. The JSON is written
                // back indented, with enums shown by name.
                return JsonConvert.SerializeObject(parsedJson, Newtonsoft.Json.Formatting.Indented, new JsonConverter[] { new Newtonsoft.Json.Converters.StringEnumConverter() });
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        private static string prettyPrintObject(string jsonString)
        {
            try
            {
                // Same as prettyPrintArray, but for a single JSON object.
                JObject parsedJson = JObject.Parse(jsonString);
                return JsonConvert.SerializeObject(parsedJson, Newtonsoft.Json.Formatting.Indented, new JsonConverter[] { new Newtonsoft.Json.Converters.StringEnumConverter() });
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        private static string prettyPrintObject(object code, string jsonString)
        {
            try
            {
                // The header holds the status name and its number, for example "OK 200" for
                // HttpStatusCode.OK. The (int) cast unboxes the value, so code has to be a boxed
                // enum with an int base type, such as HttpStatusCode.
                return string.Format("{0} {1}\n\n{2}", code.ToString(), (int)code, prettyPrintObject(jsonString));
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        private static string prettyPrintArray(object code, string jsonString)
        {
            try
            {
                return string.Format("{0} {1}\n\n{2}", code.ToString(), (int)code, prettyPrintArray(jsonString));
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        private static string printResponse(object code, string jsonString)
        {
            try
            {
                // Same header as the other formatters, but the body stays as received, for text
                // that is not JSON.
                return string.Format("{0} {1}\n\n{2}", code.ToString(), (int)code, jsonString);
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        private static string prettyPrint(HttpResponseMessage response)
        {
            try
            {
                // The formatted status block, a blank line, and then the request message's text
                // (method, URI and headers).
                return string.Format("{0}\n\n{1}", prettyPrint(response.StatusCode, (response.Content.ReadAsStringAsync().Result)), (response.RequestMessage).ToString());
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }

        private static string prettyPrint(object code, string jsonString)
        {
            // Tries array, then object, then raw text; each attempt's exception is caught and only
            // selects the next format. An empty body fails both parses and gives just "OK 200"
            // followed by the blank line.
            string result = string.Empty;
            try
            {
                result = prettyPrintArray(code, jsonString);
            }
            catch (Exception ex1)
            {
                try
                {
                    result = prettyPrintObject(code, jsonString);
                }
                catch (Exception ex2)
                {
                    result = printResponse(code, jsonString);
                }
            }

            return result;
        }
        private static string GetSHA1HashFromFile(string fileName)
        {
            try
            {
                // FileMode.Open throws when the file does not exist, and that exception is
                // wrapped.
                FileStream file = new FileStream(fileName, FileMode.Open);
                SHA1 hashAlgo = new SHA1CryptoServiceProvider();
                byte[] hashBytes = hashAlgo.ComputeHash(file);
                file.Close();

                StringBuilder builder = new StringBuilder();
                for (int i = 0; i < hashBytes.Length; i++)
                {
                    // "x2" writes each byte as two lowercase hex digits, so the 20-byte SHA-1
                    // digest becomes a 40-character string.
                    builder.Append(hashBytes[i].ToString("x2"));
                }
                return builder.ToString();
            }
            catch (ExpectedeInvoicingException exeInvoice)
            {
                throw;
            }
            catch (UnexpectedeInvoicingException etraInvoice)
            {
                throw;
            }
            catch (Exception exception)
            {
                throw new UnexpectedeInvoicingException(exception);
            }
        }
    }
}
