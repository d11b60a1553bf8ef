/*
 * Polls a remote HTTP gift-certificate API on a fixed interval and records each certificate it
 * returns as a sale transaction through the SDK's SOAP client, then posts the outcome of each one
 * back to the API. Constructing BraneTor reads two INI files, checks for an update and then enters
 * Start, which loops until the Stopped flag is set, so the constructor blocks for the whole life
 * of the bridge. Each cycle opens a new SoapClient, logs on, runs GiftCertificateCheck and
 * disposes the client. Busy, Stopped and Debug are stored in AppDomain data slots rather than
 * fields, so any code in the same domain sees the same values. The INI helpers fill instance
 * fields and build the XML envelope that every request is wrapped in.
 */
using System;
using System.IO;
using System.Xml;
using System.Text.RegularExpressions;
using System.Diagnostics;
using System.Threading;
using System.Reflection;

using Elvetia.SDK.Client;
using static Elvetia.SDK.Objects.Enums;
using Elvetia.SDK.Objects;
using Microsoft.Win32;
using ObmeZo.Logger;
using ObmeZo.Xml;

namespace ObmeZo {
    /// <summary>
    /// Deriving from MarshalByRefObject lets another AppDomain hold a proxy to an instance; all the
    /// polling work runs inside the constructor.
    /// </summary>
    public class BraneTor : MarshalByRefObject {

        /// <summary>
        /// Runs once before first use and fixes the base directory used for every INI and log path.
        /// </summary>
        static BraneTor() {

            // Debug reads the IS_DEBUG slot, so the host must set it before this type is first
            // touched; casting an unset (null) slot to bool throws and the type fails to
            // initialize.
            if (Debug) {
                Console.WriteLine("           Plugin: {0} version {1}", Assembly.GetExecutingAssembly().GetName().Name, Assembly.GetExecutingAssembly().GetName().Version);
                Console.WriteLine("       ShadowCopy: {0}", Assembly.GetExecutingAssembly().Location);
            }

            // Fallback base directory, kept when the code base is not a well-formed local file
            // URI.
            _baseDir = Environment.CurrentDirectory;
            if (Uri.IsWellFormedUriString(Assembly.GetExecutingAssembly().EscapedCodeBase, UriKind.Absolute)) {
                Uri uri = new Uri(Assembly.GetExecutingAssembly().CodeBase);
                if (uri.IsFile == true) {
                    if (Debug) {
                        Console.WriteLine("  CodeBase: {0}", uri.LocalPath);
                    }
                    _baseDir = Path.GetDirectoryName(uri.LocalPath);
                    Environment.CurrentDirectory = _baseDir;
                }
            }
            if (Debug) {
                Console.WriteLine("          BaseDir: {0}", _baseDir);
                // Prints the versions of the SDK assemblies that contain GiftCertificate and
                // SoapClient, which may be two different assemblies.
                Assembly myAssembly = Assembly.GetAssembly(typeof(GiftCertificate));
                Console.WriteLine("       Elvetia: {0} version {1}", myAssembly.GetName().Name, myAssembly.GetName().Version.ToString());
                myAssembly = Assembly.GetAssembly(typeof(SoapClient));
                Console.WriteLine("                   {0} version {1}", myAssembly.GetName().Name, myAssembly.GetName().Version.ToString());
            }
       }

        private static string _baseDir;
        /// <summary>
        /// Both INI names are looked up under _baseDir; the second may instead be found through the
        /// registry and web.config fallback in ReadElvetiaIni.
        /// </summary>
        private static string _iniFileName = "BraneTor.ini";
        private static string _iniElvetiaName = "BraneTorElvetia.ini";
        /// <summary>
        /// Registry path under HKEY_LOCAL_MACHINE and the value holding the SDK install folder;
        /// read only when the SDK INI file is not beside this assembly.
        /// </summary>
        private static string _ElvetiaKey = "Software\\CALVIVIK Software Inc.\\Elvetia.SDK";
        private static string _ElvetiaKeyValue = "InstallationDirectory";
        private static string _ElvetiaConfig = "web.config";
        /// <summary>
        /// Major and minor version go into the Version element of every request and are passed to
        /// the updater for comparison.
        /// </summary>
        private static int _majorVersion = Assembly.GetExecutingAssembly().GetName().Version.Major;
        private static int _minorVersion = Assembly.GetExecutingAssembly().GetName().Version.Minor;
        /// <summary>
        /// Static, so every instance in the domain shares it; MinValue is only a starting value,
        /// since the constructor moves it one day ahead after its first check.
        /// </summary>
        private static DateTime _nextUpdateCheck = DateTime.MinValue;
        private string iniApi;
        private string iniUpdateURL;
        private string iniOrgId;
        private string iniOrgPassword;
        /// <summary>
        /// Passed unchanged to HttpPost; ReadIni accepts 1 to 5000 and otherwise keeps 100.
        /// </summary>
        private int iniApiTimeout = 100;
        private string iniSdk;
        /// <summary>
        /// Seconds; ElvetiaLogon converts it to milliseconds, so 100 becomes 100000.
        /// </summary>
        private int iniSdkTimeout = 100;
        /// <summary>
        /// Stored upper-cased without brackets after ReadElvetiaIni validates it.
        /// </summary>
        private string iniGuid = "";
        private string iniUser;
        private string iniPassword;
        private int iniDrawerId;
        private int iniSoldBy;
        private int iniGiftType;
        private int iniReferredBy;
        /// <summary>
        /// -1 means the payment type is mapped per certificate from the feed's code; any other
        /// value is used for every certificate.
        /// </summary>
        private int iniPaymentType = -1;
        /// <summary>
        /// Seconds between cycles, accepted from 1 to 1800.
        /// </summary>
        private int iniPollingInterval = 60;
        private int iniLogDays = 30;
        private LogLevel iniLogLevel = LogLevel.Info;
        /// <summary>
        /// When true, a cycle whose response holds no certificates logs an Info line.
        /// </summary>
        private bool iniLogNoActivity = true;

        /// <summary>
        /// Empty until ReadElvetiaIni builds them, so no request may be sent before both INI reads
        /// have succeeded.
        /// </summary>
        private string apiXmlHeader = "";
        private string apiXmlFooter = "";

        /// <summary>
        /// Order matters: logging stays off until ReadIni has set the log folder and level,
        /// ReadElvetiaIni needs the organization password ReadIni loaded to build the request
        /// header, and Start must come last because it does not return until Stopped is true.
        /// </summary>
        public BraneTor() {
			try {
                TextLogger.Enabled = false;
                TextLogger.Log(LogLevel.Info, "Starting ObmeZo Calvivik Elvetia Bridge");
                TextLogger.Log(LogLevel.Info, "Version {0}.{1}", _majorVersion, _minorVersion);
                // A failed read sets FORCE_STOP in the domain data and returns without polling;
                // whoever reads that slot decides what happens next.
                if (ReadIni() == false) { AppDomain.CurrentDomain.SetData("FORCE_STOP", true); return; }
                if (ReadElvetiaIni() == false) { AppDomain.CurrentDomain.SetData("FORCE_STOP", true); return; }

                //Check for updates
                if (ObmeZoUpdater.CheckUpdate(iniUpdateURL, _majorVersion, _minorVersion)) {
                    Stopped = true;
                }
                _nextUpdateCheck = DateTime.Now.AddDays(1);

                Start();
			}
			catch (ThreadAbortException e) {
                TextLogger.Log(LogLevel.Fatal, e.Message);
			}
			catch (Exception e) {
                TextLogger.Log(LogLevel.Fatal, e.Message);
                // Any other failure is logged and rethrown, so construction fails and the caller
                // receives the exception.
                throw;
			}
        }

        /// <summary>
        /// Each cycle runs the daily update check, one full certificate pass and then a sleep;
        /// Stopped is tested only at the top, so a flag set by the update check or during a pass
        /// takes effect only after that pass and its sleep.
        /// </summary>
        void Start() {
            while (Stopped == false) {
                if (DateTime.Now > _nextUpdateCheck) {
                    //Check for updates
                    if (ObmeZoUpdater.CheckUpdate(iniUpdateURL, _majorVersion, _minorVersion)) {
                        Stopped = true;
                    }
                    _nextUpdateCheck = DateTime.Now.AddDays(1);
                }

                // A fresh client per cycle; the finally disposes it and clears Busy even if the
                // pass throws.
                SoapClient mSdk = new SoapClient();
                try {
                    // Busy is true only while a pass is running.
                    Busy = true;
                    GiftCertificateCheck(mSdk);
                }
                finally {
                    mSdk.Dispose(); mSdk = null;
                    Busy = false;
                }
				TextLogger.Log(LogLevel.Debug, "Sleeping {0} seconds...", iniPollingInterval);
                // With the default of 60 this is new TimeSpan(0, 0, 60), a one-minute sleep.
                Thread.Sleep(new TimeSpan(0, 0, iniPollingInterval));
            }
        }

        #region Internal Variables

		/// <summary>
		/// Backed by the IS_BUSY slot; reading it before anything has written it throws, because a
		/// null slot cannot be cast to bool.
		/// </summary>
		public static bool Busy {
			get { return (bool)AppDomain.CurrentDomain.GetData("IS_BUSY"); }
			set { AppDomain.CurrentDomain.SetData("IS_BUSY", value); }
		}

		/// <summary>
		/// Backed by IS_STOPPED; Start reads it before any code here writes it unless an update was
		/// found, so the host must set it first.
		/// </summary>
		public static bool Stopped {
			get { return (bool)AppDomain.CurrentDomain.GetData("IS_STOPPED"); }
			set { AppDomain.CurrentDomain.SetData("IS_STOPPED", value); }
		}

		/// <summary>
		/// Read-only here; only the host writes IS_DEBUG.
		/// </summary>
		public static bool Debug {
			get { return (bool)AppDomain.CurrentDomain.GetData("IS_DEBUG"); }
		}
		#endregion

		#region Elvetia Logon

        /// <summary>
        /// Returns true only when Init succeeds and Logon returns true; any exception, including
        /// the one thrown for a false Logon, is logged and turned into false so the caller simply
        /// skips the pass.
        /// </summary>
        private bool ElvetiaLogon(SoapClient mSdk)
		{
			bool rv = false;

            TextLogger.Log(LogLevel.Debug, "Logon to Elvetia.");
			try {
                mSdk.Init(iniSdk, iniGuid);
                // The SDK timeout is set in milliseconds from the INI value in seconds: 100
                // seconds gives 100000.
                mSdk.Timeout = (int)new TimeSpan(0, 0, iniSdkTimeout).TotalMilliseconds;
                rv = mSdk.Logon(iniUser, iniPassword);
				if (rv == false) { 
					throw new Exception("Elvetia logon returned False.");
				}
			}
			catch (Exception e) {
                TextLogger.Log(LogLevel.Error, "Could not logon to Elvetia: {0}", e.Message);
				rv = false;
			}
			return rv;
		}

		#endregion Logon

		#region Gift Certificate Transactions

        /// <summary>
        /// Replaces only the exact OrgPassword element built into apiXmlHeader with a masked one
        /// before a request is logged; null text or an empty password returns the input unchanged.
        /// </summary>
        private string RedactPost(string post) {
            if (post == null || String.IsNullOrEmpty(iniOrgPassword)) return post;
            return post.Replace(String.Format("<OrgPassword>{0}</OrgPassword>", iniOrgPassword), "<OrgPassword>***</OrgPassword>");
        }

        /// <summary>
        /// One full pass: fetch pending certificates from the API, then run steps 1 to 3 for each
        /// in order, where the first step that reports an outcome back to the API clears
        /// okayToProcess so later steps skip. Each certificate leads to at most one report action:
        /// AddGiftCertificate, DuplicateGiftCertificate, ErrorAddClient, ErrorAddRecipient or
        /// ErrorAddGiftCertificate.
        /// </summary>
        public void GiftCertificateCheck(SoapClient mSdk) {
            /*
             * LEGEND: ObmeZo vs. Elvetia Payment Types
             * 0 Cash
             * 1 Check
             * 2 Charge
             * 3 Debit
             */

            TextLogger.Log(LogLevel.Debug, "Checking for Gift Certificates.");
            // Without a logon the pass returns at once and no LogOff is sent.
            bool mLogon = ElvetiaLogon(mSdk);
            if (mLogon == false) return;

            // Any exception no inner handler catches, such as a missing child element (node[...]
            // then returns null) or an unparsable amount or date, ends the whole pass here, so
            // certificates after the failing one wait for the next cycle; LogOff still runs.
            try {
                int lClient = 0;
                int lRecipient = 0;
                string cNumber = null;
                string cRecipientFirstName = null;
                string cRecipientLastName = null;
                string cRecipientEmail = null;
                string cAddRecipient = null;
                string cPurchaserFirstName = null;
                string cPurchaserLastName = null;
                string cPurchaserEmail = null;
                string cPurchaserAddress1 = null;
                string cPurchaserAddress2 = null;
                string cPurchaserCity = null;
                string cPurchaserState = null;
                string cPurchaserPostal = null;
                string cPurchaserPhone1 = null;
                string cGiftId = null;
                decimal dAmount = 0;
                decimal dTip = 0;
                int lPaymentType = 0;
                string cServiceNotes = null;
                string cIssueDate = null;
                string cExpirationDate = null;
                int lAttempts = -1;
                string sGcInfo;
                string sTranHeaderInfo;
                int iTransactionId;
                string sIdList;
                string sClients;
                string cPostLog;
                HttpPost mPost;
                bool okayToProcess = true;
                bool newData = false;

                // Every request is the shared header, an Action element and optional Param
                // elements, then the footer; the request is logged with the password masked and
                // the raw response as received.
                cPostLog = apiXmlHeader;
                cPostLog += "<Action>GetGiftCertificates</Action>";
                cPostLog += apiXmlFooter;
                mPost = new HttpPost(iniApi, cPostLog, iniApiTimeout);
                TextLogger.Log(LogLevel.Data, RedactPost(cPostLog));
                TextLogger.Log(LogLevel.Data, mPost.PostResponse);

                // An empty GiftCertificates list means the loop body never runs and newData stays
                // false.
                XmlDocument gcxDoc = new ObmeZoResponseXml(mPost.PostResponse).doc;

                foreach (XmlNode node in gcxDoc.SelectNodes("/ObmeZoResponse/GiftCertificates/GiftCertificate")) {
                    newData = true;
                    // Client ids are reset per certificate so one certificate's ids never carry
                    // over to the next.
                    lClient = 0;
                    lRecipient = 0;
                    // Gift identifies the certificate in every report sent back to the API, while
                    // GiftID is the number looked up and stored in the SDK.
                    cNumber = node["Gift"].InnerText;
                    cRecipientFirstName = node["RecipientFirstName"].InnerText;
                    cRecipientLastName = node["RecipientLastName"].InnerText;
                    cRecipientEmail = node["RecipientEmail"].InnerText;
                    cAddRecipient = node["AddRecipient"].InnerText;
                    cPurchaserFirstName = node["PurchaserFirstName"].InnerText;
                    cPurchaserLastName = node["PurchaserLastName"].InnerText;
                    cPurchaserEmail = node["PurchaserEmail"].InnerText;
                    cPurchaserAddress1 = node["PurchaserAddress1"].InnerText;
                    cPurchaserAddress2 = node["PurchaserAddress2"].InnerText;
                    cPurchaserCity = node["PurchaserCity"].InnerText;
                    cPurchaserState = node["PurchaserState"].InnerText;
                    cPurchaserPostal = node["PurchaserPostal"].InnerText;
                    cPurchaserPhone1 = node["PurchaserPhone1"].InnerText;
                    cGiftId = node["GiftID"].InnerText;
                    // Convert.ToDecimal and ToInt32 follow the current culture, so the feed's
                    // number format must parse on this machine; a bad value throws and ends the
                    // pass.
                    dAmount = Convert.ToDecimal(node["GiftAmount"].InnerText);
                    dTip = Convert.ToDecimal(node["TipAmount"].InnerText);
                    decimal dTipRemaining = Convert.ToDecimal(node["TipRemaining"].InnerText);
                    cServiceNotes = node["ServiceNotes"].InnerText;
                    cIssueDate = node["IssueDate"].InnerText;
                    cExpirationDate = node["ExpirationDate"].InnerText;
                    lAttempts = Convert.ToInt32(node["Attempts"].InnerText);
                    // With the default -1 the feed code is mapped to SDK payment type ids, so a
                    // feed value of "2" becomes 8 and an unlisted code such as "9" becomes 0; a
                    // configured id replaces the mapping for every certificate.
                    switch (iniPaymentType) {
                        case -1:
                            switch (node["PaymentType"].InnerText) {
                                case "0": lPaymentType = 5; break;  //Cash
                                case "1": lPaymentType = 6; break;  //Check
                                case "2": lPaymentType = 8; break;  //Credit
                                case "3": lPaymentType = 7; break;  //Debit
                                default: lPaymentType = 0; break;  //Other
                            }
                            break;
                        default: lPaymentType = iniPaymentType; break;
                    }
                    okayToProcess = true;

                    //Step 1: Verify GC doesn't exist in Elvetia.
                    sGcInfo = mSdk.GetGCInfoByGCNumber(cGiftId, true);
                    GetGcInfoByGcNumberXml gcInfo = new GetGcInfoByGcNumberXml(sGcInfo);
                    // A certificate already in the SDK is never written again; it is only compared
                    // and reported.
                    if (gcInfo.GcExists == true) {
                        //Already exists; VERIFY ALL DATA!
                        sIdList = String.Format("<IDList><Ids><Id>{0}</Id></Ids></IDList>", gcInfo.HeaderId.ToString());
                        sTranHeaderInfo = mSdk.GetTransactionHeaderInfoById(sIdList);
                        GetTransactionHeaderInfoByIdXml tranInfo = new GetTransactionHeaderInfoByIdXml(sTranHeaderInfo);
                        sClients = mSdk.GetClientInfoByEmail(cPurchaserEmail);
                        GetClientInfoByEmailXml clientInfo = new GetClientInfoByEmailXml(sClients);
                        // Counted as the same sale only when all five hold: the purchaser found by
                        // email is the certificate's client, the amount equals its original
                        // amount, the configured drawer took the transaction, its time equals the
                        // feed's issue date and the feed reports at least one earlier attempt; the
                        // API then gets AddGiftCertificate with the existing ticket number.
                        if (clientInfo.ClientId == gcInfo.ClientId &&
                            dAmount == Convert.ToDecimal(gcInfo.OriginalAmount) &&
                            iniDrawerId == tranInfo.DrawerId &&
                            tranInfo.TransactionDateTime == Convert.ToDateTime(cIssueDate) &&
                            lAttempts > 0)
                        {
                            TextLogger.Log(LogLevel.Warning, "The gift certificate {0} already exists in Elvetia, but matches. Updating ObmeZo records.", cGiftId);
                            cPostLog = apiXmlHeader;
                            cPostLog += "<Action>AddGiftCertificate</Action>";
                            cPostLog += String.Format("<Param>{0}</Param>", cNumber);
                            cPostLog += String.Format("<Param2>{0}</Param2>", tranInfo.TicketNumber);
                            cPostLog += apiXmlFooter;
                            mPost = new HttpPost(iniApi, cPostLog, iniApiTimeout);
                        }
                        else {
                            // Any mismatch, including a first attempt with Attempts 0, is reported
                            // as a duplicate.
                            TextLogger.Log(LogLevel.Warning, "The gift certificate {0} already exists in Elvetia. Nothing to do.", cGiftId);
                            cPostLog = apiXmlHeader;
                            cPostLog += "<Action>DuplicateGiftCertificate</Action>";
                            cPostLog += String.Format("<Param>{0}</Param>", cNumber);
                            cPostLog += apiXmlFooter;
                            mPost = new HttpPost(iniApi, cPostLog, iniApiTimeout);
                        }
                        TextLogger.Log(LogLevel.Data, RedactPost(cPostLog));
                        // Either way steps 2 and 3 are skipped for this certificate.
                        okayToProcess = false;
                    }

                    //Step 2: Check for Purchaser Client
                    if (okayToProcess) {
                        // Clients are matched by email only; an existing match is reused as is,
                        // without updating its details from the feed.
                        sClients = mSdk.GetClientInfoByEmail(cPurchaserEmail);
                        GetClientInfoByEmailXml xi = new GetClientInfoByEmailXml(sClients);
                        if (xi.ClientExists == false) {
                            //Create a new client
                            TextLogger.Log(LogLevel.Info, "A client for {0} does not exist... adding", cPurchaserEmail);
                            Client client = new Client();
                            client.LastName = cPurchaserLastName;
                            client.FirstName = cPurchaserFirstName;
                            client.Address1 = cPurchaserAddress1;
                            client.Address2 = cPurchaserAddress2;
                            client.City = cPurchaserCity;
                            client.State = cPurchaserState;
                            // A postal code such as "12345-6789" (10 characters) gives ZipCode
                            // "12345" and sort code "6789"; "12345" gives the zip and an empty
                            // sort code; anything shorter than 5 empties the zip and leaves the
                            // sort code unset.
                            if (cPurchaserPostal.Length >= 5) {
                                client.ZipCode = cPurchaserPostal.Substring(0, 5);
                                if (cPurchaserPostal.Length == 10) {
                                    client.PostalSortCode = cPurchaserPostal.Substring(6, 4);
                                }
                                else {
                                    client.PostalSortCode = "";
                                }
                            }
                            else {
                                client.ZipCode = "";
                            }
                            // The first ten characters are split 3 and 7, so "5551234567" gives
                            // area "555" and number "1234567"; the text must be digits without
                            // separators for this to line up, and shorter text leaves both empty.
                            if (cPurchaserPhone1.Length >= 10) {
                                client.HomeAreaCode = cPurchaserPhone1.Substring(0, 3);
                                client.HomePhoneNumber = cPurchaserPhone1.Substring(3, 7);
                            }
                            else {
                                client.HomeAreaCode = "";
                                client.HomePhoneNumber = "";
                            }
                            client.BusinessAreaCode = "";
                            client.BusinessPhoneNumber = "";
                            client.BusinessExtension = "";
                            client.PrimaryEmployeeId = 0;
                            client.Sex = Sex.Unknown;
                            client.ConfirmationSequence = "HWEFCSA";
                            client.Notes = "Automatically added by BelbeTix";
                            client.EmailAddress = cPurchaserEmail;
                            client.ConfirmAppointments = true;
                            // A PutClient failure is reported as ErrorAddClient and stops this
                            // certificate, but the pass continues with the next one.
                            try {
                                lClient = mSdk.PutClient(client);
                            }
                            catch (Exception ee) {
                                TextLogger.Log(LogLevel.Error, "Error in adding client: {0}", ee.Message);
                                cPostLog = apiXmlHeader;
                                cPostLog += "<Action>ErrorAddClient</Action>";
                                cPostLog += String.Format("<Param>{0}</Param>", cNumber);
                                cPostLog += apiXmlFooter;
                                mPost = new HttpPost(iniApi, cPostLog, iniApiTimeout);
                                TextLogger.Log(LogLevel.Data, RedactPost(cPostLog));
                                okayToProcess = false;
                            }
                        }
                        else {
                            lClient = xi.ClientId;
                        }
                    }

                    //Step 2.5: Check for Recipient Client
                    //If no recipient, the recipient should equal the client
                    if (okayToProcess) {
                        // Only the exact text "Yes" adds a separate recipient; any other value,
                        // including "yes", makes the purchaser the recipient.
                        if (cAddRecipient == "Yes") {
                            sClients = mSdk.GetClientInfoByEmail(cRecipientEmail);
                            GetClientInfoByEmailXml xi = new GetClientInfoByEmailXml(sClients);
                            if (xi.ClientExists == false) {
                                //Create a new client
                                TextLogger.Log(LogLevel.Info, "The recipient for {0} does not exist... adding.", cRecipientEmail);
                                Client client = new Client();
                                client.LastName = cRecipientLastName;
                                client.FirstName = cRecipientFirstName;
                                client.Address1 = "";
                                client.Address2 = "";
                                client.City = "";
                                client.State = "";
                                client.PostalSortCode = "";
                                client.HomeAreaCode = "";
                                client.HomePhoneNumber = "";
                                client.BusinessAreaCode = "";
                                client.BusinessPhoneNumber = "";
                                client.BusinessExtension = "";
                                client.PrimaryEmployeeId = 0;
                                client.Sex = Sex.Unknown;
                                client.ConfirmationSequence = "HWEFCSA";
                                client.Notes = "Automatically added by BelbeTix";
                                client.EmailAddress = cRecipientEmail;
                                client.ConfirmAppointments = true;
                                // The new recipient is linked to the purchaser found or created in
                                // step 2, so lClient must be set before this step.
                                client.ReferralTypeId = 2; //Referred by Client
                                client.ReferredByClientId = lClient;
                                try {
                                    lRecipient = mSdk.PutClient(client);
                                }
                                catch (Exception ee) {
                                    TextLogger.Log(LogLevel.Error, "Error in adding recipient: {0}", ee.Message);
                                    cPostLog = apiXmlHeader;
                                    cPostLog += "<Action>ErrorAddRecipient</Action>";
                                    cPostLog += String.Format("<Param>{0}</Param>", cNumber);
                                    cPostLog += apiXmlFooter;
                                    mPost = new HttpPost(iniApi, cPostLog, iniApiTimeout);
                                    TextLogger.Log(LogLevel.Data, RedactPost(cPostLog));
                                    okayToProcess = false;
                                }
                            }
                            else {
                                lRecipient = xi.ClientId;
                            }
                        }
                        else {
                            lRecipient = lClient;
                        }
                    }

                    //Step 3: Build Transaction
                    if (okayToProcess) {
                        // The transaction is built on the purchaser, the configured drawer and the
                        // feed's issue date, with one payment of the full gift amount; the
                        // certificate starts with its whole amount and tip unspent.
                        TransactionHeader header = new TransactionHeader();
                        header.ClientId = lClient;
                        header.DrawerId = iniDrawerId;
                        // Convert.ToDateTime follows the current culture, so the feed's date
                        // format must parse on this machine.
                        header.TransactionDateTime = Convert.ToDateTime(cIssueDate);
                        Elvetia.SDK.Objects.PaymentType payment = new Elvetia.SDK.Objects.PaymentType();
                        payment.PaymentTypeId = lPaymentType;
                        payment.Amount = dAmount;
                        header.PaymentTypes.Add(payment);
                        GiftCertificate giftCertificate = new GiftCertificate();
                        giftCertificate.GiftCertificateNumber = cGiftId;
                        giftCertificate.PurchasedForClientId = lRecipient;
                        giftCertificate.PurchasedByClientId = lClient;
                        giftCertificate.EmployeeId = iniSoldBy;
                        giftCertificate.GiftTypeId = iniGiftType;
                        giftCertificate.Price = dAmount;
                        giftCertificate.OriginAmount = dAmount;
                        giftCertificate.AmountLeft = dAmount;
                        giftCertificate.TipAmount = dTip;
                        giftCertificate.TipRemaining = dTip;
                        giftCertificate.ReferralId = iniReferredBy;
                        giftCertificate.GifCard = false;
                        giftCertificate.Notes = cServiceNotes;
                        // An empty expiration leaves the certificate object's own default in
                        // place.
                        if (cExpirationDate != null && cExpirationDate != "") {
                            giftCertificate.Expiration = Convert.ToDateTime(cExpirationDate);
                        }
                        header.GiftCertificates.Add(giftCertificate);
                        try {
                            // After saving, the header is read back by id to learn its ticket
                            // number, which is reported together with the transaction id; if any
                            // of these calls throws, the certificate is reported as
                            // ErrorAddGiftCertificate instead.
                            iTransactionId = mSdk.PutTransaction(header);
                            sIdList = String.Format("<IDList><Ids><Id>{0}</Id></Ids></IDList>", iTransactionId.ToString());
                            sTranHeaderInfo = mSdk.GetTransactionHeaderInfoById(sIdList);
                            GetTransactionHeaderInfoByIdXml tranInfo = new GetTransactionHeaderInfoByIdXml(sTranHeaderInfo);
                            string cTicket = tranInfo.TicketNumber;
                            cPostLog = apiXmlHeader;
                            cPostLog += "<Action>AddGiftCertificate</Action>";
                            cPostLog += String.Format("<Param>{0}</Param>", cNumber);
                            cPostLog += String.Format("<Param2>{0}</Param2>", cTicket);
                            cPostLog += String.Format("<Param3>{0}</Param3>", iTransactionId.ToString());
                            cPostLog += apiXmlFooter;
                            mPost = new HttpPost(iniApi, cPostLog, iniApiTimeout);
                            TextLogger.Log(LogLevel.Info, "Added Gift Certificate with Ticket #{0} (Header {1})", cTicket, iTransactionId);
                        }
                        catch (Exception ee) {
                            TextLogger.Log(LogLevel.Error, "Error adding gift certificate (#{0}): {1}", cNumber, ee.Message);
                            cPostLog = apiXmlHeader;
                            cPostLog += "<Action>ErrorAddGiftCertificate</Action>";
                            cPostLog += String.Format("<Param>{0}</Param>", cNumber);
                            cPostLog += apiXmlFooter;
                            mPost = new HttpPost(iniApi, cPostLog, iniApiTimeout);
                            TextLogger.Log(LogLevel.Data, RedactPost(cPostLog));
                        }
                    }
                }
                // Logged only when the response held no certificates at all; processed and failed
                // ones both count as new data.
                if (newData == false && iniLogNoActivity == true) {
                    TextLogger.Log(LogLevel.Info, "No incoming Gift Certificates.");
                }
            }
            catch (Exception e) {
                TextLogger.Log(LogLevel.Error, e.Message);
            }
            finally {
                // mLogon is always true here, because the method returned earlier otherwise.
                if (mLogon == true) {
                    mSdk.LogOff();
                }
            }
        }
        #endregion Gift Certificate Transactions

        #region INI File Functions


        /// <summary>
        /// Sets up logging first, then reads polling and API settings; it returns false only when
        /// API or UpdateURL is missing or not an absolute URI, while every other bad value falls
        /// back to its default with a warning.
        /// </summary>
        private bool ReadIni() {
            if (Debug) {
                Console.WriteLine("          IniFile: {0}", _iniFileName);
            }
            TextLogger.Log(LogLevel.Debug, "Reading INI File...");
            // The INI path is fixed to _baseDir, which the static constructor set.
            IniFile initialFile = new IniFile(Path.Combine(_baseDir, _iniFileName));
            //LOG
            string logDir = Path.Combine(_baseDir, "Logs");
            if (!Directory.Exists(logDir)) {
                Directory.CreateDirectory(logDir);
            }
            TextLogger.LogDir = Path.Combine(_baseDir, "Logs");
            if (Debug) {
                Console.WriteLine("          LogFile: {0}\\{1}", Path.GetFileName(Path.GetDirectoryName(TextLogger.LogPath)), Path.GetFileName(TextLogger.LogPath));
                Console.WriteLine();
                TextLogger.EchoConsole = true;
            }
            // LogDays accepts 1 to 365 and otherwise keeps the field's current value of 30.
            ReadIniInt(initialFile, "Settings", "LogDays", ref iniLogDays, 1, 365, iniLogDays);
            TextLogger.LogDays = iniLogDays;
            try {
                // Parsing ignores case, so any casing of an existing LogLevel member works; a
                // missing or unknown value keeps Info and logs a warning.
                string cLogLevel = initialFile.IniReadValue("Settings", "LogLevel").ToLower();
                LogLevel logLevel = (LogLevel)Enum.Parse(typeof(LogLevel), cLogLevel, true);
                iniLogLevel = logLevel;
            }
            catch {
                TextLogger.Log(LogLevel.Warning, "The {0} value Settings.LogLevel is missing or invalid. The default value of {1} will be used.", _iniFileName, iniLogLevel);
            }
            TextLogger.LogLevel = iniLogLevel;
            LogIniValue("Settings", "LogLevel", iniLogLevel);
            //END LOG
            TextLogger.Enabled = true;

            // Accepts 1 to 1800 seconds; anything else keeps the current value of 60.
            ReadIniInt(initialFile, "Settings", "PollingInterval", ref iniPollingInterval, 1, 1800, iniPollingInterval);

            try {
                string cLogNoActivity = initialFile.IniReadValue("Settings", "LogNoActivity");
                if (cLogNoActivity == "" || cLogNoActivity == ":" || cLogNoActivity == "o") throw new FormatException();

                // Colons around the value make only whole tokens match: "Yes" becomes ":yes:" and
                // is found, while "ye" becomes ":ye:" and is not; a value in neither list throws
                // and keeps the default.
                bool rLogNoActivity = ":yes:true:1:on:".Contains(":" + cLogNoActivity.ToLower() + ":");
                if (rLogNoActivity == false && (":no:false:0:off:".Contains(":" + cLogNoActivity.ToLower() + ":") == false)) {
                    throw new FormatException();
                }
                iniLogNoActivity = rLogNoActivity;
            }
            catch {
                TextLogger.Log(LogLevel.Warning, "The {0} value Settings.LogNoActivity is missing or invalid. The default value of {1} will be used.", _iniFileName, iniLogNoActivity);
            }
            LogIniValue("Settings", "LogNoActivity", iniLogNoActivity);

            // Both URLs are required; the timeout and organization password may be absent, the
            // password defaulting to an empty string.
            if (ReadIniUri(initialFile, "ObmeZo", "API", ref iniApi) == false) return false;
            if (ReadIniUri(initialFile, "ObmeZo", "UpdateURL", ref iniUpdateURL) == false) return false;
            ReadIniInt(initialFile, "ObmeZo", "Timeout", ref iniApiTimeout, 1, 5000, iniApiTimeout);
            ReadIniString(initialFile, "ObmeZo", "Password", ref iniOrgPassword, "");
            return true;
        }

        /// <summary>
        /// Loads the SDK connection settings and builds the request envelope; it returns false when
        /// the file cannot be found or when ID, SDK or GUID is missing or invalid.
        /// </summary>
        private bool ReadElvetiaIni() {
            if (Debug) {
                Console.WriteLine("ElvetiaIniFile: {0}", _iniElvetiaName);
            }
            TextLogger.Log(LogLevel.Debug, "Reading Elvetia INI File...");
            IniFile initialFile = new IniFile(Path.Combine(_baseDir, _iniElvetiaName));
            // Fallback when the file is not beside the assembly: take the SDK install folder from
            // the registry, read web.config there for an appSettings entry mentioning ElvetiaDir,
            // and look for the INI in that folder.
            if (initialFile.Exists == false) { 
                //Look for the elvetia config file automatically
                string ElvetiaDir = "";
                try {
                    RegistryKey ElvetiaRegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(_ElvetiaKey);
                    // A missing key makes OpenSubKey return null, and the resulting exception is
                    // logged here and stops startup.
                    ElvetiaDir = ElvetiaRegKey.GetValue(_ElvetiaKeyValue).ToString();
                    ElvetiaRegKey.Close();
                } catch (Exception oEx) {
                    TextLogger.Log(LogLevel.Error, "The registry could not be read: {0}", oEx.Message);
                    return false;
                }
                // Plain concatenation, so the registry value must end with a path separator for
                // this to name the web.config inside that folder.
                ElvetiaDir += _ElvetiaConfig;
                try {
                    XmlDocument xmlConfigFile = new XmlDocument();
                    using (XmlReader xmlReader = XmlReader.Create(ElvetiaDir))
                        xmlConfigFile.Load(xmlReader);
                    foreach (XmlNode xNode in xmlConfigFile.SelectNodes("/configuration/appSettings/add")) {
                        string xmlResultText = xNode.OuterXml.ToString();
                        // Any add element whose markup contains ElvetiaDir anywhere counts, and a
                        // later match overwrites an earlier one.
                        if (Regex.IsMatch(xmlResultText, "ElvetiaDir")) {
                            // The greedy pattern runs to the last quote in the element: for <add
                            // key="ElvetiaDir" value="D:\Data\" /> it captures value="D:\Data\"
                            // and leaves D:\Data\ after stripping.
                            Match match = Regex.Match(xmlResultText, "value=\".*\"");
                            ElvetiaDir = match.Value.Replace("value=", "").Replace("\"", "");
                        }
                    }
                }
                catch (Exception oEx) {
                    TextLogger.Log(LogLevel.Error, "The " + _ElvetiaConfig + " file could not be read: {0}", oEx.Message);
                }
                // Again plain concatenation, so the folder taken from web.config must end with a
                // separator.
                initialFile = new IniFile(ElvetiaDir + _iniElvetiaName);
                if (initialFile.Exists == false) {
                    return false;
                }
            }
            // ID has no default, so an empty value stops startup.
            if (ReadIniString(initialFile, "Elvetia", "ID", ref iniOrgId) == false) return false;

            if (ReadIniUri(initialFile, "Elvetia", "SDK", ref iniSdk) == false) return false;
            ReadIniInt(initialFile, "Elvetia", "Timeout", ref iniSdkTimeout, 1, 5000, iniSdkTimeout);

            try {
                // Upper-cases the value and strips leading and trailing brackets before checking
                // the 8-4-4-4-12 shape, so "{aaaaaaaa-bbbb-cccc-dddd-eeeeeeeeeeee}" is stored as
                // "AAAAAAAA-BBBB-CCCC-DDDD-EEEEEEEEEEEE"; any failure is fatal for startup.
                string cGuid = initialFile.IniReadValue("Elvetia", "GUID").ToUpper();
                string cGuid2 = cGuid.TrimStart(new char[] { '{', '[', '(' });
                string cGuid3 = cGuid2.TrimEnd(new char[] { '}', ']', ')' }).Trim();
                if (Regex.IsMatch(cGuid3, @"^[0-9A-Z]{8}\-[0-9A-Z]{4}\-[0-9A-Z]{4}\-[0-9A-Z]{4}\-[0-9A-Z]{12}$") == false) {
                    throw new FormatException();
                }
                else {
                    iniGuid = cGuid3;
                }
            }
            catch {
                TextLogger.Log(LogLevel.Error, "The {0} value Elvetia.GUID is missing or incorrect. Please correct the value and try again.", initialFile.FileName);
                return false;
            }
            LogIniValue("Elvetia", "GUID", iniGuid);

            // These calls pass a default of "-1" or -1, so a missing or unparsable value logs a
            // warning and uses -1 instead of failing; for PaymentType, -1 selects the
            // per-certificate mapping.
            if (ReadIniString(initialFile, "Elvetia", "User", ref iniUser, "-1") == false) return false;
            if (ReadIniString(initialFile, "Elvetia", "Password", ref iniPassword, "-1") == false) return false;
            if (ReadIniInt(initialFile, "Elvetia", "DrawerID", ref iniDrawerId, -1) == false) return false;
            if (ReadIniInt(initialFile, "Elvetia", "SoldBy", ref iniSoldBy, -1) == false) return false;
            if (ReadIniInt(initialFile, "Elvetia", "GiftType", ref iniGiftType, -1) == false) return false;
            if (ReadIniInt(initialFile, "Elvetia", "ReferredBy", ref iniReferredBy, -1) == false) return false;
            if (ReadIniInt(initialFile, "Elvetia", "PaymentType", ref iniPaymentType, -1) == false) return false;

            // The header carries version, organization id, organization password and GUID and is
            // prefixed to every request; RedactPost depends on the password element appearing in
            // exactly this form.
            apiXmlHeader = "<GiftAPI>";
            apiXmlHeader += String.Format("<Version>{0}.{1}</Version>", _majorVersion, _minorVersion);
            apiXmlHeader += String.Format("<OrgID>{0}</OrgID>", iniOrgId);
            apiXmlHeader += String.Format("<OrgPassword>{0}</OrgPassword>", iniOrgPassword);
            apiXmlHeader += String.Format("<GUID>{0}</GUID>", iniGuid);
            apiXmlHeader += "<Integration>Elvetia</Integration>";

            apiXmlFooter = "</GiftAPI>";

            return true;
        }

        /// <summary>
        /// Masks the value only for keys named exactly Password; every other value is logged as
        /// read.
        /// </summary>
        private void LogIniValue(string section, string key, object field) {
            TextLogger.Log(LogLevel.Debug, "{0}.{1}={2}", section, key, key == "Password" ? "***" : field.ToString());
        }

        /// <summary>
        /// Accepts only a non-empty absolute URI; the field keeps the raw text even when it is
        /// rejected.
        /// </summary>
        private bool ReadIniUri(IniFile ini, string section, string key, ref string field) {
            field = ini.IniReadValue(section, key);
            if (field == "" || Uri.IsWellFormedUriString(field, UriKind.Absolute) == false) {
                TextLogger.Log(LogLevel.Error, "The {0} value {1}.{2} is missing or invalid. Please correct the value and try again.", ini.FileName, section, key);
                return false;
            }
            LogIniValue(section, key, field);
            return true;
        }

        private bool ReadIniString(IniFile ini, string section, string key, ref string field) {
            return ReadIniString(ini, section, key, ref field, null);
        }

        /// <summary>
        /// A null Default makes an empty value an error; any non-null default, even an empty
        /// string, replaces an empty value with a warning and succeeds.
        /// </summary>
        private bool ReadIniString(IniFile ini, string section, string key, ref string field, string Default) {
            field = ini.IniReadValue(section, key);
            if (field == "" && Default == null) {
                TextLogger.Log(LogLevel.Error, "The {0} value {1}.{2} is missing. Please correct the value and try again.", ini.FileName, section, key);
                return false;
            }
            if (field == "" && Default != null) {
                field = Default;
                TextLogger.Log(LogLevel.Warning, "The {0} value {1}.{2} is missing. The default value of {3} will be used.", ini.FileName, section, key, field);
            }
            LogIniValue(section, key, field);
            return true;
        }

        /// <summary>
        /// No range and no default, so a missing or unparsable value is an error.
        /// </summary>
        private bool ReadIniInt(IniFile ini, string section, string key, ref int field) {
            return ReadIniInt(ini, section, key, ref field, int.MinValue, int.MaxValue, null);
        }

        /// <summary>
        /// Full int range with a default, so this overload always returns true.
        /// </summary>
        private bool ReadIniInt(IniFile ini, string section, string key, ref int field, int Default) {
            return ReadIniInt(ini, section, key, ref field, int.MinValue, int.MaxValue, Default);
        }

        /// <summary>
        /// Out-of-range numbers are handled like unparsable ones by throwing into the catch: with
        /// min 1 and max 1800, "2000" falls back to the default, or fails when Default is null;
        /// field changes only on success or fallback.
        /// </summary>
        private bool ReadIniInt(IniFile ini, string section, string key, ref int field, int min, int max, int? Default) {
            int iniInt;
            try {
                iniInt = Convert.ToInt32(ini.IniReadValue(section, key));
                if (iniInt < min || iniInt > max) {
                    throw new FormatException();
                }
                else {
                    field = iniInt;
                }
            }
            catch {
                if (Default == null) {
                    TextLogger.Log(LogLevel.Error, "The {0} value {1}.{2} is missing or invalid. Please correct the value and try again.", ini.FileName, section, key);
                    return false;
                }
                else {
                    field = (int)Default;
                    TextLogger.Log(LogLevel.Warning, "The {0} value {1}.{2} is missing or invalid. The default value of {3} will be used.", ini.FileName, section, key, field);
                }
            }
            LogIniValue(section, key, field);
            return true;
        }
        #endregion INI File Functions
    }
}
