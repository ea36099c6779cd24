/*
 * Runs one FinTS dialog with a bank. InitDialog builds and sends the opening message, the Execute
 * methods and KeyChange send further messages while the state is Online, and TermDialog or
 * CancelDialog move it back to Idle. Every send goes through _InternalExecuteMessage, which
 * connects on demand, records timings, parses the response and hands it to _ProcessRespMsg. The
 * per-order handlers there write bank parameters, bank keys, user key states and the customer
 * system ID back into the FinContact. The state, dialog ID, next message number and the PIN or
 * authentication key are shared by all calls, so the dialog must be set up by a contact
 * constructor, Init or ReadXml before InitDialog. WriteXml and ReadXml persist a PIN/TAN dialog,
 * including an open dialog context, in one fixed element order.
 */
using System;
using System.Xml;
using System.Text;
using System.Diagnostics;
using System.Reflection;
using Galvira.Swift;
using Galvira.Crypto;

namespace Galvira.FinTS
{
    /// <summary>
    /// Stellt einen Sitzungszusammenhang dar, innerhalb dessen Nachrichten ausgetauscht werden können.
    /// It is recommended that you use the FinDialog in a using statement.
    /// </summary>
    public sealed class FinDialog : FinPersist , IDisposable
    {
        /// <summary>
        /// Lifecycle state. It is Null after the parameterless constructor, Idle after Init or
        /// after a dialog ends, and Online from just before InitDialog's first send until
        /// TermDialog, CancelDialog or a security exception. Every public operation checks it
        /// before doing anything else.
        /// </summary>
        private FinDialogState misState;
        private string msProductName;
        private string msProductVersion;
        private FinContact maContact;
        private IFinCommService maCommService;
        private IFinFilter maFilter;
        /// <summary>
        /// Holds "0" from the start of InitDialog until _ProcessRespMsg copies the bank's dialog ID
        /// from the first response. HKEND and the serialized PIN both depend on it.
        /// </summary>
        private string msDialogID;
        private FinDialogType miDialogType;
        private string msCustID;
        /// <summary>
        /// Cache for the Encryption getter. None means "not yet determined", so InitDialog and
        /// ReadXml reset it to None to force a new computation for the new dialog type.
        /// </summary>
        private FinEncryption miEncryption;
        /// <summary>
        /// Cache for the TanProcess getter. Null triggers a new lookup, and InitDialog and ReadXml
        /// reset it for the same reason.
        /// </summary>
        private FinTanProcessParameters maTanProc;
        /// <summary>
        /// Copied from the contact at InitDialog. ExecuteOrderWithTanInfo accepts only 900 to 997
        /// inclusive, and _Sign passes it into the PIN/TAN signature.
        /// </summary>
        private int miSecurityFunction;
        /// <summary>
        /// Snapshot of the contact's FinTS version taken at InitDialog. It fixes the FinMessage
        /// format and the segment versions of HKISA, HKSAK and HKSYN for the whole dialog.
        /// </summary>
        private int miFinTSVersion;
        private int miHkvvbVersion;
        private FinLanguage miLanguage;
        private int miResponseTimeout;
        /// <summary>
        /// Set to 1 by InitDialog and raised by one after each response that parsed without a
        /// security exception.
        /// </summary>
        private int miNextMsgNo;
        /// <summary>
        /// Collects HIKIM segments from message orphans and from HKVVB responses. It is cleared
        /// only at the start of InitDialog, so it accumulates over the whole dialog.
        /// </summary>
        private FinSegments maBankNotices = new FinSegments();
        /// <summary>
        /// The four tick counts feed GetPerformanceInfo. Each public send method zeroes them and
        /// stamps the call time, _InternalExecuteMessage stamps the send and receive times, and the
        /// caller stamps the return time.
        /// </summary>
        private int miCalledTickCount;
        private int miSentTickCount;
        private int miReceivedTickCount;
        private int miReturnedTickCount;
        /// <summary>
        /// Only one of maAuthKey and msPin is filled per dialog: the key when the contact has a
        /// security media, otherwise the PIN. _Sign chooses between them by IsPinTan. Both are
        /// cleared whenever the dialog leaves Online through TermDialog, CancelDialog or a security
        /// exception.
        /// </summary>
        private FinSecureKey maAuthKey;
        private string msPin;

        // Konstruktoren:

        /// <summary>
        /// Initialisiert ein anonymes, nicht initialisiertes Objekt vom Typ FinDialog.
        /// </summary>
        public FinDialog() : base("FinDialog")
        {
            // Product info is filled first so ProductName and ProductVersion have values even if
            // ReadXml overwrites them later. The state stays Null, so Init or ReadXml must follow
            // before any dialog can start.
            _InitProductInfo();
            misState = FinDialogState.Null;
        }


        /// <summary>
        /// Initialisiert ein neues Objekt vom Typ FinDialog und setzt Standardwerte für den Kommunikationsdienst und die
        /// Übertragungsfilter.
        /// </summary>
        /// <param name="aContact">Endgerätekonfiguration</param>
        public FinDialog(FinContact aContact) : base("FinDialog")
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
           
            _InitProductInfo();

            // Passing null for the service and filter makes Init create both from the contact.
            Init(aContact, null, null);
        }
       

       
        /// <summary>
        /// Initialisiert ein neues Objekt vom Typ FinDialog mit angegebenem Kommunikationsdienst und Übertragungsfiltern. 
        /// </summary>
        /// <param name="aContact">Endgerätekonfiguration</param>
        /// <param name="aCommService">Kommunikationsdienst</param>
        /// <param name="aFilter">Übertragungsfilter</param>
        public FinDialog(FinContact aContact, IFinCommService aCommService, IFinFilter aFilter) : base("FinDialog")
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }

            _InitProductInfo();

            Init(aContact, aCommService, aFilter);
        }


        /// <summary>
        /// Binds the dialog to a contact and loads its defaults. This is allowed only once, while
        /// the state is still Null, and it moves the state to Idle.
        /// </summary>
        public void Init(FinContact aContact, IFinCommService aCommService, IFinFilter aFilter)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }

            if (misState != FinDialogState.Null)
            {
                throw new InvalidOperationException();
            }

            maContact = aContact;

            // A null service or filter is replaced by one created by the contact, so both fields
            // are normally non-null after Init.
            if (aCommService == null)
            {
                maCommService = maContact.CreateCommService();
            }
            else
            {
                maCommService = aCommService;
            }

            if (aFilter == null)
            {
                maFilter = maContact.CreateFilter();
            }
            else
            {
                maFilter = aFilter;
            }

            string sSetup;
            sSetup = maContact["DefaultLanguage"];
            // Language falls back to 0 and the response timeout to 30000 ms. Those are the
            // fallback values passed to TryParseInt32 along with the contact setting.
            miLanguage = (FinLanguage) FinUtil.TryParseInt32(sSetup, 0);

            sSetup = maContact["DefaultResponseTimeout"];
            miResponseTimeout = FinUtil.TryParseInt32(sSetup, 30000);

            // The default HKVVB segment version is 3 when the contact's FinTS version is 300 or
            // higher or IsSparkasse is set, otherwise 2. A ProcPreparationVersion setting
            // overrides either default. Example: FinTSVersion 220, not a Sparkasse, no setting
            // gives 2; FinTSVersion 300 gives 3.
            int iHkvvbVersion = 2;
            if (maContact.FinTSVersion >= 300 || maContact.IsSparkasse)
            {
                iHkvvbVersion = 3;
            }
            sSetup = maContact["ProcPreparationVersion"];
            miHkvvbVersion = FinUtil.TryParseInt32(sSetup, iHkvvbVersion);
            
            misState = FinDialogState.Idle;
        }


        /// <summary>
        /// Bricht einen noch offenen HBCI-Dialog ab.
        /// </summary>
        public void Dispose()
        {
            // Only an Online dialog is cancelled, by disconnecting without sending HKEND. In every
            // other state this method does nothing.
            if (misState == FinDialogState.Online)
            {
                CancelDialog();
            }
        }



        /// <summary>
        /// Gibt das Endgerätekonfigurationsobjekt zurück.
        /// </summary>
        public FinContact Contact
        {
            get { return(maContact); }
        }


        /// <summary>
        /// Gibt den aktuellen Kommunikationsdienst zurück.
        /// </summary>
        public IFinCommService CommService
        {
            get { return(maCommService); }
        }


        /// <summary>
        /// Gibt die aktuellen Übertragungsfilter zurück.
        /// </summary>
        public IFinFilter Filter
        {
            get { return(maFilter); }
        }


        /// <summary>
        /// Gibt die Dialogkennung (DialogID) zurück, die auch als HBCI-Referenznummer bezeichnet wird.
        /// </summary>
        public string DialogID
        {
            get { return(msDialogID); }
        }


        /// <summary>
        /// Gibt den Dialogtyp zurück.
        /// </summary>
        public FinDialogType DialogType
        {
            get { return(miDialogType); }
        }


        /// <summary>
        /// Gibt den Dialogstatus zurück.
        /// </summary>
        public FinDialogState State
        {
            get { return(misState); }
        }


        /// <summary>
        /// Gibt die im Dialog verwendete Benutzerkennung (CustID) zurück.
        /// </summary>
        public string CustID
        {
            get { return (msCustID); }
        }


        /// <summary>
        /// Gibt das im Dialog verwendete Verschlüsselungsverfahren zurück.
        /// </summary>
        public FinEncryption Encryption
        {
            get 
            { 
                // None doubles as "not computed", so a dialog whose computed value is itself None
                // recomputes on every read.
                if (miEncryption == FinEncryption.None)
                {
                    miEncryption = _DetermineEncryption();
                }
                return (miEncryption); 
            }
        }


        /// <summary>
        /// Gibt die aktuell eingestellten PIN/TAN-Prozeßparameter zurück. Wird PIN/TAN-Sicherheit verwendet, geben
        /// die Prozeßparameter Auskunft darüber, wie TAN's authorisiert werden.
        /// </summary>
        public FinTanProcessParameters TanProcess
        {
            get 
            { 
                // Null doubles as "not computed", so when no parameters are found the lookup
                // repeats on each read.
                if (maTanProc == null)
                {
                    maTanProc = _DetermineTanProc();
                }
                return (maTanProc); 
            }
        }


        /// <summary>
        /// Gibt die aktuell eingestellte HBCI-Sicherheitsfunktion zurück.
        /// </summary>
        public int SecurityFunction
        {
            get { return(miSecurityFunction); }
        }


        /// <summary>
        /// Gibt die aktuelle Dialogsprache zurück.
        /// </summary>
        public FinLanguage Language
        {
            get { return (miLanguage); }
            set 
            {
                // The language is sent in HKVVB during InitDialog, so it can change only between
                // dialogs.
                if (misState == FinDialogState.Online)
                {
                    throw new InvalidOperationException("set_Language: Cannot set when Online.");
                }
                miLanguage = value;
            }
        }
        
        
        /// <summary>
        /// Gibt die aktuelle Wartezeit auf die Antwort in Millisekunden zurück oder legt sie fest.
        /// </summary>
        public int ResponseTimeout
        {
            get { return (miResponseTimeout); }
            set
            {
                // Zero or negative values are rejected. The value is passed to SendReceive as the
                // wait for each response.
                if (value <= 0)
                {
                    throw new ArgumentOutOfRangeException();
                }
                miResponseTimeout = value;
            }
        }

            
        /// <summary>
        /// Gibt die voraussichtliche Nummer der nächsten Dialognachricht zurück.
        /// </summary>
        public int NextMsgNo
        {
            get { return(miNextMsgNo); }
        }


        /// <summary>
        /// Gibt die Nachrichtentexte zurück, die das Kreditinstitut zum aktuellen Dialog zur Verfügung gestellt hat.
        /// </summary>
        public FinSegments BankNotices
        {
            get { return(maBankNotices); }
        }


        /// <summary>
        /// Gibt die aktuelle HKVVB-Versionsnummer zurück oder legt sie fest.
        /// </summary>
        public int ProcPreparationVersion
        {
            get { return(miHkvvbVersion); }

            set
            {
                // The version selects the HKVVB segment version built by _CreateHKVVB, so it
                // cannot change while a dialog is Online.
                if (value <= 0)
                {
                    throw new ArgumentOutOfRangeException();
                }
                if (misState == FinDialogState.Online)
                {
                    throw new InvalidOperationException("set_ProcPreparationVersion: Cannot set when Online.");
                }
                miHkvvbVersion = value;
            }
        }


        /// <summary>
        /// Gibt den ProdukteName zurück oder legt ihn fest. Dies geschieht beim Dialogaufbau im HKVVB-Segment an das Kreditinstitut.
        /// </summary>
        public string ProductName
        {
            get { return(msProductName); }

            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException();
                }
                // The limit of 25 characters matches the truncation in _InitProductInfo. The value
                // goes into HKVVB element 5.
                if (value.Length > 25)
                {
                    throw new ArgumentException();
                }
                if (misState == FinDialogState.Online)
                {
                    throw new InvalidOperationException("set_ProductName: Cannot set when Online.");
                }
                msProductName = value;
            }
        }


        /// <summary>
        /// Gibt den ProdukteVersion zurück oder legt ihn fest. Dies geschieht beim Dialogaufbau im HKVVB-Segment an das Kreditinstitut.
        /// </summary>
        public string ProductVersion
        {
            get { return(msProductVersion); }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException();
                }
                // The limit of 5 characters holds for the default, which is the API revision
                // number. For example, revision 4567 gives "4567". The value goes into HKVVB
                // element 6.
                if (value.Length > 5)
                {
                    throw new ArgumentException();
                }
                if (misState == FinDialogState.Online)
                {
                    throw new InvalidOperationException("set_ProductVersion: Cannot set when Online.");
                }
                msProductVersion = value;
            }
        }


        /// <summary>
        /// Gib Leistungsdaten für den letzen HBCI-Dialogschritt zurück.
        /// </summary>
        /// <param name="nSetup">Dauer bis zum versenden der Anfrage in Millisekunden</param>
        /// <param name="nResponse">Dauer zwischen gesendeter und empfangener Nachricht in Millisekunden</param>
        /// <param name="nProcess">Dauer bis zur Rückgabe des Ergbnisses in Millisekunden</param>
        public void GetPerformanceInfo(out int nSetup, out int nResponse, out int nProcess)
        {
            // Example: call at 1000, send at 1200, receive at 1700, return at 1750 gives a setup
            // of 200, a response of 500 and a process time of 50 ms. Values stay zeroed, or become
            // negative, when the step failed before a stamp was taken.
            nSetup = miSentTickCount - miCalledTickCount;
            nResponse = miReceivedTickCount - miSentTickCount;
            nProcess = miReturnedTickCount - miReceivedTickCount;
        }


        /// <summary>
        /// Erstellt eine Nachricht zur Erstellung eines Dialogs im FinTS. Im Rahmen der Methode wird
        /// die Nachricht an das Kreditinstitut verschickt und interpretiert deren Antwort.
        /// </summary>
        /// <param name="nDialogType">Art des Dialogs</param>
        /// <param name="sCustID">Identifikationsnummer des Kunde (CustID)</param>
        /// <param name="sPin">zu verwendende Geheimzahl (PIN)</param>
        /// <param name="sTan">bei Bedarf eine Transaktionsnummer (TAN)</param>
        /// <returns>Nachricht, Nachricht inkl. Statusmeldungen</returns>
        public FinMessage InitDialog(FinDialogType nDialogType, string sCustID, string sPin, string sTan)
        {
            // eventuelle Exceptions fangen und Dialog mit Rückfallbehandlung in den Zustand "Idle" versetzen

            if (sCustID != null)
            {
                // A supplied CustID must have 1 to 30 characters. Null instead selects a default
                // further down.
                if (sCustID.Length == 0 || sCustID.Length > 30)
                {
                    throw new ArgumentOutOfRangeException();
                }
            }

            // Disposed is checked before Idle so a disposed dialog reports ObjectDisposedException
            // rather than a state error.
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            if (misState != FinDialogState.Idle)
            {
                throw new InvalidOperationException("Authenticate: FinDialog must be Idle!");
            }

            // With a security media the media must already be Authenticated, no PIN or TAN may be
            // passed, and the dialog key is obtained from the media. Without one, the PIN is kept
            // for _Sign.
            IFinSecurityMedia aSecMed = maContact.SecurityMedia;
            if (aSecMed != null)
            {
                if (aSecMed.State != FinSecurityMediaState.Authenticated)
                {
                    throw new InvalidOperationException("InitDialog: SecurityMedia not Authenticated!");
                }
                if (sPin != null || sTan != null)
                {
                    throw new InvalidOperationException("InitDialog: No PIN or TAN with SecurityMedia.");
                }
                // Dialog-specific authentication key (spec.486)
                maAuthKey = aSecMed.ObtainKey(maContact, FinSecureKeyType.UserAuthenticationKey, 999, 999);
                msPin = null;
            }
            else
            {
                // The PIN is required only when the type has no bit of AnyAnonymous. An anonymous
                // dialog can start with a null PIN.
                if ((nDialogType & FinDialogType.AnyAnonymous) == 0)
                {
                    // PIN-dependent dialog requires PIN
                    if (sPin == null)
                    {
                        throw new InvalidOperationException("InitDialog: PIN required!");
                    }
                }
                maAuthKey = null;
                msPin = sPin;
            }

            // Timing starts here, and the other three stamps are cleared so GetPerformanceInfo
            // never mixes values from an earlier call.
            miCalledTickCount = Environment.TickCount;
            miSentTickCount = 0;
            miReceivedTickCount = 0;
            miReturnedTickCount = 0;

            // The FinTS version and security function are fixed for the dialog here. Later changes
            // to the contact do not affect the dialog until the next InitDialog.
            miFinTSVersion = maContact.FinTSVersion;
            miSecurityFunction = maContact.SecurityFunction;

            int iBPDVersion = maContact.BPDVersion;
            int iUPDVersion = maContact.UPDVersion;
            // Refresh flags send BPD or UPD version 0 in HKVVB and are then stripped, so the
            // switch below sees the plain type. Example: Standard | RefreshBPD sends BPD version 0
            // with the contact's UPD version, and the type becomes Standard.
            if ((nDialogType & FinDialogType.RefreshBPD) != 0)
            {
                iBPDVersion = 0;
                nDialogType &= ~FinDialogType.RefreshBPD;
            }
            if ((nDialogType & FinDialogType.RefreshUPD) != 0)
            {
                iUPDVersion = 0;
                nDialogType &= ~FinDialogType.RefreshUPD;
            }
            miDialogType = nDialogType;
            // The caches are reset so Encryption and TanProcess are recomputed for the new dialog
            // type.
            miEncryption = FinEncryption.None;
            maTanProc = null;

            // CustID is chosen in order: the supplied value, then the fixed anonymous ID for
            // anonymous types, then the contact's DefaultCustID, and last the contact's UserID
            // when DefaultCustID is null or empty.
            if (sCustID != null && sCustID.Length > 0)
            {
                msCustID = sCustID;
            }
            else if ((miDialogType & FinDialogType.AnyAnonymous) != 0)
            {
                msCustID = "9999999999";
            }
            else
            {
                msCustID = maContact.DefaultCustID;
                if (msCustID == null || msCustID.Length == 0)
                {
                    msCustID = maContact.UserID;
                }
            }

            FinMessage aMessage = new FinMessage(miFinTSVersion);

            // The switch needs an exact match on the stripped type. Any other combination of flags
            // throws ArgumentException before the state changes.
            switch (nDialogType)
            {
                // Signed identified dialogs: HKIDN and HKVVB, plus the bank key segments that
                // _AddObligatoryHKISA adds for RDH contacts.
                case FinDialogType.Standard:
                case FinDialogType.KeyChange:
                case FinDialogType.KeyBlock:
                    aMessage.AddOrderSegment(_CreateHKIDN());
                    aMessage.AddOrderSegment(_CreateHKVVB(iBPDVersion, iUPDVersion));
                    _AddObligatoryHKISA(aMessage);
                    _Sign(aMessage, FinSignerRole.SignerIsIssuer, sTan);
                    break;
                // Anonymous dialogs send only HKIDN and HKVVB, unsigned. _CreateHKIDN then sends
                // "0" as the customer system ID.
                case FinDialogType.Anonymous:
                case FinDialogType.RequestCommSettings:
                case FinDialogType.KeyBlockAnon:
                    aMessage.AddOrderSegment(_CreateHKIDN());
                    aMessage.AddOrderSegment(_CreateHKVVB(iBPDVersion, iUPDVersion));
                    break;
                case FinDialogType.SyncCustSysID:
                    // The contact's customer system ID is reset. _CreateHKIDN also sends "0" for
                    // this type, and _ProcessHKSYN stores the ID returned by the bank.
                    maContact.ResetCustSysID();
                    aMessage.AddOrderSegment(_CreateHKIDN());
                    aMessage.AddOrderSegment(_CreateHKVVB(iBPDVersion, iUPDVersion));
                    _AddObligatoryHKISA(aMessage);
                    aMessage.AddOrderSegment(_CreateHKSYN(FinSyncMode.SyncCustSysID));
                    _Sign(aMessage, FinSignerRole.SignerSyncCustSysID, sTan);
                    break;
                case FinDialogType.SyncMsgNo:
                    aMessage.AddOrderSegment(_CreateHKIDN());
                    aMessage.AddOrderSegment(_CreateHKVVB(iBPDVersion, iUPDVersion));
                    _AddObligatoryHKISA(aMessage);
                    aMessage.AddOrderSegment(_CreateHKSYN(FinSyncMode.SyncMsgNo));
                    _Sign(aMessage, FinSignerRole.SignerIsIssuer, sTan);
                    break;
                case FinDialogType.SyncSigID:
                    aMessage.AddOrderSegment(_CreateHKIDN());
                    aMessage.AddOrderSegment(_CreateHKVVB(iBPDVersion, iUPDVersion));
                    _AddObligatoryHKISA(aMessage);
                    aMessage.AddOrderSegment(_CreateHKSYN(FinSyncMode.SyncSigID));
                    _Sign(aMessage, FinSignerRole.SignerSyncSigID, sTan);
                    break;
                // InitBankKey is unsigned and asks for both bank keys with wildcard HKISA
                // segments. _ProcessHKISA then stores every key returned.
                case FinDialogType.InitBankKey:
                    aMessage.AddOrderSegment(_CreateHKIDN());
                    aMessage.AddOrderSegment(_CreateHKVVB(iBPDVersion, iUPDVersion));
                    // we want wildcard here, but may need public key
                    aMessage.AddOrderSegment(_CreateInitHKISA(FinSecureKeyType.BankAuthenticationKey));
                    aMessage.AddOrderSegment(_CreateInitHKISA(FinSecureKeyType.BankCipheringKey));
                    break;
                case FinDialogType.InitUserKey:
                    // InitUserKey submits the dialog key from the security media (maAuthKey) and
                    // the user ciphering key, both taken from the media, as two HKSAK segments
                    // signed in the SignerInitUserKey role.
                    FinSecureKey aUserCiphKey = maContact.SecurityMedia.ObtainKey(maContact, 
                                              FinSecureKeyType.UserCipheringKey, 999, 999);

                    FinSecurityProfile aSecProf = maContact.SecurityProfile;
                    aMessage.AddOrderSegment(_CreateHKIDN());
                    aMessage.AddOrderSegment(_CreateHKSAK(maAuthKey, aSecProf));
                    aMessage.AddOrderSegment(_CreateHKSAK(aUserCiphKey, aSecProf));
                    _Sign(aMessage, FinSignerRole.SignerInitUserKey, sTan);
                    break;
                default:
                    throw new ArgumentException("Unknown FinDialogType!");
            }
 
            // These values must be set before the send. "0" tells _ProcessRespMsg to adopt the
            // bank's dialog ID, and Online lets _InternalExecuteMessage's CancelDialog on
            // termination code 9800 take effect.
            msDialogID = "0";
            miNextMsgNo = 1;
            maBankNotices.Clear();
            misState = FinDialogState.Online;

            // If the exchange throws, the state returns to Idle and the exception is rethrown, so
            // the caller can call InitDialog again.
            try
            {
                _InternalExecuteMessage(aMessage);
            }
            catch
            {
                misState = FinDialogState.Idle;
                throw;
            }

            miReturnedTickCount = Environment.TickCount;

            return (aMessage);
        }


        /// <summary>
        /// Führt eine FinTS-Nachricht im Rahmen des HBCI-Dialogs aus und interpretiert deren Antwort. Der Dialog muss bereits
        /// geöffnet sein.
        /// </summary>
        /// <param name="aMessage">Nachricht mit auszuführenden Aufträgen</param>
        public void ExecuteMessage(FinMessage aMessage)
        {
            // The caller's message is sent unchanged. Unlike ExecuteSegment and ExecuteOrder,
            // nothing is signed here.
            if (aMessage == null)
            {
                throw new ArgumentNullException();
            }
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            if (misState != FinDialogState.Online)
            {
                throw new InvalidOperationException("ExecuteMessage: Must be Online.");
            }

            miCalledTickCount = Environment.TickCount;
            miSentTickCount = 0;
            miReceivedTickCount = 0;
            miReturnedTickCount = 0;

            _InternalExecuteMessage(aMessage);

            miReturnedTickCount = Environment.TickCount;
        }


        /// <summary>
        /// Verschickt einen einzelnen Auftrag im Rahmen des HBCI-Dialogs und interpretiert dessen Antwort. Der Dialog muss
        /// bereits geöffnet sein.
        /// </summary>
        /// <param name="aSegment">Auftragssegment</param>
        /// <param name="sTan">bei Bedarf eine Transaktionsnummer (TAN)</param>
        /// <returns>Nachricht mit auszuführenden Aufträgen, Nachricht mit Statusmeldungen</returns>
        public FinMessage ExecuteSegment(FinSegment aSegment, string sTan)
        {
            if (aSegment == null)
            {
                throw new ArgumentNullException();
            }
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            if (misState != FinDialogState.Online)
            {
                throw new InvalidOperationException("ExecuteSegment: Must be Online.");
            }
            // A TAN may be passed only for PIN/TAN contacts; key-based contacts sign with
            // maAuthKey.
            if (!maContact.IsPinTan && sTan != null)
            {
                throw new InvalidOperationException(
                    "ExecuteSegment: Must only supply TAN when PIN/TAN security is used.");
            }

            miCalledTickCount = Environment.TickCount;
            miSentTickCount = 0;
            miReceivedTickCount = 0;
            miReturnedTickCount = 0;

            FinMessage aMessage = new FinMessage(miFinTSVersion);
            aMessage.AddOrderSegment(aSegment);

            // Only Standard dialogs are signed. Other Online types send the segment unsigned.
            if (miDialogType == FinDialogType.Standard)
            {
                _Sign(aMessage, FinSignerRole.SignerIsIssuer, sTan);
            }

            _InternalExecuteMessage(aMessage);

            miReturnedTickCount = Environment.TickCount;

            return(aMessage);
        }


        /// <summary>
        /// Verschickt einen einzelnen Auftrag im Rahmen des HBCI-Dialogs und interpretiert seine Antwort. Der Dialog muss
        /// bereits geöffnet sein.
        /// </summary>
        /// <param name="aOrder">Auftrag</param>
        /// <param name="sTan">bei Bedarf eine Transaktionsnummer (TAN)</param>
        /// <returns>Nachricht mit dem zu verschickenden Auftrag, ein Nachricht mit Statusmeldungen</returns>
        public FinMessage ExecuteOrder(FinOrder aOrder, string sTan)
        {
            if (aOrder == null)
            {
                throw new ArgumentNullException();
            }
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            if (misState != FinDialogState.Online)
            {
                throw new InvalidOperationException("ExecuteOrder: Must be Online.");
            }
            if (!maContact.IsPinTan && sTan != null)
            {
                throw new InvalidOperationException(
                    "ExecuteOrder: Must only supply TAN when PIN/TAN security is used.");
            }

            miCalledTickCount = Environment.TickCount;
            miSentTickCount = 0;
            miReceivedTickCount = 0;
            miReturnedTickCount = 0;

            FinMessage aMessage;
            // Each pass builds a fresh message for the same order. The loop repeats only without a
            // TAN, while the message status succeeds and ExecuteAgain returns true. With a TAN,
            // exactly one message is sent.
            do
            {
                aMessage = new FinMessage(miFinTSVersion);
                aMessage.AddOrder(aOrder);
                if (miDialogType == FinDialogType.Standard)
                {
                    _Sign(aMessage, FinSignerRole.SignerIsIssuer, sTan);
                }
                _InternalExecuteMessage(aMessage);
            }
            while (sTan == null && aMessage.StatusSegment.Success && aOrder.ExecuteAgain());
            // SetExecuted runs once after the last pass, not per message.
            aOrder.SetExecuted();

            miReturnedTickCount = Environment.TickCount;

            return(aMessage);
        }


        /// <summary>
        /// Verschickt einen einzelnen Auftrag im Rahmen des HBCI-Dialogs und interpretiert seine Antwort. Der Dialog muss
        /// bereits geöffnet sein. Diese Methode sollte nur verwendet werden, wenn ein iTAN Verfahren im Einsatz ist und wenn
        /// die geschäftsvorfallbezogene TAN-Information bereits vorliegt.
        /// </summary>
        /// <param name="aOrder">Auftrag</param>
        /// <param name="aTanInfo">geschäftsvorfallbezogene TAN-Information</param>
        /// <param name="aChallengeInfo">bei Bedarf Challenge-Wert</param>
        /// <returns>Nachricht mit dem zu verschickenden Auftrag, einer Nachricht mit Statusmeldungen</returns>
        public FinMessage ExecuteOrderWithTanInfo(FinOrder aOrder, ref FinTanInfo aTanInfo, out FinChallengeInfo aChallengeInfo)
        {
            if (aOrder == null || aTanInfo == null)
            {
                throw new ArgumentNullException();
            }
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            if (misState != FinDialogState.Online)
            {
                throw new InvalidOperationException("ExecuteOrderWithTanInfo: Must be Online.");
            }
            if (!maContact.IsPinTan)
            {
                throw new InvalidOperationException("ExecuteOrderWithTanInfo: Contact must use PIN/TAN security!");
            }
            // The contact's security function must be between 900 and 997 inclusive. The exception
            // text calls this an iTAN indication.
            if (miSecurityFunction < 900 || 
                miSecurityFunction > 997)
            {
                throw new InvalidOperationException(
                    "ExecuteOrderWithTanInfo: SecurityFunction in Contact does not indicate iTAN!");
            }
            // The TAN order is built by the contact's TanBuilder, so a missing or unsupported
            // builder is rejected before any timing or sending.
            if (maContact.TanBuilder == null || !maContact.TanBuilder.IsSupported)
            {
                throw new InvalidOperationException("ExecuteOrderWithTanInfo: No HITANS available!");
            }

            miCalledTickCount = Environment.TickCount;
            miSentTickCount = 0;
            miReceivedTickCount = 0;
            miReturnedTickCount = 0;

            FinMessage aMessage = new FinMessage(miFinTSVersion);
            // The TAN order is built from the lazily determined TanProcess and the caller's TAN
            // info. It travels in the same message as the order, and the message is signed without
            // a TAN.
            FinTan aFinTan = maContact.TanBuilder.Build(TanProcess, aOrder, 4, aTanInfo, false);
            aMessage.AddOrder(aOrder);
            aMessage.AddOrder(aFinTan);
            
            _Sign(aMessage, FinSignerRole.SignerIsIssuer, null);

            _InternalExecuteMessage(aMessage);

            // since we are sending an additional FinTan order, we must place the 
            // processing result of the _FinOrder_ into it, since this is what the
            // caller looks at
            if (aOrder.StatusSegment != null && aOrder.StatusSegment.Success)
            {
                if (aFinTan.StatusSegment == null)
                {
                    // The FinTan gets the order's successful status only when it has none of its
                    // own. The order's status is then cleared, which the next check relies on.
                    aFinTan.SetStatusSegment(aOrder.StatusSegment);
                }
                aOrder.SetStatusSegment(null);
            }
            
            // if we are not repeating the _FinOrder_ (because of 0030, repeat) and the bank
            // returned a failure code (such as 9350) then handle this as well
            if (!aMessage.Success && aOrder.StatusSegment == null && aFinTan.StatusSegment != null)
            {
                // When the message failed and the order has no status of its own, the FinTan's
                // status is copied to the order so the caller sees the failure on it.
                aOrder.SetStatusSegment(aFinTan.StatusSegment);
            }

            aFinTan.SetExecuted();

            // The FinTan's TAN info replaces the caller's value through the ref parameter, and its
            // challenge info is returned for the next step.
            aTanInfo = aFinTan.TanInfo;
            aChallengeInfo = aFinTan.ChallengeInfo;

            miReturnedTickCount = Environment.TickCount;

            return(aMessage);
        }


        /// <summary>
        /// Schließt den HBCI-Dialog. Die Dialogkennung wird ungültig.
        /// </summary>
        public FinMessage TermDialog()
        {
            // Ending a dialog requires Online. An Idle dialog throws here, while CancelDialog
            // would silently do nothing.
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            if (misState != FinDialogState.Online)
            {
                throw new InvalidOperationException("TermDialog: Must be Online.");
            }

            FinMessage aMessage = null;

            miCalledTickCount = Environment.TickCount;
            miSentTickCount = 0;
            miReceivedTickCount = 0;
            miReturnedTickCount = 0;

            if (misState == FinDialogState.Online)
            {
                try
                {
                    aMessage = new FinMessage(miFinTSVersion);
                    aMessage.AddOrderSegment(_CreateHKEND());

                    // HKEND is signed only when the dialog type shares a bit with the identified
                    // types listed. Anonymous, bank-key and user-key initialisation dialogs end
                    // unsigned.
                    if ((miDialogType & 
                        (FinDialogType.Standard | FinDialogType.SyncCustSysID | FinDialogType.SyncMsgNo | 
                         FinDialogType.SyncSigID | FinDialogType.KeyChange | FinDialogType.KeyBlock)) != 0)
                    {
                        _Sign(aMessage, FinSignerRole.SignerIsIssuer, null);
                    }

                    _InternalExecuteMessage(aMessage);

                    // The connection is closed after HKEND so the next InitDialog reconnects in
                    // _InternalExecuteMessage.
                    if (maCommService.State == FinCommServiceState.Connected)
                    {
                        maCommService.Disconnect();
                    }
                }
                catch
                {
                }
                finally
                {
                    // Whatever happened above, including a swallowed exception, the dialog ends
                    // Idle and both the key and the PIN are dropped. The returned message may
                    // carry a failure status.
                    misState = FinDialogState.Idle;
                    maAuthKey = null;
                    msPin = null;

                }
            }

            miReturnedTickCount = Environment.TickCount;

            return(aMessage);
        }


        /// <summary>
        /// Beendet den aktuellen HBCI-Dialog aufgrund eines Fehlers.
        /// </summary>
        public void CancelDialog()
        {
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }

            // Works only on an Online dialog. It disconnects without sending HKEND and clears the
            // key and the PIN. In Idle or Null it does nothing.
            if (misState == FinDialogState.Online)
            {
                if (maCommService.State == FinCommServiceState.Connected)
                {
                    maCommService.Disconnect();
                }
                misState = FinDialogState.Idle;
                maAuthKey = null;
                msPin = null;
            }
        }


        /// <summary>
        /// Ändert den RDH-Schlüssel vom Kunden.
        /// </summary>
        /// <param name="aNewUserAuthenticationKey">neuen Authentifizierungsschlüssels</param>
        /// <param name="aNewUserCipheringKey">neue Verschlüsselungsschlüssel des Kunden</param>
        /// <param name="aNewSecurityProfile">neue Sicherheitsschema Konfiguration</param>
        public FinMessage KeyChange(FinSecureKey aNewUserAuthenticationKey, FinSecureKey aNewUserCipheringKey, 
                                    FinSecurityProfile aNewSecurityProfile)
        {
            // Both new keys must be private RSA keys, the dialog must be an Online KeyChange
            // dialog of an RDH contact, and the new profile must keep the contact's security
            // procedure code.
            if (aNewUserAuthenticationKey == null || aNewUserCipheringKey == null || aNewSecurityProfile == null)
            {
                throw new ArgumentNullException();
            }
            if (!aNewUserAuthenticationKey.IsPrivateRSA || !aNewUserCipheringKey.IsPrivateRSA)
            {
                throw new ArgumentException();
            }
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            if (misState != FinDialogState.Online)
            {
                throw new InvalidOperationException("KeyChange: Must be Online.");
            }
            if (miDialogType != FinDialogType.KeyChange)
            {
                throw new InvalidOperationException("KeyChange: Wrong dialog type.");
            }
            if (!maContact.IsRDH)
            {
                throw new InvalidOperationException("KeyChange: Only for RDH.");
            }
            if (maContact.SecurityProcCode != aNewSecurityProfile.SecurityProcCode)
            {
                throw new InvalidOperationException("KeyChange: Security procedure mismatch.");
            }

            miCalledTickCount = Environment.TickCount;
            miSentTickCount = 0;
            miReceivedTickCount = 0;
            miReturnedTickCount = 0;

            FinMessage aMessage = new FinMessage(miFinTSVersion);
            // The authentication and ciphering keys go as two HKSAK segments in one message signed
            // with the current dialog key. _ProcessHKSAK may then switch maAuthKey to the new key.
            aMessage.AddOrderSegment(_CreateHKSAK(aNewUserAuthenticationKey, aNewSecurityProfile));
            aMessage.AddOrderSegment(_CreateHKSAK(aNewUserCipheringKey, aNewSecurityProfile));

            _Sign(aMessage, FinSignerRole.SignerIsIssuer, null);

            _InternalExecuteMessage(aMessage);

            miReturnedTickCount = Environment.TickCount;

            return(aMessage);
        }


        /// <summary>
        /// Ändert die PIN, die für den nächsten HBCI-Dialog verwendet werden soll.
        /// </summary>
        /// <param name="sNewPin">neue Geheimzahl</param>
        public void ChangePin(string sNewPin)
        {
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            // The value is used by _Sign for later messages of the current dialog. InitDialog,
            // TermDialog, CancelDialog and a security exception all overwrite or clear it.
            msPin = sNewPin;
        }


        /// <summary>
        /// Serialisiert das Objekt in Extensible Markup Language (XML)
        /// </summary>
        /// <param name="aXmlWriter">das für die Serialisierung verwendete XmlWriter</param>
        public override void WriteXml(XmlWriter aXmlWriter)
        {
            if (aXmlWriter == null)
            {
                throw new ArgumentNullException();
            }
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            // Writing needs a dialog that was set up (not Null) and whose contact uses PIN/TAN.
            // Key-based dialogs throw InvalidOperationException.
            if (misState == FinDialogState.Null)
            {
                throw new InvalidOperationException();
            }
            // Nur PIN/TAN-Dialoge können serialisiert werden
            if (!maContact.IsPinTan)
            {
                throw new InvalidOperationException();
            }

            // The element order must match ReadXml exactly, because ReadXml reads the elements in
            // sequence by name.
            aXmlWriter.WriteElementString("ProductName",      msProductName);
            aXmlWriter.WriteElementString("ProductVersion",   msProductVersion);
            aXmlWriter.WriteStartElement("FinContact");
                maContact.WriteXml(aXmlWriter);
            aXmlWriter.WriteEndElement();
            aXmlWriter.WriteStartElement("CommService");
                // Only the type and assembly names of the service and filter are written. ReadXml
                // creates new instances through their parameterless constructors, so their
                // internal state is not carried over.
                Type aCommServiceType = maCommService.GetType();
                aXmlWriter.WriteElementString("ClassName",    aCommServiceType.FullName);
                aXmlWriter.WriteElementString("AssemblyName", aCommServiceType.Assembly.FullName);
            aXmlWriter.WriteEndElement();
            if (maFilter != null)
            {                
                aXmlWriter.WriteStartElement("Filter");
                    Type aFilterType = maFilter.GetType();
                    aXmlWriter.WriteElementString("ClassName",    aFilterType.FullName);
                    aXmlWriter.WriteElementString("AssemblyName", aFilterType.Assembly.FullName);
                aXmlWriter.WriteEndElement();
            }
            aXmlWriter.WriteElementString("SecurityFunction",     miSecurityFunction.ToString());
            aXmlWriter.WriteElementString("FinTSVersion",         miFinTSVersion.ToString());
            aXmlWriter.WriteElementString("ProcPreparationVersion", miHkvvbVersion.ToString());
            aXmlWriter.WriteElementString("Language",             ((int)miLanguage).ToString());
            aXmlWriter.WriteElementString("ResponseTimeout",      miResponseTimeout.ToString());
            
            // The dialog context is written only for an Online dialog. Its presence is what makes
            // ReadXml restore the Online state.
            if (misState == FinDialogState.Online)
            {
                aXmlWriter.WriteStartElement("DialogContext");
                    aXmlWriter.WriteElementString("DialogID",     msDialogID);
                    aXmlWriter.WriteElementString("DialogType",   ((int)miDialogType).ToString());
                    aXmlWriter.WriteElementString("CustID",       msCustID);
                    aXmlWriter.WriteElementString("NextMsgNo",    miNextMsgNo.ToString());
                    // The PIN is encrypted with the dialog ID as the password. ReadXml reads
                    // DialogID first and uses it to decrypt, so the order of these two elements
                    // matters.
                    aXmlWriter.WriteElementString("Pin",          _Encrypt(msDialogID, msPin));
                aXmlWriter.WriteEndElement();
            }
        }


        /// <summary>
        /// Deserialisiert das Objekt in Extensible Markup Language (XML)
        /// </summary>
        /// <param name="aXmlReader">das für die Deserialisierung verwendete XmlReader</param>
        public override void ReadXml(XmlReader aXmlReader)
        {
            if (aXmlReader == null)
            {
                throw new ArgumentNullException();
            }
            if (misState == FinDialogState.Disposed)
            {
                throw new ObjectDisposedException("FinDialog");
            }
            // Reading is allowed only into a dialog still in Null, typically one made with the
            // parameterless constructor.
            if (misState != FinDialogState.Null)
            {
                throw new InvalidOperationException();
            }
            
            msProductName    = aXmlReader.ReadElementString("ProductName");
            msProductVersion = aXmlReader.ReadElementString("ProductVersion");
            aXmlReader.ReadStartElement("FinContact");
                maContact = new FinContact();
                maContact.ReadXml(aXmlReader);
            aXmlReader.ReadEndElement();
            aXmlReader.ReadStartElement("CommService");
                string sClassName = aXmlReader.ReadElementString("ClassName");
                string sAssemblyName = aXmlReader.ReadElementString("AssemblyName");
                // _CreateInstance returns null when the assembly does not contain the class, which
                // leaves maCommService null.
                Object aServiceObject = _CreateInstance(sAssemblyName, sClassName, typeof(IFinCommService));
                maCommService = (IFinCommService) aServiceObject;
            aXmlReader.ReadEndElement();
            // The filter is optional. When it is absent, maFilter keeps its current value, which
            // is null for a freshly constructed dialog.
            if (aXmlReader.IsStartElement("Filter"))
            {
                aXmlReader.ReadStartElement();
                    sClassName = aXmlReader.ReadElementString("ClassName");
                    sAssemblyName = aXmlReader.ReadElementString("AssemblyName");
                    Object aFilterObject = _CreateInstance(sAssemblyName, sClassName, typeof(IFinFilter));
                    maFilter = (IFinFilter) aFilterObject;
                aXmlReader.ReadEndElement();
            }
            // XmlConvert.ToInt32 throws on malformed numbers, leaving the dialog in Null with
            // fields partly assigned.
            miSecurityFunction   = XmlConvert.ToInt32(aXmlReader.ReadElementString("SecurityFunction"));
            miFinTSVersion       = XmlConvert.ToInt32(aXmlReader.ReadElementString("FinTSVersion"));
            miHkvvbVersion       = XmlConvert.ToInt32(aXmlReader.ReadElementString("ProcPreparationVersion"));
            miLanguage           = (FinLanguage) XmlConvert.ToInt32(aXmlReader.ReadElementString("Language"));
            miResponseTimeout    = XmlConvert.ToInt32(aXmlReader.ReadElementString("ResponseTimeout"));
            if (aXmlReader.IsStartElement("DialogContext"))
            {
                aXmlReader.ReadStartElement();
                    msDialogID       = aXmlReader.ReadElementString("DialogID");
                    miDialogType     = (FinDialogType) XmlConvert.ToInt32(aXmlReader.ReadElementString("DialogType"));
                    msCustID         = aXmlReader.ReadElementString("CustID");
                    miNextMsgNo      = XmlConvert.ToInt32(aXmlReader.ReadElementString("NextMsgNo"));
                    string sCrypt    = aXmlReader.ReadElementString("Pin");
                    msPin            = _Decrypt(msDialogID, sCrypt);
                aXmlReader.ReadEndElement();
                // A restored context resumes Online with the saved dialog ID and message number.
                // The caches are reset so Encryption and TanProcess are recomputed for the
                // restored type.
                misState         = FinDialogState.Online;
                maTanProc        = null;
                miEncryption     = FinEncryption.None;
            }
            else
            {
                // Without a context the dialog is ready for a new InitDialog.
                misState = FinDialogState.Idle;
            }
        }


        //============================================================

        
        private void _InitProductInfo()
        {
            // The default product name comes from the AppDomain name. Example: "My-Tool.v2.exe"
            // loses ".exe" at the last dot, keeps only ASCII letters and digits ("MyToolv2"), gets
            // the fixed prefix and is cut to 25 characters.
            string sSetup;
            sSetup = AppDomain.CurrentDomain.FriendlyName;
            int p = sSetup.LastIndexOf('.');        
            // A dot at position 0 is not treated as an extension separator, so a name such as
            // ".app" is kept whole before filtering.
            if (p > 0)
            {
                sSetup = sSetup.Substring(0, p);     // remove file extension, if any
            }
            StringBuilder sb = new StringBuilder(sSetup.Length);
            for (int n = 0; n < sSetup.Length; n++)
            {
                char ch = sSetup[n];
                if ((ch >= '0' && ch <= '9') || (ch >= 'a' && ch <= 'z') || (ch >= 'A' && ch <= 'Z'))
                {
                    sb.Append(ch);
                }
            }
            // A name with no ASCII letters or digits falls back to a fixed placeholder, so the
            // prefix is never followed by an empty name.
            if (sb.Length == 0)
            {
                sSetup = "Unbekannt";
            }
            else
            {
                sSetup = sb.ToString();
            }
            sSetup = "SubFinTS/" + sSetup;                   // add ProductName  prefix
            if (sSetup.Length > 25)
            {
                sSetup = sSetup.Substring(0, 25);
            }
            msProductName = sSetup;

            // The version element is the API revision number alone, which must fit the 5-character
            // limit of ProductVersion.
            Version aVer = FinUtil.ApiVersion;
            msProductVersion = aVer.Revision.ToString();
        }


        /// <summary>
        /// Loads the assembly and creates the named class through its public parameterless
        /// constructor. It returns null when the class is not found, and throws
        /// InvalidCastException when the class is not assignable to the expected interface.
        /// </summary>
        private static object _CreateInstance(string sAssemblyName, string sClassName, Type aExpectedType)
        {
            Assembly aAssembly = Assembly.Load(sAssemblyName);
            Type aType = aAssembly.GetType(sClassName);
            if (aType == null)
            {
                return(null);
            }
            if (!aExpectedType.IsAssignableFrom(aType))
            {
                throw new InvalidCastException();
            }
            return(Activator.CreateInstance(aType));
        }


        /// <summary>
        /// Encrypt and Decrypt use the same password-keyed CrySimpleCrypt, so data written with one
        /// dialog ID can be read back only with that same ID.
        /// </summary>
        private static string _Encrypt(string sPassword, string sData)
        {
            CrySimpleCrypt aSimpleCrypt = new CrySimpleCrypt();
            aSimpleCrypt.SetPassword(sPassword);
            return(aSimpleCrypt.Encrypt(sData));
        }
        

        private static string _Decrypt(string sPassword, string sCrypt)
        {
            CrySimpleCrypt aSimpleCrypt = new CrySimpleCrypt();
            aSimpleCrypt.SetPassword(sPassword);
            return(aSimpleCrypt.Decrypt(sCrypt));
        }


        /// <summary>
        /// Only dialog types with an AnyEncrypted bit are encrypted. RDH and DDV contacts get
        /// TrippleDES, while any other contact (PIN/TAN) gets PlainText. Every other case returns
        /// None.
        /// </summary>
        private FinEncryption _DetermineEncryption()
        {
            FinEncryption iEncryption = FinEncryption.None;
            if (maContact != null && ((miDialogType & FinDialogType.AnyEncrypted) != 0))
            {
                if (maContact.IsRDH || maContact.IsDDV)
                {
                    iEncryption = FinEncryption.TrippleDES;
                }
                else
                {
                    iEncryption = FinEncryption.PlainText;
                }
            }
            return(iEncryption);
        }


        /// <summary>
        /// TAN parameters exist only for Standard dialogs of contacts without a security media, and
        /// only when the TanBuilder supports them. They are looked up by the dialog's security
        /// function.
        /// </summary>
        private FinTanProcessParameters _DetermineTanProc()
        {
            FinTanProcessParameters aTanProc = null;
            if (maContact != null && maContact.SecurityMedia == null && miDialogType == FinDialogType.Standard)
            {
                FinTanBuilder aBuilder = maContact.TanBuilder;
                if (aBuilder != null && aBuilder.IsSupported)
                {
                    aTanProc = aBuilder.FindTanProcessParameters(miSecurityFunction);
                }
            }
            return(aTanProc);
        }


        private FinSegment _CreateHKIDN()
        {
            // Identifikation (HKIDN), Pflicht, mindestens 1 mal, Rev.2.1 Seite 36
            FinSegment aHkidn = new FinSegment("HKIDN", 2);
            aHkidn.SetStringElement(2, 1, maContact.CountryCode);
            aHkidn.SetStringElement(2, 2, maContact.BankCode);

            // Element 3 carries the CustID chosen in InitDialog, which for anonymous dialogs is
            // the fixed anonymous ID.
            aHkidn.SetStringElement(3, 1, msCustID);

            string sCustSysID;
            int iCustSysStat;
            // Customer system ID and status are chosen by type. InitUserKey sends "0" with status
            // 1, and anonymous types send "0" with status 0. Otherwise the contact's status is
            // used with "0" in place of the ID when the status is 0 or the type is SyncCustSysID.
            // A missing ID sends "0" with status 0.
            if (miDialogType == FinDialogType.InitUserKey)
            {
                sCustSysID = "0";
                iCustSysStat = 1;
            }
            else if ((miDialogType & FinDialogType.AnyAnonymous) != 0)
            {
                sCustSysID = "0";
                iCustSysStat = 0;
            }
            else
            {
                iCustSysStat = maContact.CustSysStat;
                sCustSysID = maContact.CustSysID;
                if (iCustSysStat == 0 || miDialogType == FinDialogType.SyncCustSysID)
                {
                    sCustSysID = "0";
                }
                if (sCustSysID == null)
                {
                    sCustSysID = "0";
                    iCustSysStat = 0;
                }
            }
            aHkidn.SetStringElement(4, 1, sCustSysID);
            aHkidn.SetIntegerElement(5, 1, iCustSysStat);

            return(aHkidn);
        }


        /// <summary>
        /// BPD and UPD versions of 0 come from the refresh flags in InitDialog. The segment version
        /// is ProcPreparationVersion, and the product fields use the length-checked properties.
        /// </summary>
        private FinSegment _CreateHKVVB(int nBPDVersion, int nUPDVersion)
        {
            // Verarbeitungsvorbereitung (HKVVB), Pflicht, 1 mal, Rev.2.1 Seite 37
            FinSegment aHkvvb = new FinSegment("HKVVB", miHkvvbVersion);
            aHkvvb.SetIntegerElement(2, 1, nBPDVersion);
            aHkvvb.SetIntegerElement(3, 1, nUPDVersion);
            aHkvvb.SetIntegerElement(4, 1, (int) miLanguage);
            aHkvvb.SetStringElement(5, 1, msProductName);
            aHkvvb.SetStringElement(6, 1, msProductVersion);

            return(aHkvvb);
        }


        /// <summary>
        /// For RDH contacts, each bank key the contact already holds is named in its own HKISA.
        /// When neither key is known, nothing is added.
        /// </summary>
        private void _AddObligatoryHKISA(FinMessage aMessage)
        {
            // Optional if PIN/TAN is used, but definitely required with RDH.
            if (maContact.IsRDH)
            {
                FinSecureKey aBankKey = maContact.GetBankKey(FinSecureKeyType.BankCipheringKey);
                if (aBankKey != null)
                {
                    aMessage.AddOrderSegment(_CreateHKISA(aBankKey));
                }
                aBankKey = maContact.GetBankKey(FinSecureKeyType.BankAuthenticationKey);
                if (aBankKey != null)
                {
                    aMessage.AddOrderSegment(_CreateHKISA(aBankKey));
                }
            }
        }


        private FinSegment _CreateHKISA(FinSecureKey aBankKey)
        {
            // Segment version 3 is used from FinTS 300 on. It inserts the security profile as
            // element 4 and moves the key name to element 5; below 300 the key name is element 4.
            bool bIsV300 = miFinTSVersion >= 300;

            int iElem = 2;
            FinSegment aHkisa = new FinSegment("HKISA", bIsV300 ? 3 : 2);
            aHkisa.SetStringElement(iElem++, 1, "2");
            aHkisa.SetStringElement(iElem++, 1, "124");
            if (bIsV300)
            {
                aHkisa.SetStringElement(iElem, 1, maContact.SecurityProcCode);
                aHkisa.SetIntegerElement(iElem, 2, maContact.SecurityProcVersion);
                ++iElem;
            }
            aHkisa.SetStringElement(iElem, 1, aBankKey.CountryCode);
            aHkisa.SetStringElement(iElem, 2, aBankKey.BankCode);
            aHkisa.SetStringElement(iElem, 3, aBankKey.UserID);
            aHkisa.SetStringElement(iElem, 4, aBankKey.KeyTypeLetter);
            aHkisa.SetIntegerElement(iElem, 5, aBankKey.KeyNumber);
            aHkisa.SetIntegerElement(iElem, 6, aBankKey.KeyVersion);
            return(aHkisa);
        }


        // create dummy HKISA with key wildcard
        private FinSegment _CreateInitHKISA(FinSecureKeyType nKeyType)
        {
            // Same layout as _CreateHKISA, but the key name is filled from the contact with "999"
            // as the wildcard for user ID, key number and key version. Only the key type letter
            // differs.
            bool bIsV300 = miFinTSVersion >= 300;

            int iElem = 2;
            FinSegment aHkisa = new FinSegment("HKISA", bIsV300 ? 3 : 2);
            aHkisa.SetStringElement(iElem++, 1, "2");
            aHkisa.SetStringElement(iElem++, 1, "124");
            if (bIsV300)
            {
                // PIN/TAN contacts send "RDH" version 2 as the profile. Other contacts send their
                // own procedure code and version.
                if (maContact.IsPinTan)
                {
                    aHkisa.SetStringElement(iElem, 1, "RDH");
                    aHkisa.SetIntegerElement(iElem, 2, 2);
                }
                else
                {
                    aHkisa.SetStringElement(iElem, 1, maContact.SecurityProcCode);
                    aHkisa.SetIntegerElement(iElem, 2, maContact.SecurityProcVersion);
                }
                ++iElem;
            }
            // wildcard everywhere except _KeyTypeLetter_
            aHkisa.SetStringElement(iElem, 1, maContact.CountryCode);
            aHkisa.SetStringElement(iElem, 2, maContact.BankCode);
            aHkisa.SetStringElement(iElem, 3, "999");
            // "S" is sent for the bank authentication key and "V" for any other key type, which is
            // how InitDialog asks for the ciphering key.
            aHkisa.SetStringElement(iElem, 4, nKeyType == FinSecureKeyType.BankAuthenticationKey ? 
                                                        "S" : "V");
            aHkisa.SetStringElement(iElem, 5, "999");
            aHkisa.SetStringElement(iElem, 6, "999");
            return(aHkisa);
        }


        private FinSegment _CreateHKSYN(FinSyncMode nSyncMode)
        {
            // HKSYN is version 2 below FinTS 300 and version 3 from then on. Element 2 carries the
            // numeric sync mode.
            FinSegment aHksyn = new FinSegment("HKSYN", miFinTSVersion < 300 ? 2 : 3);
            aHksyn.SetIntegerElement(2, 1, (int) nSyncMode);
            return(aHksyn);
        }


        /// <summary>
        /// Layout for version 3 (FinTS 300 and above): elements 2 and 3 are fixed codes, 4 is the
        /// security profile, 5 is the key name, 6 the key data and 7 the optional certificate.
        /// Below 300, element 4 is dropped and the rest shift down by one. _ProcessHKSAK reads the
        /// key name back from these positions.
        /// </summary>
        private FinSegment _CreateHKSAK(FinSecureKey aUserKey, FinSecurityProfile aSecProf)
        {
            bool bIsV300 = miFinTSVersion >= 300;

            int iElem = 2;
            FinSegment aHksak = new FinSegment("HKSAK", bIsV300 ? 3 : 2);
            aHksak.SetStringElement(iElem++, 1, "2");
            aHksak.SetStringElement(iElem++, 1, "112");
            if (bIsV300)
            {
                aHksak.SetStringElement(iElem, 1, aSecProf.SecurityProcCode);
                aHksak.SetIntegerElement(iElem, 2, aSecProf.SecurityProcVersion);
                iElem++;
            }
            aHksak.SetStringElement(iElem, 1, aUserKey.CountryCode);
            aHksak.SetStringElement(iElem, 2, aUserKey.BankCode);
            aHksak.SetStringElement(iElem, 3, aUserKey.UserID);
            aHksak.SetStringElement(iElem, 4, aUserKey.KeyTypeLetter);
            aHksak.SetIntegerElement(iElem, 5, aUserKey.KeyNumber);
            aHksak.SetIntegerElement(iElem, 6, aUserKey.KeyVersion);
            iElem++;
            int iMode;
            // A ciphering key uses the profile's cipher mode from FinTS 300 and 16 before.
            // Signature and authentication keys use the matching profile mode from FinTS 300 and
            // 16 before. The usage code in the first sub-element also differs between the two
            // groups.
            if (aUserKey.KeyType == FinSecureKeyType.UserCipheringKey)
            {
                iMode = bIsV300 ? (int) aSecProf.CipherOperationMode : 16;
                aHksak.SetStringElement(iElem, 1, "5");
            }
            else
            {
                if (bIsV300)
                {
                    if (aUserKey.KeyType == FinSecureKeyType.UserSignatureKey)
                    {
                        iMode = (int) aSecProf.DigitalSignatureOperationMode;
                    }
                    else
                    {
                        iMode = (int) aSecProf.SignatureOperationMode;
                    }
                }
                else
                {
                    iMode = 16;
                }
                aHksak.SetStringElement(iElem, 1, "6");
            }
            aHksak.SetIntegerElement(iElem, 2, iMode);
            aHksak.SetStringElement(iElem, 3, "10");
            // Only the public modulus and exponent are sent, each after its fixed code.
            aHksak.SetBinaryElement(iElem, 4, aUserKey.GetPublicModulus());
            aHksak.SetStringElement(iElem, 5, "12");
            aHksak.SetBinaryElement(iElem, 6, aUserKey.GetPublicExponent());
            aHksak.SetStringElement(iElem, 7, "13");
            iElem++;
            int iCertType = aUserKey.CertificateType;
            byte[] aCert = aUserKey.Certificate;
            // The certificate element is filled only when the key has a positive certificate type
            // and non-null certificate bytes. Otherwise it is left empty.
            if (iCertType > 0 && aCert != null)
            {
                aHksak.SetIntegerElement(iElem, 1, iCertType);
                aHksak.SetBinaryElement (iElem, 2, aCert);
            }

            return (aHksak);
        }


        private FinSegment _CreateHKEND()
        {
            // Dialogende (HKEND), Pflicht, mindestens 1 mal, Rev.2.1 Seite 38
            FinSegment aHkend = new FinSegment("HKEND", 1);
            // HKEND names the dialog ID learned from the first response, so it must follow a
            // completed InitDialog exchange.
            aHkend.SetStringElement(2, 1, msDialogID);

            return(aHkend);
        }


        /// <summary>
        /// Connects only when the service is not connected, so the first message of a dialog opens
        /// the connection and later ones reuse it. After TermDialog or CancelDialog disconnects,
        /// the next dialog reconnects here.
        /// </summary>
        private void _InternalExecuteMessage(FinMessage aMessage)
        {
            // Verbindung herstellen falls nötig (im ersten Schritt des Dialogs)

            if (maCommService.State != FinCommServiceState.Connected)
            {
                FinMonitor.Singleton.Trace(this, "Connect(" + maContact.CommAddress + ")");
                maCommService.Connect(maContact.CommAddress, maContact.CommAddressSuffix, maFilter);
            }

            // The request buffer is generated with the dialog passed in, after any signing by the
            // caller. Signatures must therefore be attached before this call.
            FinMessageBuffer aReqMsgBuf = aMessage.GenerateReqMsgBuf(this);

            // Record Tick count at Send Request
            miSentTickCount = Environment.TickCount;

            // Anfrage senden und Antwort empfangen

            FinMessageBuffer aRespMsgBuf = maCommService.SendReceive(aReqMsgBuf, miResponseTimeout);

            // Record Tick count at Receive Request
            miReceivedTickCount = Environment.TickCount;

            try
            {
                // Parsing and interpretation share one try block. A FinSecurityException from
                // either disconnects, ends the dialog as Idle, drops the key and the PIN, and is
                // rethrown. Other exceptions pass through unchanged.
                aMessage.ParseRespMsgBuf(this, aRespMsgBuf);

                // Nachrichteninterpretation

                _ProcessRespMsg(aMessage);
            }
            catch (FinSecurityException aException)
            {
                FinMonitor.Singleton.Trace(this, "Response message raised security exception!");
                FinMonitor.Singleton.Trace(this, aException.ToString() );
                
                maCommService.Disconnect();
                misState = FinDialogState.Idle;
                maAuthKey = null;
                msPin = null;
                
                throw aException;
            }

            // The counter is raised only after a response was processed. A failure in SendReceive
            // or parsing leaves it unchanged.
            miNextMsgNo++;

            // check for offline termination
            if (aMessage.StatusSegment.ContainsCode(9800))
            {
                // A 9800 status ends the dialog locally through CancelDialog. The response has
                // still been fully processed and is returned to the caller.
                CancelDialog();
            }
        }


        /// <summary>
        /// PIN/TAN contacts need a non-empty PIN and sign with the security function and optional
        /// TAN. All other contacts need the dialog key from the security media, or a
        /// FinSecurityException with IncompleteSecurityMedia is thrown.
        /// </summary>
        private void _Sign(FinMessage aMessage, FinSignerRole nRole, string sTan)
        {
            if (maContact.IsPinTan)
            {
                if (msPin == null || msPin == "")
                {
                    throw new InvalidOperationException("Missing PIN for signature!");
                }
                aMessage.Sign(maContact, nRole, miSecurityFunction, msPin, sTan);
            }
            else
            {
                if (maAuthKey == null)
                {
                    throw new FinSecurityException(FinSecurityExceptionCode.IncompleteSecurityMedia, 
                        "Missing key for signature!");
                }
                aMessage.Sign(maContact, nRole, maAuthKey);
            }
        }


        /// <summary>
        /// The dialog ID is adopted only while it is still "0", so only the first response of a
        /// dialog sets it.
        /// </summary>
        private void _ProcessRespMsg(FinMessage aMessage)
        {
            // Ist die Dialog-ID noch unbekannt?

            if (msDialogID == "0")
            {
                // Die Dialog-ID isoliert aus der binären Antwort holen
                msDialogID = aMessage.DialogID;
            }

            // Collect bank notices    
            foreach (FinSegment aSegment in aMessage.OrphanResponseSegments)
            {
                // Only HIKIM segments among the message orphans count as bank notices. Other
                // orphan segments are left in the message.
                if (aSegment.Type == "HIKIM")
                {
                    maBankNotices.Add(aSegment);
                }
            }

            // Store allowed security functions

            FinStatusSegment aStatSeg = aMessage.StatusSegment;
            if (aStatSeg != null)
            {
                // When the message status contains 3920, its parameters replace the contact's
                // allowed security functions. _ProcessHKVVB repeats this for the HKVVB order's own
                // status.
                int iIndex = aStatSeg.FindCode(3920);
                if (iIndex >= 0)
                {
                    FinStatus aStatus = aStatSeg.GetStatus(iIndex);
                    maContact.AllowedSecurityFunctions = aStatus.Parameters;
                }
            }

            // Nachrichtenaufträge interpretieren

            foreach (FinOrder aOrder in aMessage.Orders)
            {
                // Dispatch is by order type. Orders of other types are left to the caller and to
                // EvaluateMessageResult.
                switch (aOrder.OrderType)
                {
                    case "HKVVB":
                        _ProcessHKVVB(aOrder);
                        break;
                    case "HKISA":
                        _ProcessHKISA(aOrder, aMessage.BankSignature);
                        break;
                    case "HKSAK":
                        _ProcessHKSAK(aOrder, aMessage);
                        break;
                    case "HKSYN":
                        _ProcessHKSYN(aOrder);
                        break;
                    case "HKTAN":
                        _ProcessHKTAN(aOrder, aMessage.BankSignature);
                        break;
                }
            }

            // Finally allow anyone to check the message
            
            aMessage.EvaluateMessageResult(this);
        }


        /// <summary>
        /// HIKIM segments are moved out of the response first, so the sorting loop below never sees
        /// them.
        /// </summary>
        private void _ProcessHKVVB(FinOrder aOrder)
        {
            // Behandeln der HIKIM in einer eventuellen HKVVB Response, die sich im 
            // OrderResponse befindet, nicht unten in den Message-Orphans.
            
            FinBankParamData aBPD = null;
            FinUserParamData aUPD = null;

            FinSegments aSegments = aOrder.ResponseSegments;
            while (true)
            {
                // FindSegment with start 0 combined with Remove repeats until no HIKIM remains,
                // which handles any number of notices.
                FinSegment aNoticeSegment = aSegments.FindSegment("HIKIM", 0);
                if (aNoticeSegment == null)
                {
                    break;
                }
                maBankNotices.Add(aNoticeSegment);
                aSegments.Remove(aNoticeSegment);
            }

            // Store allowed security functions

            FinStatusSegment aStatSeg = aOrder.StatusSegment;
            if (aStatSeg != null)
            {
                int iIndex = aStatSeg.FindCode(3920);
                if (iIndex >= 0)
                {
                    FinStatus aStatus = aStatSeg.GetStatus(iIndex);
                    maContact.AllowedSecurityFunctions = aStatus.Parameters;
                }
            }

            // The order of response segments matters. HIBPA must come before any segment that is
            // not HIBPA, HIUPA or HIUPD, and HIUPA before any HIUPD. A second HIBPA or HIUPA
            // throws. Example: HIBPA, HIUPA, HIUPD, HIUPD and a HITANS stored in the BPD all pass,
            // while a HITANS before HIBPA throws.
            foreach (FinSegment aSegment in aSegments)
            {
                switch (aSegment.Type)
                {
                    case "HIBPA":
                        if (aBPD != null)
                        {
                            throw new InvalidOperationException(
                                "_ProcessHKVVB: Multiple HIBPA segments in response.");
                        }
                        aBPD = new FinBankParamData(aSegment);
                        break;
                    case "HIUPA":
                        if (aUPD != null)
                        {
                            throw new InvalidOperationException(
                                "_ProcessHKVVB: Multiple HIUPA segments in response.");
                        }
                        aUPD = new FinUserParamData(aSegment);
                        break;
                    case "HIUPD":
                        if (aUPD == null)
                        {
                            throw new InvalidOperationException(
                                "_ProcessHKVVB: HIUPD without HIUPA segment in response.");
                        }
                        aUPD.Add(aSegment);
                        break;
                    default:
                        if (aBPD == null)
                        {
                            throw new InvalidOperationException(
                                "_ProcessHKVVB: Required HIBPA segment is missing in response.");
                        }
                        aBPD.Add(aSegment);
                        break;
                }
            }

            // The contact's BPD and UPD are replaced only when the response carried them, so a
            // bank that reports the current versions leaves the stored data untouched.
            if (aBPD != null)
            {
                maContact.BPD = aBPD;
            }

            if (aUPD != null)
            {
                // HISPA segments remembered in the old UPD's SEPA infos are added to the new UPD,
                // so SEPA account data survives a UPD refresh.
                FinUserParamData aOldUPD = maContact.UPD;
                if (aOldUPD != null)
                {
                    // Transfer remembered SEPA params
                    foreach (FinSepaAcctInfoResp aOldInfo in aOldUPD.SepaInfos)
                    {
                        aUPD.Add(aOldInfo.HISPA);
                    }
                }
                maContact.UPD = aUPD;
            }
        }


        private void _ProcessHKISA(FinOrder aOrder, FinMessageBankSignature nBankSignature)
        {
            // Only a response with exactly one segment is parsed as a bank key. Anything else, or
            // an unparsable HIISA, is ignored.
            if (aOrder.ResponseSegments.Count != 1)
            {
                return;
            }
            FinSecureKey aKey = FinSecureKey.ParseHIISA(aOrder.ResponseSegments[0]);
            if (aKey == null)
            {
                return;
            }
            // The key state follows the bank signature. Verified becomes Active.
            // TentativelyVerified becomes Tentative for the ciphering key and New for the
            // authentication key. None becomes Passive.
            switch (nBankSignature)
            {
                case FinMessageBankSignature.Verified:
                    aKey.KeyState = FinSecureKeyState.Active;
                    break;
                case FinMessageBankSignature.TentativelyVerified:
                    aKey.KeyState = aKey.KeyType == FinSecureKeyType.BankCipheringKey ? 
                                            FinSecureKeyState.Tentative : FinSecureKeyState.New;
                    break;
                case FinMessageBankSignature.None:
                    aKey.KeyState = FinSecureKeyState.Passive;
                    break;
            }
            // If the passive key matches the fingerprint in the preconfiguration file (CRX), we may set it to Active.
            if (aKey.KeyState == FinSecureKeyState.Passive)
            {
                // A Passive key becomes Active when its fingerprint, computed with the contact's
                // hash algorithm, equals the fingerprint stored in the contact.
                byte[] aFingerprint = maContact.BankKeyFingerprint;
                if (aFingerprint != null)
                {
                    byte[] aHash = aKey.ComputeFingerprint(maContact.FingerprintHashAlgorithm);
                    if (FinUtil.CompareBytes(aFingerprint, aHash))
                    {
                        aKey.KeyState = FinSecureKeyState.Active;
                    }
                }
            }
            // With the InitBankKey command, all keys we receive should be stored in the contact, regardless if they are
            // exactly identical (same version) to the ones already there.

            if (miDialogType != FinDialogType.InitBankKey)
            {
                // Outside InitBankKey, a key with the same number and version as the stored one is
                // not written back, so its stored state is kept.
                FinSecureKey aOldKey = maContact.GetBankKey(aKey.KeyType);
                if (aOldKey != null && aOldKey.KeyNumber == aKey.KeyNumber && aOldKey.KeyVersion == aKey.KeyVersion)
                {
                    return;     // don't bother updating after getting the same key back
                }
            }
            maContact.PutBankKey(aKey);
        }


        private void _ProcessHKSAK(FinOrder aOrder, FinMessage aMessage)
        {
            FinSegment aOrderSegment = aOrder.OrderSegment;
            FinStatusSegment aStatusSegment = aOrder.StatusSegment;
            IFinSecurityMedia aSecMed = maContact.SecurityMedia;
            // User key states are updated only when the security media exists and reports
            // CanUpdateUserKeys.
            if (aSecMed == null || (aSecMed.Capabilities & FinSecurityMediaCaps.CanUpdateUserKeys) == 0)
            {
                return;
            }

            // Variant 1: HKSAK was accepted by the bank
            // Variant 3: HKSAK was sent, but response does not prove anything (no segment at all)
            
            FinSecureKeyState iNewState = FinSecureKeyState.Null;
            // Status 20 or 3330 raises the key to Active, and any other successful status to
            // Passive. Without an order status, a successful message also gives Passive. Otherwise
            // nothing changes.
            if (aStatusSegment != null)
            {
                if (aStatusSegment.ContainsCode(20) ||
                    aStatusSegment.ContainsCode(3330))
                {
                    iNewState = FinSecureKeyState.Active;
                }
                else if (aStatusSegment.Success)
                {
                    iNewState = FinSecureKeyState.Passive;
                }
            }
            else if (aMessage.Success)  // Bank may just return 00?00, not HIRMS on HKSAK
            {
                iNewState = FinSecureKeyState.Passive;
            }

            if (iNewState == FinSecureKeyState.Null)
            {
                return;
            }

            // The key name sits at element 5 in version 3 and at element 4 before, matching the
            // layout built by _CreateHKSAK. Example: HKSAK version 3 gives sub-elements 4, 5 and 6
            // of element 5 as letter, number and version.
            int iIndex = aOrderSegment.Version >= 3 ? 5 : 4;

            string sKeyLetter = aOrderSegment.GetStringElement (iIndex, 4);
            int iKeyNumber    = aOrderSegment.GetIntegerElement(iIndex, 5);
            int iKeyVersion   = aOrderSegment.GetIntegerElement(iIndex, 6);

            FinSecureKeyType iKeyType;
            // Key letters map back to key types: "S" to authentication, "D" to signature, "V" to
            // ciphering. Any other letter ends processing.
            switch (sKeyLetter)
            {
                case "S":
                    iKeyType = FinSecureKeyType.UserAuthenticationKey;
                    break;
                case "D":
                    iKeyType = FinSecureKeyType.UserSignatureKey;
                    break;
                case "V":
                    iKeyType = FinSecureKeyType.UserCipheringKey;
                    break;
                default:
                    return;
            }

            // The key found with the 999/999 wildcard, as used in InitDialog, is compared with the
            // key that carries the submitted number and version.
            FinSecureKey aOldKey = aSecMed.ObtainKey(maContact, iKeyType, 999, 999);
            FinSecureKey aNewKey = aSecMed.ObtainKey(maContact, iKeyType, iKeyNumber, iKeyVersion);

            // The profile version is 1 for HKSAK version 2. From version 3 it is read from element
            // 4 sub-element 2, which _CreateHKSAK filled from the profile.
            int iSecProfVersion = 1;
            if (aOrderSegment.Version >= 3)
            {
                iSecProfVersion = aOrderSegment.GetIntegerElement(4, 2);
            }

            // Raise the state of the new key according to the bank's response
            if (aNewKey != null && aNewKey.KeyNumber == iKeyNumber && aNewKey.KeyVersion == iKeyVersion &&
                aNewKey.KeyState < iNewState)
            {
                aSecMed.ElevateKey(maContact, aNewKey, iNewState);
            }
            if (miDialogType == FinDialogType.KeyChange)
            {
                // In a KeyChange dialog a 3250 status cancels the dialog locally. The remaining
                // steps still run on the same response.
                if (aStatusSegment != null && aStatusSegment.ContainsCode(3250))
                {
                    CancelDialog();
                }

                // Variant 1: HKSAK was accepted by the bank, we may reset the pool key being successfully replaced.
                if (aStatusSegment != null && aStatusSegment.Success && 
                    !aStatusSegment.ContainsCode(3260) && 
                    aOldKey != null && (object) aOldKey != (object) aNewKey)
                {
                    aSecMed.ResetKey(maContact, aOldKey);
                    if ((object) aOldKey == (object) maAuthKey && maContact.SecurityProcVersion == iSecProfVersion)
                    {
                        maAuthKey = aNewKey;
                    }
                }
            }
        }


        private void _ProcessHKSYN(FinOrder aOrder)
        {
            // The first response segment's element 2 becomes the contact's customer system ID. An
            // empty response or a null element leaves the stored ID unchanged.
            if (aOrder.ResponseSegments.Count > 0)
            {
                string sCustSysID = aOrder.ResponseSegments[0].GetStringElement(2, 1);
                if (sCustSysID != null)
                {
                    maContact.CustSysID = sCustSysID;
                }
            }
        }


        private void _ProcessHKTAN(FinOrder aOrder, FinMessageBankSignature nBankSignature)
        {
        }
    }
}
