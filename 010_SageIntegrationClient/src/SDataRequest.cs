/*
 * Builds and sends HTTP requests for feed resources, then turns the replies into feeds, entries,
 * XML objects or tracking data. Each request holds its URI, operations, credentials, timeout and
 * proxy. Every send goes through SendWorker, which builds a fresh HttpWebRequest for each attempt
 * and writes the single operation's body. On 401 replies it retries, first with default
 * credentials and then with credentials the user types into a dialog. SendWorker also overwrites
 * the shared response content type and diagnosis fields, and the Request* helpers read the status
 * and serializer choice from those fields after sending. A static per-host cache, guarded by a
 * lock, backs certificate lookup in the machine store or in files under the settings folder.
 */
namespace Sage.Integration.Client
{
  using System;
  using System.Collections.Generic;
  using System.Globalization;
  using System.IO;
  using System.Net;
  using System.Security.Cryptography.X509Certificates;
  using System.Threading;
  using System.Web;
  using System.Windows.Forms;
  using Sage.Common.Syndication;
  using Sage.Integration.Messaging.Model;
  using Sage.Integration.Diagnostics;
  using Sage.Integration.Client.Model;
  using Sage.Integration.Client.UI;

  /// <summary>
  /// Invoked on the thread-pool thread after SendWorker finishes and the completion event is set;
  /// the argument is the private AsyncResult, which is what EndSend expects.
  /// </summary>
  public delegate void SendCompleted(IAsyncResult result);

  #region Class SDataRequest
  /// <summary>
  /// This class also creates the HttpWebRequest that is sent across the wire.
  /// </summary>
  public class SDataRequest
  {
    #region Digest Constants
    private const string ALT = "alt";
    /// <summary>
    /// Serves both as the default authentication type and as the marker searched for in the
    /// WWW-Authenticate header.
    /// </summary>
    private const string DigestKey = "Digest";
    private const string RealmKey = "realm";
    private const string UsernameKey = "username";
    private const string NonceKey = "nonce";
    private const string CNonceKey = "cnonce";
    private const string OpaqueKey = "opaque";
    private const string ResponseKey = "response";
    private const string UriKey = "uri";
    private const string RetryCountKey = "nc";
    private const string DomainKey = "domain";
    private const string AlgorithmKey = "algorithm";
    private const string QopKey = "qop";
    private const string StaleKey = "stale";
    /// <summary>
    /// Not a header parameter; GetAuthenticationResponse stores the responding host under this key.
    /// </summary>
    private const string ServerKey = "server";
    private const string AuthTypeKey = "authtype";
    #endregion

    #region Certificate Constants
    /// <summary>
    /// Certificate files are looked for in SettingsFolder/certificates, first as the host name plus
    /// .cer and then under the default file name.
    /// </summary>
    private const string CertificateFolder = "certificates";
    private const string DefaultCertificateFilename = "sage.sdata.cer";
    private const string DefaultCertificateFilenameExtension = ".cer";
    #endregion
    
    // Default Llibrary constants
    public const string DefaultUserAgent = "SData";
    public const string UserAgentPrefix = "Sage\\";
    public const string HttpRequestHeaderETag = "ETag";
    public const string HttpResponseHeaderContentType = "Content-Type";
    private const StoreName CertficateStore = StoreName.My;
    private const StoreLocation CertificateLocation = StoreLocation.LocalMachine;
    /// <summary>
    /// Formatted with the host to give the subject to match; for example, host srv1 gives CN=srv1.
    /// </summary>
    private const string SDataSubject = "CN={0}";

    // Private Statics
    static SDataRequest()
    {
      // Host keys compare case-insensitively, so SRV1 and srv1 share one entry.
      _oHostToCertificate = new Dictionary<string, X509Certificate2>(StringComparer.InvariantCultureIgnoreCase);
    }
    /// <summary>
    /// Shared by all instances and guarded by locking the dictionary itself; a null value records a
    /// host where nothing was found.
    /// </summary>
    private static Dictionary<string, X509Certificate2> _oHostToCertificate;

    #region Private Fields
    private Uri _oUri;
    private RequestOperationCollection _oOperations;
    private MediaType _eResponseContentType;
    private int _iTimeout;
    private IWebProxy _oProxy;
    private string _strUserAgent;
    private string _strUsername;
    private string _strPassword;
    private X509Certificate _oClientCertificate;
    private IWin32Window _oOwner;
    private Diagnosis _oDiagnosis;
    private HttpStatusCode _eHttpStatusCode;
    #endregion

    /// <summary>
    /// Resolves a host's certificate in three steps and stops at the first hit. It first tries a
    /// LocalMachine My store certificate whose issuer equals the configured root authority and
    /// whose subject matches CN=host, then the host-named .cer file, then the default file. The
    /// result, null included, is cached, and the whole lookup runs under the cache lock.
    /// </summary>
    public static X509Certificate2 GetCertificate(string host)
    {
      X509Certificate2 oCertificate;
      lock (_oHostToCertificate)
      {
        // Look in the cache of loaded certificates
        Trace.WriteLine(Category.Http, "Looking in certificate cache for: " + host);

        // A cached null also counts as a hit, so a host with no certificate returns null without
        // searching again.
        if (!_oHostToCertificate.TryGetValue(host, out oCertificate))
        {
          Trace.WriteLine(Category.Http, "No certificate found in cache");
          oCertificate = null;

          // Look in the certificate stores
          X509Store x509Store = new X509Store(CertficateStore, CertificateLocation);
          try
          {
            x509Store.Open(OpenFlags.ReadOnly);

            string subject = string.Format(CultureInfo.InvariantCulture, SDataSubject, host);
            foreach (X509Certificate2 certificate in x509Store.Certificates)
            {
              // The issuer comparison is exact and case-sensitive; only the subject comparison
              // ignores case.
              if (certificate.Issuer == Properties.Settings.Default.RootAuthority &&
                  string.Compare(certificate.Subject, subject, true) == 0)
              {
                Trace.WriteLine(Category.Http, "Found Certificate");
                oCertificate = certificate;
                break;
              }
            }
          }
          catch (Exception error)
          {
            // Store errors are only traced, and the search continues with the file fallbacks.
            Trace.TraceError(Category.Security, string.Format(CultureInfo.CurrentCulture, "Enumerating certificate stores: {0}", error.Message));
          }
          finally
          {
            x509Store.Close();
          }

          // Look in the certificates folder
          if (oCertificate == null)
          {
            string path = Path.Combine(Path.Combine(Sage.Common.Syndication.Configuration.SettingsFolder, CertificateFolder),
                                       host + DefaultCertificateFilenameExtension);
            Trace.WriteLine(Category.Http, "Trying server specific filename: " + path);
            if (File.Exists(path))
            {
              try
              {
                // A file that exists but fails to load is traced and treated like a missing file.
                oCertificate = new X509Certificate2(path);
              }
              catch (Exception error)
              {
                Trace.TraceError(Sage.Integration.Diagnostics.Category.Configuration,
                                 string.Format(CultureInfo.CurrentCulture,
                                               Properties.Resource.ErrorLoadingCertficiate,
                                               host,
                                               error.Message));
              }
            }

            if (oCertificate == null)
            {
              path = Path.Combine(Path.Combine(Sage.Common.Syndication.Configuration.SettingsFolder, CertificateFolder),
                                  DefaultCertificateFilename);
              Trace.WriteLine(Category.Http, "Trying default filename: " + DefaultCertificateFilename);
              if (File.Exists(path))
              {
                try
                {
                  // Failing the default file too leaves null, which is then cached for this host.
                  oCertificate = new X509Certificate2(path);
                }
                catch (Exception error)
                {
                  Trace.TraceError(Sage.Integration.Diagnostics.Category.Configuration,
                                   string.Format(CultureInfo.CurrentCulture,
                                                 Properties.Resource.ErrorLoadingCertficiate,
                                                 host,
                                                 error.Message));
                }
              }
              else
              {
                Trace.WriteLine(Category.Http, "DefaultCertificateFilename does not exist");
              }
            }
          }

          // Cache whatever we found
          _oHostToCertificate[host] = oCertificate;
        }
      }
      return oCertificate;
    }

    #region Constructors
    /// <summary>
    /// All constructors chain to the last one. The defaults are a Read operation and the default
    /// user agent, and Create is used when an entry or feed is given without a verb.
    /// </summary>
    public SDataRequest() : this(null)
    {
    }

    public SDataRequest(Uri uri)
        : this(uri, new RequestOperation(RequestVerb.Read))
    {
    }

    public SDataRequest(Uri uri, string userAgent)
        : this(uri, new RequestOperation(RequestVerb.Read), userAgent)
    {
    }

    public SDataRequest(Uri uri, FeedEntry feedEntry)
        : this(uri, feedEntry, RequestVerb.Create)
    {
    }

    public SDataRequest(Uri uri, FeedEntry feedEntry, RequestVerb verb)
        : this(uri, new RequestOperation(verb, feedEntry))
    {
    }

    public SDataRequest(Uri uri, IFeed feed)
        : this(uri, feed, RequestVerb.Create)
    {
    }

    public SDataRequest(Uri uri, IFeed feed, RequestVerb verb)
        : this(uri, new RequestOperation(verb, feed))
    {
    }

    public SDataRequest(Uri uri, RequestVerb verb)
        : this(uri, new RequestOperation(verb))
    {
    }

    public SDataRequest(Uri uri, RequestOperation operation)
        : this(uri, operation, DefaultUserAgent)
    {
    }

    /// <summary>
    /// A null operation leaves the collection empty. SendWorker then sets no method, so
    /// HttpWebRequest's default is used. Timeout comes from settings and is used in milliseconds
    /// for both request timeouts.
    /// </summary>
    public SDataRequest(Uri uri, RequestOperation operation, string userAgent)
    {
      _oOperations = new RequestOperationCollection();
      if (operation != null)
      {
        _oOperations.Add(operation);
      }
      _oUri = uri;
      _strUserAgent = userAgent;
      _eResponseContentType = MediaType.Atom;
      _iTimeout = Properties.Settings.Default.Timeout;
      // Captures whichever form is active at construction; it is null when none is, and it becomes
      // the parent of the credentials dialog.
      _oOwner = Form.ActiveForm;
    }
    #endregion

    #region Public Properties
    /// <summary>
    /// The Send overloads that take serializers send GetUri's formatted copy; Send() and BeginSend
    /// use this value unchanged.
    /// </summary>
    public Uri Uri
    {
      get { return _oUri; }
      set { _oUri = value; }
    }

    public RequestOperationCollection Operations
    {
      get { return _oOperations; }
    }

    public int Timeout
    {
      get { return _iTimeout; }
      set { _iTimeout = value; }
    }

    public IWebProxy Proxy
    {
      get { return _oProxy; }
      set { _oProxy = value; }
    }

    /// <summary>
    /// SendWorker overwrites this from the response Content-Type header, so after a call it holds
    /// the type the server returned.
    /// </summary>
    public MediaType ResponseContentType
    {
      get { return _eResponseContentType; }
      set { _eResponseContentType = value; }
    }

    /// <summary>
    /// SendWorker prefixes it with UserAgentPrefix unless it is empty or already contains a
    /// backslash; a value like A\B is sent as is.
    /// </summary>
    public string UserAgent
    {
      get { return _strUserAgent; }
      set { _strUserAgent = value; }
    }

    /// <summary>
    /// Set directly or by FindCredentials; a successful credentials prompt in SendWorker replaces
    /// it and Password.
    /// </summary>
    public string Username
    {
      get { return _strUsername; }
      set { _strUsername = value; }
    }

    public string Password
    {
      get { return _strPassword; }
      set { _strPassword = value; }
    }

    public X509Certificate ClientCertificate
    {
      get { return _oClientCertificate; }
      set { _oClientCertificate = value; }
    }

    public IWin32Window Owner
    {
      get { return _oOwner; }
      set { _oOwner = value; }
    }

    #endregion Public Properties

    /// <summary>
    /// Filled only by LoadDiagnosis for XML responses other than 200 and 202; otherwise it keeps an
    /// earlier value or stays null.
    /// </summary>
    public Diagnosis Diagnosis
    {
      get { return _oDiagnosis; }
    }

    /// <summary>
    /// The last status recorded by Send or a Request* method; BeginSend and EndSend never set it.
    /// </summary>
    public HttpStatusCode HttpStatusCode
    {
      get { return _eHttpStatusCode; }
    }

    /// <summary>
    /// This allows for determining of the service returned a proper HTTP status number for
    /// the requested verb. For example, a GET returning a 200 even not found are valid; whereas
    /// a 201 (created) is not.
    /// </summary>
    public Boolean IsStatusValidForVerb
    {
      // Checks only the first operation's verb against the last recorded status; a verb outside
      // the switch yields false. For example, Create with 202 is valid, while Create with 200 is
      // not.
      get
      {
        Boolean isValid = false;

        if (_oOperations != null)
        {
          switch (_oOperations[0].Verb)
          {
            case RequestVerb.Read: // GET:
              isValid = _eHttpStatusCode == HttpStatusCode.OK || _eHttpStatusCode == HttpStatusCode.NotModified;
              break;
            case RequestVerb.Delete: // DELETE:
              isValid = _eHttpStatusCode == HttpStatusCode.NotModified;
              break;
            case RequestVerb.Create: // POST:
              isValid = _eHttpStatusCode == HttpStatusCode.Created || _eHttpStatusCode == HttpStatusCode.Accepted;
              break;
            case RequestVerb.Update: // PUT:
            case RequestVerb.Batch: // BATCH:
              isValid = _eHttpStatusCode == HttpStatusCode.OK || _eHttpStatusCode == HttpStatusCode.NoContent;
              break;
          }
        }
        return isValid;
      }
    }

    /// <summary>
    /// Runs SendWorker on a pool thread against the unformatted Uri and returns at once; the
    /// returned object must be passed to EndSend.
    /// </summary>
    public IAsyncResult BeginSend(SendCompleted callback)
    {
      AsyncResult asyncResult = new AsyncResult(this, callback);
      asyncResult.Start();
      return asyncResult;
    }

    /// <summary>
    /// Blocks until the worker finishes, then rethrows any captured exception or returns the
    /// response, which the caller must close. The cast fails for any IAsyncResult that BeginSend
    /// did not create.
    /// </summary>
    public static HttpWebResponse EndSend(IAsyncResult asyncResult)
    {
      AsyncResult localAsyncResult = (AsyncResult)asyncResult;
      HttpWebResponse response = localAsyncResult.WaitForCompletion();
      if (localAsyncResult.Exception != null)
      {
        throw localAsyncResult.Exception;
      }
      return response;
    }

    /// <summary>
    /// This method is useful if you know you are not expecting a response from the call.
    /// For example, a DELETE on a remote endpoint will not return a response.
    /// </summary>
    /// <returns></returns>
    public HttpStatusCode Send()
    {
      // Records the status and closes the response without reading its body.
      HttpWebResponse response = SendWorker();
      _eHttpStatusCode = response.StatusCode;
      response.Close();
      return _eHttpStatusCode;
    }

    /// <summary>
    /// This method is used when sending SData requests. It returns the raw response stream as well as the serializer.
    /// </summary>
    public HttpStatusCode Send(out IMediaTypeSerializer serializer, out Stream stream)
    {
      serializer = null;
      stream = null;

      // Sets the response content type as the URI's format, so the server is asked for the type
      // the serializer will expect.
      Uri uri = GetUri();

      HttpWebResponse response = SendWorker(uri);
      _eHttpStatusCode = response.StatusCode;
      // On a valid status the open stream goes to the caller, who must close it; otherwise both
      // outs stay null and the response is closed here.
      if (IsStatusValidForVerb)
      {
        serializer = MediaTypeSerializer.CreateInstance(_eResponseContentType);
        stream = response.GetResponseStream();
      }
      else
      {
        response.Close();
      }

      return _eHttpStatusCode;
    }

    /// <summary>
    /// Fills the feed only when the status suits the verb and the serializer supports feeds. A
    /// serializer without feed support turns the result into 415 UnsupportedMediaType. The stream
    /// is closed in every case.
    /// </summary>
    public HttpStatusCode RequestFeed<T>(Feed<T> feed) where T : FeedEntry, new()
    {
      IMediaTypeSerializer serializer;
      Stream stream;
      _eHttpStatusCode = Send(out serializer, out stream);
      try
      {
        if (IsStatusValidForVerb)
        {
          IFeedSerializer feedSerializer = serializer as IFeedSerializer;
          if (feedSerializer == null)
          {
            _eHttpStatusCode = HttpStatusCode.UnsupportedMediaType;
          }
          else
          {
            feedSerializer.LoadFromStream(feed, stream);
          }
        }
      }
      finally
      {
        if (stream != null)
        {
          stream.Close();
        }
      }
      return _eHttpStatusCode;
    }

    /// <summary>
    /// Same flow as RequestFeed, loading a single entry instead of a feed.
    /// </summary>
    public HttpStatusCode RequestFeedEntry<T>(T feedEntry) where T : FeedEntry
    {
      IMediaTypeSerializer serializer;
      Stream stream;
      _eHttpStatusCode = Send(out serializer, out stream);
      try
      {
        if (IsStatusValidForVerb)
        {
          IFeedSerializer feedSerializer = serializer as IFeedSerializer;
          if (feedSerializer == null)
          {
            _eHttpStatusCode = HttpStatusCode.UnsupportedMediaType;
          }
          else
          {
            feedSerializer.LoadFromStream(feedEntry, stream);
          }
        }
      }
      finally
      {
        if (stream != null)
        {
          stream.Close();
        }
      }
      return _eHttpStatusCode;
    }

    /// <summary>
    /// Handles servers that answer 202 for long-running feed requests. The Location header is
    /// returned through location, and SkipAcceptedResponse polls that address until a reply other
    /// than 202 arrives. Only 200 is then parsed, using the content type of the final poll; any
    /// other status closes the response unparsed.
    /// </summary>
    public HttpStatusCode RequestFirstPageFeed<T>(Feed<T> feed, out string location) where T : FeedEntry, new()
    {
      Uri uri = GetUri();
      HttpWebResponse response = SendWorker(uri);

      location = null;
      _eHttpStatusCode = response.StatusCode;
      // A local copy, so polling can replace the type used for parsing without touching the
      // requested format.
      MediaType responseContentType = _eResponseContentType;
      if (_eHttpStatusCode == HttpStatusCode.Accepted)
      {
        location = response.Headers[HttpResponseHeader.Location];
        response = SkipAcceptedResponse(response, location, ref responseContentType);
        _eHttpStatusCode = response.StatusCode;
      }

      if (_eHttpStatusCode == HttpStatusCode.OK)
      {
        IMediaTypeSerializer serializer = MediaTypeSerializer.CreateInstance(responseContentType);
        Stream stream = response.GetResponseStream();
        if (!(serializer is IFeedSerializer))
        {
          _eHttpStatusCode = HttpStatusCode.UnsupportedMediaType;
        }
        else
        {
          try
          {
            IFeedSerializer feedSerializer = (IFeedSerializer)serializer;
            feedSerializer.LoadFromStream(feed, stream);
          }
          finally
          {
            if (stream != null)
            {
              stream.Close();
            }
          }
        }
      }
      else
      {
        response.Close();
      }
      return _eHttpStatusCode;
    }

    public HttpStatusCode RequestXml<T>(T component, TextEncoding encoding)
    {
      // Forces XML before sending, so GetUri asks for XML; only 200 OK is parsed, with the given
      // text encoding.
      ResponseContentType = MediaType.Xml;
      IMediaTypeSerializer serializer;
      Stream stream;
      _eHttpStatusCode = Send(out serializer, out stream);
      try
      {
        if (_eHttpStatusCode == HttpStatusCode.OK)
        {
          // SendWorker may have replaced the response type from Content-Type, so the serializer
          // can be non-XML; that case is reported as 415.
          IXmlSerializer xmlSerializer = serializer as IXmlSerializer;
          if (xmlSerializer == null)
          {
            _eHttpStatusCode = HttpStatusCode.UnsupportedMediaType;
          }
          else
          {
            xmlSerializer.LoadFromStream(component, stream, encoding);
          }
        }
      }
      finally
      {
        if (stream != null)
        {
          stream.Close();
        }
      }
      return _eHttpStatusCode;
    }

    /// <summary>
    /// Like RequestXml, except that on 200 OK a serializer without tracking support is replaced by
    /// a TrackingSerializer instead of yielding 415.
    /// </summary>
    public HttpStatusCode RequestTracking(out ITracking tracking)
    {
      tracking = null;

      ResponseContentType = MediaType.Xml;
      IMediaTypeSerializer serializer;
      Stream stream;
      _eHttpStatusCode = Send(out serializer, out stream);
      try
      {
        if (_eHttpStatusCode == HttpStatusCode.OK)
        {
          if (!(serializer is ITrackingSerializer))
          {
            serializer = new TrackingSerializer();
          }
          ITrackingSerializer trackingSerializer = (ITrackingSerializer)serializer;
          tracking = trackingSerializer.LoadFromStream(stream);
        }
      }
      finally
      {
        if (stream != null)
        {
          stream.Close();
        }
      }

      return _eHttpStatusCode;
    }

    /// <summary>
    /// Looks up stored credentials by the consumer's product, dataset and username and by the
    /// product and dataset parsed from this Uri. A match sets Username and the unscrambled
    /// Password. Exceptions from the lookup are swallowed; if unscrambling throws, Username has
    /// already been replaced. The SDataUri construction sits outside the try, so its failures
    /// propagate.
    /// </summary>
    public void FindCredentials(IConsumerManagementService consumer)
    {
      SDataUri uri = new SDataUri(this.Uri);
      try
      {
        // Find the correct credentials for this sdata request
        IConsumerUserCredentialsCollection users = consumer.Users;
        if (users != null)
        {
          // Doesnt matter what order they are in.
          IConsumerUserCredentials cred = users.Find(consumer.Product, consumer.CompanyDataset, consumer.Username,
                                                    uri.Product, uri.CompanyDataset);
          if (cred != null)
          {
            // We will need to unscramble the password here
            Username = cred.ProducerUsername;
            Password = Scrambler.Unscramble(cred.ProducerPassword);
          }
        }
      }
      catch
      {
      }
    }

    #region Private Methods
    /// <summary>
    /// Polls while the reply is 202. Each 202 body is parsed as tracking XML, using this instance's
    /// response type, to get the wait time; a new request then fetches location. The wait is
    /// PollingMillis when it lies between 100 and 10000, otherwise 500, so 20000 or 50 becomes 500
    /// ms while 2000 stays 2000.
    /// </summary>
    private HttpWebResponse SkipAcceptedResponse(HttpWebResponse response, string location, ref MediaType responseContentType)
    {
      Stream stream = null;
      IXmlSerializer serializer = null;
      while (response.StatusCode == HttpStatusCode.Accepted)
      {
        stream = response.GetResponseStream();
        serializer = MediaTypeSerializer.CreateInstance(_eResponseContentType) as IXmlSerializer;
        Tracking tracking = new Tracking();
        try
        {
          if (serializer == null)
          {
            // Only the status field changes here; the loop still sleeps and polls again.
            _eHttpStatusCode = HttpStatusCode.UnsupportedMediaType;
          }
          else
          {
            serializer.LoadFromStream(tracking, stream, TextEncoding.Utf8);
          }
        }
        finally
        {
          if (stream != null)
          {
            stream.Close();
          }
        }
        int millis = tracking.PollingMillis > 10000 || tracking.PollingMillis < 100 ? 500 : tracking.PollingMillis;
        Thread.Sleep(millis);
        // Only Username and Password are copied. Timeout comes from settings, and no proxy or
        // client certificate is set on the poll.
        SDataRequest request = new SDataRequest(new Uri(location));
        request.Username = Username;
        request.Password = Password;
        // The no-argument SendWorker fetches location exactly, without the format GetUri would
        // add.
        response = request.SendWorker();
        // Passes the poll's detected content type back, so the caller parses the final body in the
        // type actually returned.
        responseContentType = request.ResponseContentType;
      }
      return response;
    }

    private Uri GetUri()
    {
      // Works on a new SDataUri wrapper, so _oUri itself is left unchanged.
      SDataUri uriFormatter = new SDataUri(_oUri);
      uriFormatter.Format = _eResponseContentType;
      return uriFormatter.Uri;
    }

    private string SecureGroupName(Uri uri)
    {
      // Combines the URL-encoded username and password with the host as user:pass@host, then
      // hashes the result, giving one value per credential set and host.
      string scheme = HttpUtility.UrlEncode(Username) + ":" + HttpUtility.UrlEncode(Password) + "@" + uri.Host;
      return Sage.Utilities.HashHelper.ComputeHash(scheme);
    }

    private HttpWebResponse SendWorker()
    {
      return SendWorker(_oUri);
    }

    /// <summary>
    /// Sends the request and retries on 401. Attempt 0 uses the stored username if there is one;
    /// without one, attempt 1 switches to the current Windows identity. After a credentialed
    /// attempt, each further 401 shows the credentials dialog and retries with what was typed.
    /// Cancelling or running non-interactively returns the 401 response. Any reply other than 401
    /// is returned open, after the response type and diagnosis are updated.
    /// </summary>
    private HttpWebResponse SendWorker(Uri uri)
    {
      // This setting is process-wide and is reapplied on every send, so it affects all later HTTPS
      // connections in the application domain.
      ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls | SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
      string authenticationType = DigestKey;
      // True when stored credentials exist, so a 401 on the first attempt goes straight to the
      // prompt instead of trying default credentials.
      bool hasTriedAuthenticating = !String.IsNullOrEmpty(_strUsername);
      int tryCount = 0;

      while (true)
      {
        // A new request object is built each time round the loop, because an HttpWebRequest can be
        // sent only once.
        HttpWebRequest request = (HttpWebRequest)WebRequest.Create(uri);
        request.Timeout = _iTimeout;
        request.ReadWriteTimeout = _iTimeout;
        request.UserAgent = ((String.IsNullOrEmpty(UserAgent) || UserAgent.Contains(@"\")) ? String.Empty : UserAgentPrefix) + UserAgent;
        request.PreAuthenticate = true;
        request.KeepAlive = false;
        // With keep-alive off and HTTP/1.0, each attempt opens its own connection.
        request.ProtocolVersion = HttpVersion.Version10;

        if (_oClientCertificate != null)
        {
          request.ClientCertificates.Add(_oClientCertificate);
        }

        // Setup authentication
        if (tryCount > 0 && !hasTriedAuthenticating)
        {
          request.UseDefaultCredentials = true;
          hasTriedAuthenticating = true;
        }
        else if (!String.IsNullOrEmpty(_strUsername))
        {
          NetworkCredential credentials = new NetworkCredential(_strUsername, _strPassword);
          request.Credentials = credentials;
        }

        if (_oProxy != null)
        {
          request.Proxy = _oProxy;
        }

        if (_oOperations.Count > 1)
        {
          BatchSendOperations(request, _oOperations);
        }
        else if (_oOperations.Count == 1)
        {
          SendOperation(request, _oOperations[0]);
        }

        // Get the response handling any authentication failures
        HttpWebResponse response = null;
        try
        {
          // GetResponse throws WebException for error statuses. The response carried inside it is
          // used, so 4xx and 5xx replies flow through the same handling, and only failures with no
          // response at all are rethrown.
          response = (HttpWebResponse)request.GetResponse();
        }
        catch (WebException webError)
        {
          response = (HttpWebResponse)webError.Response;
          if (response == null)
          {
            throw webError;
          }
        }

        // If there is no un-authorized issues exit out from within
        if (response.StatusCode != System.Net.HttpStatusCode.Unauthorized)
        {
          // A 204 reply skips content-type and diagnosis handling, since it carries no body.
          if (response.StatusCode != System.Net.HttpStatusCode.NoContent)
          {
            string contentType = response.GetResponseHeader(HttpResponseHeaderContentType);
            MediaType responseContentType;
            // An unrecognised Content-Type leaves the previous response type in place.
            if (MediaTypeNames.TryGetMediaType(contentType, out responseContentType))
            {
              _eResponseContentType = responseContentType;
            }

            // Load the diagnosis returned if one is provide; only available on error responses.
            LoadDiagnosis(response);
          }

          return response;
        }
        else if (tryCount > 0 || hasTriedAuthenticating)
        {
          // Handle auth problems below here (prompt for username & password)
          Dictionary<string, string> authenticateResponse = GetAuthenticationResponse(response);

          // Server
          string server;
          if (!authenticateResponse.TryGetValue(ServerKey, out server))
          {
            // This should never happen
            server = null;
          }

          // Realm
          string realm;
          if (!authenticateResponse.TryGetValue(RealmKey, out realm))
          {
            realm = null;
          }

          // Domain
          string domain;
          if (!authenticateResponse.TryGetValue(DomainKey, out domain))
          {
            domain = null;
          }

          // Auth Type
          if (!authenticateResponse.TryGetValue(AuthTypeKey, out authenticationType))
          {
            authenticationType = DigestKey; // default
          }

          // The ref arguments write typed values straight into the private fields, so they persist
          // for later sends. A false return hands the 401 back to the caller still open.
          if (!this.PromptForCredentials(server, realm, domain, ref _strUsername, ref _strPassword))
          {
            return response;
          }
          hasTriedAuthenticating = true;
        } // if ( || hasTriedAuthenticating )

        // Reached after a successful prompt and on a first 401 when no credentials were tried; the
        // discarded response is closed before the next attempt.
        response.Close();
        tryCount++;
      } // while ( true )
    }

    /// <summary>
    /// Parses the body into a new Diagnosis only for XML responses whose status is neither 200 nor
    /// 202; for example, a 404 or a 201 with an XML body is parsed. The response stream it obtains
    /// is closed before SendWorker returns the response.
    /// </summary>
    private void LoadDiagnosis(HttpWebResponse response)
    {
      if (response.StatusCode != HttpStatusCode.OK &&
          response.StatusCode != HttpStatusCode.Accepted &&
          _eResponseContentType == Sage.Common.Syndication.MediaType.Xml)
      {
        Stream stream = response.GetResponseStream();
        try
        {
          IXmlSerializer serializer = (IXmlSerializer)MediaTypeSerializer.CreateInstance(_eResponseContentType);
          _oDiagnosis = new Diagnosis();
          serializer.LoadFromStream(_oDiagnosis, stream, TextEncoding.Utf8);
        }
        finally
        {
          if (stream != null)
          {
            stream.Close();
          }
        }
      }
    }

    /// <summary>
    /// Sets the method, the request content type from the operation, the Accept header from the
    /// expected response type and, when present, the ETag. For every verb except Read it then
    /// writes the entry, else the feed, else non-empty text. Because the request stream is opened
    /// for every non-Read verb, an operation with none of these sends an empty body.
    /// </summary>
    private void SendOperation(HttpWebRequest request, RequestOperation operation)
    {
      request.Method = RequestOperation.GetVerbName(operation.Verb);
      request.ContentType = MediaTypeNames.GetMediaType(operation.MediaType);
      request.Accept = MediaTypeNames.GetMediaType(_eResponseContentType);

      if (!String.IsNullOrEmpty(operation.ETag))
      {
        request.Headers[HttpRequestHeaderETag] = operation.ETag;
      }

      if (operation.Verb != RequestVerb.Read)
      {
        Stream stream = request.GetRequestStream();

        IMediaTypeSerializer serializer = MediaTypeSerializer.CreateInstance(operation.MediaType);
        // The invariant culture keeps serialized payloads independent of the machine's locale.
        ISerializationSettings settings = new SerializationSettings(CultureInfo.InvariantCulture);
        InclusionNode inclusion = new InclusionNode(InclusionNode.InclusionLevel.All);

        if (operation.FeedEntry != null)
        {
          IFeedSerializer feedSerializer = serializer as IFeedSerializer;
          if (feedSerializer != null)
          {
            feedSerializer.SaveToStream(operation.FeedEntry, stream, settings, inclusion);
          }
        }
        else
        {
          if (operation.Feed != null)
          {
            IFeedSerializer feedSerializer = serializer as IFeedSerializer;
            if (feedSerializer != null)
            {
              feedSerializer.SaveToStream(operation.Feed, stream, settings, inclusion);
            }
          }
          else
          {
            if (!String.IsNullOrEmpty(operation.Text))
            {
              // Text always gets written: a serializer without text support is replaced by a plain
              // TextSerializer.
              ITextSerializer textSerializer = serializer as ITextSerializer;
              if (textSerializer == null)
              {
                textSerializer = new TextSerializer();
              }
              if (textSerializer != null)
              {
                textSerializer.SaveToStream(operation.Text, stream, operation.TextEncoding);
              }
            }
          }
        }

        if (stream != null)
        {
          stream.Close();
        }
      }
    }

    private void BatchSendOperations(HttpWebRequest request, RequestOperationCollection operations)
    {
      request.Method = RequestOperation.GetVerbName(RequestVerb.Create);

      throw new NotSupportedException();
    }

    /// <summary>
    /// Parses the comma-separated parameters that follow the first Digest in WWW-Authenticate into
    /// a case-insensitive dictionary; the + 1 skips the separator after the word. The responding
    /// host is then added under ServerKey. A header without Digest, or no header, yields only the
    /// server entry.
    /// </summary>
    private Dictionary<string, string> GetAuthenticationResponse(HttpWebResponse response)
    {
      Dictionary<string, string> options = new Dictionary<string, string>(StringComparer.InvariantCultureIgnoreCase);
      string header = response.Headers[HttpResponseHeader.WwwAuthenticate];
      if (!String.IsNullOrEmpty(header))
      {
        int index = header.IndexOf(DigestKey, StringComparison.InvariantCultureIgnoreCase);
        if (index != -1)
        {
          index += DigestKey.Length + 1;
          UriQueryParser.Parse(options, header.Substring(index), ",");
        }
      }

      // Look for who sent the tidings
      options[ServerKey] = response.ResponseUri.Host;
      return options;
    }

    /// <summary>
    /// Returns false without showing anything when the process is not interactive. Otherwise it
    /// fills an empty server, realm or domain with a resource placeholder. A realm or domain
    /// starting with a quote loses one character at each end, so "corp" becomes corp. A modal
    /// dialog owned by Owner then opens with the current username filled in, and only OK updates
    /// the ref arguments.
    /// </summary>
    private bool PromptForCredentials(string server,
                                      string realm,
                                      string domain,
                                      ref string username,
                                      ref string password)
    {
      if (!Environment.UserInteractive)
      {
        return false;
      }

      if (String.IsNullOrEmpty(server))
      {
        server = Properties.Resource.Unknown;
      }

      if (String.IsNullOrEmpty(realm))
      {
        realm = Properties.Resource.Unknown;
      }
      else if (realm.StartsWith("\""))
      {
        realm = realm.Substring(1, realm.Length - 2);
      }

      if (String.IsNullOrEmpty(domain))
      {
        domain = Properties.Resource.Unknown;
      }
      else if (domain.StartsWith("\""))
      {
        domain = domain.Substring(1, domain.Length - 2);
      }

      GetUserCredentials dialog = new GetUserCredentials(server, realm, domain);
      dialog.Username = username;

      if (dialog.ShowDialog(_oOwner) == DialogResult.OK)
      {
        username = dialog.Username;
        password = dialog.Password;
        return true;
      }
      return false;
    }
    #endregion

    #region Class AsyncResult
    /// <summary>
    /// Runs one SendWorker call on a pool thread. The manual-reset event is set only after the
    /// response or exception is stored, so waiters see final values, and the callback then runs on
    /// that same thread.
    /// </summary>
    private class AsyncResult : IAsyncResult, IDisposable
    {
      private SDataRequest _oRequest;
      private ManualResetEvent _oCompleted;
      private HttpWebResponse _oResponse;
      private SendCompleted _oCallback;
      private Exception _oException;

      public AsyncResult(SDataRequest request, SendCompleted callback)
      {
        _oCompleted = new ManualResetEvent(false);
        _oRequest = request;
        _oCallback = callback;
      }

      public void Start()
      {
        ThreadPool.QueueUserWorkItem(new WaitCallback(RequestThread));
      }

      public HttpWebResponse WaitForCompletion()
      {
        _oCompleted.WaitOne();
        return _oResponse;
      }

      public HttpWebResponse Response
      {
        get { return _oResponse; }
      }

      public Exception Exception
      {
        get { return _oException; }
      }

      private void RequestThread(object stateInfo)
      {
        try
        {
          _oResponse = _oRequest.SendWorker();
        }
        catch (Exception error)
        {
          // Any exception is kept for EndSend to rethrow rather than escaping on the pool thread.
          _oException = error;
        }
        // Set before the callback runs, so a callback that calls EndSend returns immediately.
        _oCompleted.Set();

        if (_oCallback != null)
        {
          _oCallback(this);
        }
      }

      #region Implementation of IAsyncResult
      public object AsyncState
      {
        // The state is the originating request, not an object supplied by the caller.
        get { return _oRequest; }
      }

      public WaitHandle AsyncWaitHandle
      {
        get { return _oCompleted; }
      }

      public bool CompletedSynchronously
      {
        get { return false; }
      }

      public bool IsCompleted
      {
        // A zero-timeout wait checks the event without blocking.
        get { return _oCompleted.WaitOne(0, true); }
      }
      #endregion

      #region Implementation of IDisposable
      public void Dispose()
      {
        if (_oCompleted != null)
        {
          _oCompleted.Close();
          // Clearing the field means WaitForCompletion or IsCompleted must not be called after
          // Dispose.
          _oCompleted = null;
        }
      }
      #endregion
    }
    #endregion
  }
  #endregion
}
