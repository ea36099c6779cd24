using System;
using System.Collections.Generic;
using System.Net;
using System.Windows.Forms;
using System.Xml;

namespace Galvira.FinTS.Online
{
    /// <summary>
    /// Main class for high-level access to FinTS/HBCI online banking from
    /// Galvira.FinTS.Online.dll.
    /// </summary>
    public class FinOnlineBanking
    {
        // fields:
        IFinDocket m_aDocket;
        FinCredentialManager m_aCredentialManager;
        IFinTanProcForm m_aTanProcForm;
        IFinTanMediaForm m_aTanMediaForm;
        string m_sProductName;
        string m_sProductVersion;

        // internal state:
        FinDialog m_aDialog;
        FinTan m_aTan;
        bool m_fMustChangePin;
        string m_sNewUserID;
        string m_sNewDefaultCustID;
        bool m_fMustReleaseContact;
        FinTanMedia[] m_vTanMedias;

        public static string BankInfoURL =
            System.Configuration.ConfigurationManager.AppSettings["BankInfoURL"] ?? "https://bankinfo.example/query.php";

        //----------------------------------------------------------------------
        // constructors

        /// <summary>
        /// Constructs a new FinOnlineBanking object for high-level FinTS/HBCI
        /// access.
        /// </summary>
        /// <param name="aDocket">
        /// An object to which messages should be appended about the progress
        /// of dialogs, such as IFinDocket object or a FinProtocol object
        /// which stores the messages for later retrieval.
        /// </param>
        /// <param name="aCredentialForm">
        /// An object that can query the user interactively for credentials
        /// (such as an @System.Windows.Forms.IWin32Window which the caller
        /// can provide and owns, or an object that enqueues requests to the
        /// gui thread which owns it).
        /// </param>
        /// <param name="aTanProcForm">
        /// An object that can query the user which TAN process to use,
        /// in the event that the current bank access doesn't have TAN processes
        /// configured. Specify null to suppress the TAN process
        /// selection, in which case the choice is automatic.
        /// </param>
        /// <param name="aTanMediaForm">
        /// An object that can query the user which TAN medium to use,
        /// in the event that this isn't chosen (or known) otherwise.
        /// Specify null to suppress the TAN medium selection, in which
        /// case the choice is automatic.
        /// </param>
        public FinOnlineBanking(IFinDocket aDocket,
			IFinCredentialForm aCredentialForm, IFinTanProcForm aTanProcForm,
			IFinTanMediaForm aTanMediaForm)
        {
            if ((aDocket == null) || (aCredentialForm == null))
            {
                throw new ArgumentNullException();
            }

            m_aDocket = aDocket;
            m_aCredentialManager = new FinCredentialManager(aCredentialForm);
            m_aTanProcForm = aTanProcForm;
            m_aTanMediaForm = aTanMediaForm;
        }

        /// <summary>
        /// Constructs a new FinOnlineBanking object for high-level FinTS/HBCI
        /// access.
        /// </summary>
        /// <param name="aDocket">
        /// An object to which messages should be appended about the progress
        /// of dialogs, such as IFinDocket object or a FinProtocol object
        /// which stores the messages for later retrieval.
        /// </param>
        /// <param name="aCredentialManager">
        /// An object that handles credential queries for FinContact objects
        /// and provides various caching mechanisms for such credentials.
        /// </param>
        /// <param name="aTanProcForm">
        /// An object that can query the user which TAN process to use,
        /// in the event that the current bank access doesn't have TAN processes
        /// configured. Specify null to suppress the TAN process
        /// selection, in which case the choice is automatic.
        /// </param>
        /// <param name="aTanMediaForm">
        /// An object that can query the user which TAN medium to use,
        /// in the event that this isn't chosen (or known) otherwise.
        /// Specify null to suppress the TAN medium selection, in which
        /// case the choice is automatic.
        /// </param>
        public FinOnlineBanking(IFinDocket aDocket,
			FinCredentialManager aCredentialManager,
			IFinTanProcForm aTanProcForm, IFinTanMediaForm aTanMediaForm)
        {
            if ((aDocket == null) || (aCredentialManager == null))
            {
                throw new ArgumentNullException();
            }

            m_aDocket = aDocket;
            m_aCredentialManager = aCredentialManager;
            m_aTanProcForm = aTanProcForm;
            m_aTanMediaForm = aTanMediaForm;
        }

		//----------------------------------------------------------------------
		// error message mapping

		/// <summary>
		/// Returns a user-friendly localized message for a specific
		/// authentication result.
		/// </summary>
		/// <param name="nAuthRes">
		/// One of the FinAuthenticateResult enumeration constants.
		/// </param>
		/// <param name="nMediaType">
		/// One of the FinSecurityMediaType enumeration constants.
		/// </param>
		public static string GetAuthenticateResultMessage(
			FinAuthenticateResult nAuthRes, FinSecurityMediaType nMediaType)
		{
			switch (nMediaType)
			{
			case FinSecurityMediaType.KeyFile:
				switch (nAuthRes)
				{
				case FinAuthenticateResult.Success:
					return null;
				case FinAuthenticateResult.BadSecurityMediaID:
					return "Der angegebene Dateiname der Schlüsseldatei ist ungültig!";
				case FinAuthenticateResult.NoSecurityMedia:
					// Key file errors get a single message for every wrong-passphrase variant.
					// Only smart cards report the number of tries left.
					return "Die Schlüsseldatei wurde nicht gefunden!"
						+ " Bitte stellen Sie sicher, dass der Datenträger"
						+ " auf dem die Schlüsseldatei gespeichert ist,"
						+ " korrekt eingelegt ist.";
				case FinAuthenticateResult.WrongSecurityMedia:
					return "Falsche Schlüsseldatei!";
				case FinAuthenticateResult.WrongPassphraseThreeTriesLeft:
				case FinAuthenticateResult.WrongPassphraseTwoTriesLeft:
				case FinAuthenticateResult.WrongPassphraseOneTryLeft:
				case FinAuthenticateResult.WrongPassphraseNoTriesLeft:
				case FinAuthenticateResult.WrongPassphrase:
					return "Das eingegebene Passwort der Schlüsseldatei ist falsch!";
				case FinAuthenticateResult.MediaBlocked:
					return "Die Schlüsseldatei ist gesperrt!";
				case FinAuthenticateResult.NoPassphrase:
					return "Für die Schlüsseldatei wurde noch kein Passwort vergeben!";
				case FinAuthenticateResult.BadPassphrase:
					return "Das eingegebene Passwort ist ungültig!";
				default:
					return "Fehler bei der Authentifizierung der Schlüsseldatei!";
				}
			case FinSecurityMediaType.SmartCard:

				switch (nAuthRes)
				{
				case FinAuthenticateResult.Success:
					return null;
				case FinAuthenticateResult.BadSecurityMediaID:
					return "Die Angaben für die Chipkarte sind ungültig!";
				case FinAuthenticateResult.NoSecurityMedia:
					return "Die erforderliche Chipkarte wurde nicht gefunden!"
						+ " Bitte stellen Sie sicher, dass die Chipkarte korrekt eingelegt"
						+ " ist, und der Chipkartenleser ordnungsgemäß funktioniert.";
				case FinAuthenticateResult.WrongSecurityMedia:
					return "Die eingelegte Chipkarte ist nicht die angeforderte Chipkarte!";
				case FinAuthenticateResult.WrongPassphrase:
					return "Die eingegebene Chipkarten-PIN ist falsch!";
				case FinAuthenticateResult.WrongPassphraseNoTriesLeft:
					return "Die eingegebene Chipkarten-PIN ist falsch!"
						+ " Die Chipkarte wurde wegen zu vieler Fehlversuche gesperrt."
						+ " Bitte wenden Sie sich an das kartenherausgebende Kreditinstitut.";
				case FinAuthenticateResult.WrongPassphraseOneTryLeft:
					return "Die eingegebene Chipkarten-PIN ist falsch!"
						+ " Sie haben nur noch einen Versuch bevor die Chipkarte gesperrt wird.";
				case FinAuthenticateResult.WrongPassphraseTwoTriesLeft:
					return "Die eingegebene Chipkarten-PIN ist falsch!"
						+ " Sie haben noch zwei Versuche bevor die Chipkarte gesperrt wird.";
				case FinAuthenticateResult.WrongPassphraseThreeTriesLeft:
					return "Die eingegebene Chipkarten-PIN ist falsch!"
						+ " Sie haben noch drei Versuche bevor die Chipkarte gesperrt wird.";
				case FinAuthenticateResult.MediaBlocked:
					return "Die Chipkarte ist gesperrt!"
						+ " Bitte wenden Sie sich an das kartenherausgebende Kreditinstitut.";
				case FinAuthenticateResult.NoPassphrase:
					return "Für die Chipkarte wurde noch keine PIN vergeben!"
						+ " Bitte initialisieren Sie zuerst die Chipkarte mit einer PIN.";
				case FinAuthenticateResult.BadPassphrase:
					return "Die eingebene Chipkarten-PIN ist ungültig!";
				case FinAuthenticateResult.InitPassphraseFailed:
					return "Die Chipkarten-PIN konnte nicht gesetzt werden!";
				case FinAuthenticateResult.Cancelled:
					return "Die PIN-Eingabe wurde abgebrochen!";
				default:
					return "Fehler bei der Authentifizierung der Chipkarte!";
				}
			case FinSecurityMediaType.Void:
				switch (nAuthRes)
				{
				case FinAuthenticateResult.Success:
					return null;
				case FinAuthenticateResult.BadPassphrase:
					return "Das eingegebene Schlüsselpasswort ist ungültig!";
				case FinAuthenticateResult.WrongPassphrase:
					return "Das eingegebene Schlüsselpasswort ist falsch!";
				default:
					return "Fehler bei der Authentifizierung des Schlüsselpassworts!";
				}
			default:
				return "Fehler bei der Authentifizierung!";
			}
		}

		/// <summary>
		/// Returns a user-friendly localized message for a specific communcation
		/// service exception.
		/// </summary>
		/// <param name="xCommService">
		/// A FinCommServiceException that describes a communcation error.
		/// </param>
		public static string GetCommErrorMessage(FinCommServiceException xCommService)
		{
			switch (xCommService.Code)
			{
			case FinCommServiceExceptionCode.BadCommAddress:
			case FinCommServiceExceptionCode.BadCommAddressSuffix:
				return "Ungültige Kommunikationsadressangabe.";
			case FinCommServiceExceptionCode.ConnectFailure:
                return "Verbindung zur Bank nicht möglich.";
			case FinCommServiceExceptionCode.ConnectionClosed:
                return "Verbindung durch Bank getrennt.";
			case FinCommServiceExceptionCode.ProtocolError:
				// Only a WebException inner cause adds its status name to the message.
				WebException xWebException = null;
				if (xCommService.InnerException != null)
				{
					xWebException = (xCommService.InnerException as WebException);
				}
				if (xWebException != null)
				{
					return string.Format(
						"Datenübertragungsfehler {0}!",
						xWebException.Status.ToString());
				}
				return "Datenübertragungsfehler!";
			case FinCommServiceExceptionCode.Timeout:
                return "Bank antwortet nicht!";
			default:
                return "Unbekannter Datenübertragungsfehler.";
			}
		}

		/// <summary>
		/// Returns a user-friendly localized message for a specific security
		/// exception.
		/// </summary>
		/// <param name="xSecurity">
		/// A FinSecurityException that describes a security error.
		/// </param>
		public static string GetSecurityErrorMessage(FinSecurityException xSecurity)
		{
			switch (xSecurity.Code)
			{
			case FinSecurityExceptionCode.DecryptFailure:
			case FinSecurityExceptionCode.BadSessionKey:
				return "Banknachricht kann nicht entschlüsselt werden.";
			case FinSecurityExceptionCode.SignatureVerifyFailure:
				return "Banksignatur ungültig.";
			case FinSecurityExceptionCode.BrokenKeyFile:
				return "Fehlerhafte Schlüsseldatei.";
			case FinSecurityExceptionCode.IncompleteSecurityMedia:
				return "Sicherheitsmedium unvollständig.";
			case FinSecurityExceptionCode.SmartCardFailure:
				return "Chipkartenfehler.";
			default:
                return "Unbekannter Sicherheitsfehler.";
			}
		}

        //----------------------------------------------------------------------
        // properties:

        /// <summary>
        /// Name of product using the FinOnlineBanking class, including the name
        /// of the manufacturer or vendor.
        /// </summary>
        public string ProductName
        {
            get { return m_sProductName; }

            set
            {
                // The limit of 25 characters is enforced here; a null value throws
                // NullReferenceException, not ArgumentException.
                if (value.Length > 25)
                {
                    throw new ArgumentException();
                }

                m_sProductName = value;
            }
        }

        /// <summary>
        /// Version of product using this library.
        /// </summary>
        public string ProductVersion
        {
            get { return m_sProductVersion; }

            set
            {
                // The limit of 5 characters is enforced here; a null value throws
                // NullReferenceException.
                if (value.Length > 5)
                {
                    throw new ArgumentException();
                }

                m_sProductVersion = value;
            }
        }

        /// <summary>
        /// Returns the communication protocol logging object.
        /// </summary>
        public IFinDocket Docket
        {
            get { return m_aDocket; }
        }

        /// <summary>
        /// Returns the credential manager used by this object.
        /// </summary>
        public FinCredentialManager CredentialManager
        {
            get { return m_aCredentialManager; }
        }

        /// <summary>
        /// Returns the object that is used for TAN procedure
        /// selections, or null if not specified.
        /// </summary>
        public IFinTanProcForm TanProcForm
        {
            get { return m_aTanProcForm; }
        }

        /// <summary>
        /// Returns the object that is used for TAN medium
        /// selections, or null if not specified.
        /// </summary>
        public IFinTanMediaForm TanMediaForm
        {
            get { return m_aTanMediaForm; }
        }

        /// <summary>
        /// Returns the dialog object, or null if no dialog is running.
        /// </summary>
        public FinDialog Dialog
        {
            get { return m_aDialog; }
        }

        /// <summary>
        /// Returns whether the bank is asking the user to change the PIN.
        /// This property returns True after a successful end user login.
        /// Once the user has changed the PIN (or decided not to), this property
        /// returns False, presuming that a new end user login is performed.
        /// </summary>
        public bool MustChangePin
        {
            get { return m_fMustChangePin; }
        }

        /// <summary>
        /// Returns the new user ID (login name) that the bank is asking the
        /// user to use after it has changed the previous one.
        /// </summary>
        public string NewUserID
        {
            get { return m_sNewUserID; }
        }

        /// <summary>
        /// Returns the new default customer ID that the bank is asking the user
        /// to use after it has changed the previous one.
        /// </summary>
        public string NewDefaultCustID
        {
            get { return m_sNewDefaultCustID; }
        }

        //----------------------------------------------------------------------
        // contact keeping methods:

        /// <summary>
        /// Synchronises a contact by retrieving initial bank- and
        /// user-specific information, such as the available bank accounts and
        /// the banks' FinTS/HBCI parameters.
        /// </summary>
        public FinOnlineBankingResult SyncContact(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
            if (m_aDialog != null)
            {
                throw new InvalidOperationException();
            }

            // Attempt to retrieve newest FinTS server access data
            // if the bank code is known.

            _GetNewestBankAccessData(aContact);

            // Attempt online contact synchronisation:

            FinBankParamData aOldBPD = aContact.BPD;
            FinUserParamData aOldUPD = aContact.UPD;
            // BPD and UPD are cleared so the sync dialog fetches them fresh. They are put back
            // below if the dialog does not succeed.
            aContact.BPD = null;
            aContact.UPD = null;

			// Fist try opening a dialog without specifying a customer ID,
			// if this fails, try again with the bank login alias.

			FinOnlineBankingResult nDialogResult = BeginDialog(aContact,
				null, true);
			// The first attempt has no customer ID; if it fails, the user ID is tried as the
			// customer ID. A Cancelled first attempt is not retried.
			if (nDialogResult == FinOnlineBankingResult.Failed)
			{
				nDialogResult = BeginDialog(aContact, aContact.UserID, true);
			}

            if (nDialogResult == FinOnlineBankingResult.Success)
            {
                TermDialog();

                // Online synchronsation successful! Replace or fix the
                // customer IDs.

                if ((aContact.UPD != null) && (aContact.UPD.Usage == 0))
                {
                    // Only if the new account list is for the whole user ID...

                    string sOldDefCustID = aContact.DefaultCustID;
                    string sNewDefCustID = null;

                    // The old default customer ID is kept if it still appears in the list.
                    // Otherwise the first non-empty customer ID is used.
                    foreach (FinAcctInfo aAcctInfo in aContact.UPD)
                    {
                        string sCustID = aAcctInfo.CustID;
                        if (!string.IsNullOrEmpty(sCustID))
                        {
                            if (sOldDefCustID == sCustID)
                            {
                                sNewDefCustID = sOldDefCustID;
                                break;
                            }

                            if (string.IsNullOrEmpty(sNewDefCustID))
                            {
                                sNewDefCustID = sCustID;
                            }
                        }
                    }

                    // A customer ID equal to the user ID is stored as null, meaning "use the user
                    // ID".
                    if (sNewDefCustID == aContact.UserID)
                    {
                        aContact.DefaultCustID = null;
                    }
                    else if (!string.IsNullOrEmpty(sNewDefCustID))
                    {
                        aContact.DefaultCustID = sNewDefCustID;
                    }
                }
            }
            else
            {
                aContact.BPD = aOldBPD;
                aContact.UPD = aOldUPD;
            }
            
            return nDialogResult;
        }

        /// <summary>
        /// Changes the PIN (password) of an online banking contact.
        /// </summary>
        /// <param name="aContact">
        /// The FinContact object that identifies the online banking credentials
        /// and which will contain the new PIN until the function succeeds.
        /// </param>
        public FinOnlineBankingResult ChangePin(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
            if ((m_aDialog != null) || !aContact.IsPinTan)
            {
                throw new InvalidOperationException();
            }

			FinOnlineBankingResult nOnlineBankingResult =
				_CreateDialog(aContact);
			if (nOnlineBankingResult != FinOnlineBankingResult.Success)
			{
				return nOnlineBankingResult;
			}

            try
            {
				nOnlineBankingResult = _ChangePin(aContact);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
				nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                _DisposeDialog();
            }

			return nOnlineBankingResult;
		}

        /// <summary>
        /// Retrieves a TAN medium list from the bank. For a list of TAN media
        /// the bank must use a TAN process that is 4 or newer, and must allow
        /// TAN list management with the FinTanMediaListBuilder class.
        /// </summary>
        /// <param name="vTanMedias">
        /// Returns a list of the TAN media.
        /// </param>
        /// <param name="aContact">
        /// The online banking contact for which the TAN medium list is to be
        /// retrieved.
        /// </param>
        public FinOnlineBankingResult TanMediaList(FinContact aContact,
            out FinTanMedia[] vTanMedias)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
            if ((m_aDialog != null) || !aContact.IsSynchronised ||
                !aContact.IsPinTan)
            {
                throw new InvalidOperationException();
            }

            vTanMedias = null;

			FinOnlineBankingResult nOnlineBankingResult =
				_CreateDialog(aContact);
			if (nOnlineBankingResult != FinOnlineBankingResult.Success)
			{
				return nOnlineBankingResult;
			}

            try
            {
				nOnlineBankingResult = _TanMediaList(aContact);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
				nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                // The list is copied out in finally, before _DisposeDialog clears the cache, so
                // the caller gets it even when the order failed partway.
                vTanMedias = m_vTanMedias;
                _DisposeDialog();
            }

			return nOnlineBankingResult;
		}

        /// <summary>
        /// Returns whether the bank supports FinTanMediaList.
        /// </summary>
        /// <param name="aContact">
        /// The FinContact object that wants to use TAN medium list retrieval.
        /// </param>
        public bool TanMediaListSupported(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }

            FinTanMediaListBuilder aTanMediaListBuilder =
				new FinTanMediaListBuilder(aContact);
            return aTanMediaListBuilder.IsSupported;
        }

        /// <summary>
        /// Activates a new TAN list (card) by sending the card number and a valid TAN from
        /// the new card. The function performs the required steps, asks the user for the
        /// required information by calling FinCredentialManager, creates a FinTanListEnableBuilder,
        /// and sends the order.
        /// </summary>
        /// <param name="aContact">
        /// The FinContact object that wants to activate a new TAN list.
        /// </param>
        public FinOnlineBankingResult TanListEnable(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
            if ((m_aDialog != null) || !aContact.IsSynchronised ||
                !aContact.IsPinTan)
            {
                throw new InvalidOperationException();
            }

            FinOnlineBankingResult nOnlineBankingResult =
                _CreateDialog(aContact);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            try
            {
                nOnlineBankingResult = _TanListEnable(aContact);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
                nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                _DisposeDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Revokes a PIN block, i.e. allows a bank user to input his or her PIN with
        /// three more tries if the PIN tries counter had reached the limit.
        /// </summary>
        /// <param name="aContact">
        /// The FinContact object that wants to revoke its PIN block.
        /// </param>
        public FinOnlineBankingResult RevokePinBlock(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
            if ((m_aDialog != null) || !aContact.IsSynchronised ||
                !aContact.IsPinTan)
            {
                throw new InvalidOperationException();
            }

            FinOnlineBankingResult nOnlineBankingResult =
                _CreateDialog(aContact);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            try
            {
                nOnlineBankingResult = _RevokePinBlock(aContact);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
                nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                _DisposeDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Synchronises a TAN generator by sending its ATC (application
        /// transaction counter) and a valid TAN, which are queried from the
        /// user.
        /// </summary>
        /// <param name="aContact">
        /// The FinContact object that wants to synchronise its TAN generator.
        /// </param>
        public FinOnlineBankingResult TanGeneratorSync(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
            if ((m_aDialog != null) || !aContact.IsSynchronised ||
                !aContact.IsPinTan)
            {
                throw new InvalidOperationException();
            }

            FinOnlineBankingResult nOnlineBankingResult =
                _CreateDialog(aContact);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            try
            {
                nOnlineBankingResult = _TanGeneratorSync(aContact);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
                nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                _DisposeDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Exchanges the bank's security keys.
        /// </summary>
        /// <param name="aContact">
        /// The FinContact object that wants to have its bank's security keys
        /// renewed.
        /// </param>
        public FinOnlineBankingResult InitBankKeys(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
			if (aContact.IsDDV)
			{
				throw new InvalidOperationException();
			}
            if (m_aDialog != null)
            {
                throw new InvalidOperationException();
            }

            // Attempt to retrieve newest FinTS server access data
            // if the bank code is known.

            _GetNewestBankAccessData(aContact);

            FinOnlineBankingResult nOnlineBankingResult =
                _CreateDialog(aContact);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            try
            {
                nOnlineBankingResult = _InitBankKeys(aContact);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
                nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                _DisposeDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Generates new user keys and submits their public keys to the bank.
        /// </summary>
        /// <param name="aContact">
        /// The FinContact object that wants to have its user keys renewed.
        /// </param>
        public FinOnlineBankingResult InitUserKeys(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
            if (!aContact.IsRDH || (m_aDialog != null))
            {
                throw new InvalidOperationException();
            }

            FinOnlineBankingResult nOnlineBankingResult =
                _CreateDialog(aContact);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            try
            {
                nOnlineBankingResult = _InitUserKeys(aContact);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
                nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                _DisposeDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Changes the user's key set.
        /// </summary>
        /// <param name="aContact">
        /// The FinContact object that wants to have its user keys changed.
        /// </param>
        public FinOnlineBankingResult KeyChange(FinContact aContact)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException();
            }
            if (!aContact.IsRDH)
            {
                throw new InvalidOperationException();
            }
            if ((aContact.SecurityMediaType != FinSecurityMediaType.KeyFile) &&
                (aContact.SecurityMediaType != FinSecurityMediaType.Void))
            {
                throw new InvalidOperationException();
            }
            if (m_aDialog != null)
            {
                throw new InvalidOperationException();
            }

            FinOnlineBankingResult nOnlineBankingResult =
                _CreateDialog(aContact);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            try
            {
                nOnlineBankingResult = _KeyChange(aContact, aContact,
					aContact.SecurityMedia, aContact.SecurityProfile);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
                nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                _DisposeDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Changes a contact's security profile and security medium.
        /// </summary>
        /// <param name="aOldContact">
        /// The FinContact object that wants to change security profile and/or
        /// security medium.
        /// </param>
        /// <param name="aNewContact">
        /// A FinContact object with the new security profile and/or security
        /// medium. If the old contact is in a contact folder and the new one
        /// is not, the new contact replaces the old one in that folder under
        /// the same contact name.
        /// </param>
        public FinOnlineBankingResult ProfileChange(
			FinContact aOldContact, FinContact aNewContact)
        {
            if ((aOldContact == null) || (aNewContact == null))
            {
                throw new ArgumentNullException();
            }
            if (!aOldContact.IsRDH || !aNewContact.IsRDH)
            {
                throw new InvalidOperationException();
            }
            if ((aNewContact.SecurityMediaType != FinSecurityMediaType.KeyFile) &&
                (aNewContact.SecurityMediaType != FinSecurityMediaType.Void))
            {
                throw new InvalidOperationException();
            }
            if (m_aDialog != null)
            {
                throw new InvalidOperationException();
            }

            FinOnlineBankingResult nOnlineBankingResult =
                _CreateDialog(aOldContact);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            try
            {
                nOnlineBankingResult = _KeyChange(aOldContact, aNewContact,
					aNewContact.SecurityMedia, aNewContact.SecurityProfile);
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
                nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }
            finally
            {
                _DisposeDialog();
            }

			// The new contact takes the old one's place, and its name, in the folder only after
			// the key change succeeded.
			if (nOnlineBankingResult == FinOnlineBankingResult.Success)
			{
                IFinContactFolder aContactFolder = aOldContact.ContactFolder;
                if ((aContactFolder != null) &&
					(aNewContact.ContactFolder == null))
				{
					string sContactName = aOldContact.ContactName;
					aContactFolder.Remove(aOldContact);
					aNewContact.ContactName = sContactName;
					aContactFolder.Add(aNewContact);
				}
			}

            return nOnlineBankingResult;
        }

        //----------------------------------------------------------------------
        // dialog handling methods:

        /// <summary>
        /// Initialises the dialog for the specified contact. This will
        /// open a dialog at your bank, and submit your user credentials
        /// (name and PIN).
        /// </summary>
        /// <returns>
        /// Success on success, otherwise Failed or Cancelled.
        /// </returns>
        /// <param name="aContact">
        /// The FinContact object that identifies the online banking user.
        /// </param>
        public FinOnlineBankingResult BeginDialog(FinContact aContact,
            string sCustID, bool fSyncDialog = false)
        {
            if (aContact == null)
            {
                throw new ArgumentNullException("aContact", "BeginDialog");
            }
            if (m_aDialog != null)
            {
                throw new InvalidOperationException();
            }

            FinOnlineBankingResult nOnlineBankingResult =
                FinOnlineBankingResult.Failed;

            nOnlineBankingResult = _CreateDialog(aContact);

			if (nOnlineBankingResult != FinOnlineBankingResult.Success)
			{
				return nOnlineBankingResult;
			}

            // RDH contacts need the bank ciphering key before any keyed message can be sent. If it
            // is missing, it is fetched first, inside the dialog object just created.
            if (aContact.IsRDH)
            {
                if (aContact.GetBankKey(FinSecureKeyType.BankCipheringKey) ==
                    null)
                {
                    // No bank cipher key yet, but we'll need it in order to submit
                    // the customer keys, so we need to request that first.

                    nOnlineBankingResult = _InitBankKeys(aContact);
                    if (nOnlineBankingResult != FinOnlineBankingResult.Success)
                    {
                        _DisposeDialog();
                        return nOnlineBankingResult;
                    }

                    // Take the acquired bank key out of dialog state:

                    aContact.ActivateBankKeys();
                }
            }

            m_aDocket.Append(FinDocketIcon.SendRecv,
                "Dialoginitialisierung...");

            // This starts as None so that the SEPA check after the loop is skipped if the loop
            // never set a Standard type, for example when an exception is thrown early.
            FinDialogType nDialogType = FinDialogType.None;
            int nRetryCount = 5;

			try
			{
				while (nRetryCount > 0)
				{
					nRetryCount--;

					// The sync flag takes effect on the first pass only. A contact with
					// CustSysStat 0 needs no customer system ID and can go straight to Standard;
					// otherwise the first pass is Anonymous to collect parameters. A contact
					// without a customer system ID gets one in a SyncCustSysID pass.
					if (fSyncDialog)
					{
						// With a sync dialog, we don't yet know which security
						// function we can use, so ask the bank first.

						nDialogType = (aContact.CustSysStat == 0) ?
							FinDialogType.Standard : FinDialogType.Anonymous;
						fSyncDialog = false;
					}
					else
					{
						nDialogType = aContact.NeedCustSysID ?
							FinDialogType.SyncCustSysID : FinDialogType.Standard;
					}

                    FinMessageResult nInitMsgResult;
					// Every pass asks the bank to refresh both BPD and UPD, so a retry after a
					// changed user ID, a reset customer system ID or a new TAN procedure always
					// starts from fresh parameters. The loop runs at most five times because
					// nRetryCount starts at 5 and drops by one on every pass.
					nOnlineBankingResult = _InitDialog(sCustID,
						nDialogType | FinDialogType.RefreshBPD | FinDialogType.RefreshUPD,
						out nInitMsgResult);

                    if (nOnlineBankingResult == FinOnlineBankingResult.Cancelled)
                    {
                        // this was no failure, the user cancelled PIN input
                        break;
                    }

                    // Only a successful Standard dialog is kept open for the caller. A successful
                    // Anonymous dialog has only fetched parameters or a customer system ID, so it
                    // is closed and the loop goes round again, this time as Standard.
                    if ((nDialogType == FinDialogType.Standard) &&
						(nInitMsgResult == FinMessageResult.Success))
                    {
                        break;
                    }

                    // Every outcome that does not leave through the breaks above closes the dialog
                    // here. The switch below only adjusts the contact or the retry count, and the
                    // next pass opens a fresh dialog.
                    _TermDialog();

                    switch (nInitMsgResult)
                    {
                    case FinMessageResult.Success:
                        nOnlineBankingResult = FinOnlineBankingResult.Failed;
                        // The bank still has no customer system ID for this contact even after the
                        // SyncCustSysID pass, so another pass would get the same answer and the loop
                        // stops.
                        if (aContact.NeedCustSysID && (nDialogType != FinDialogType.Anonymous))
                        {
                            nRetryCount = 0;
                            break;
                        }

                        // Check whether the contact is PIN/TAN based but has no
                        // TAN procedure configured yet.

                        if (aContact.IsPinTan && (aContact.TanProcedure == null))
                        {
                            if (!_ChooseTanProc(aContact))
                            {
                                // The user has disallowed all TAN procedures.
                                nRetryCount = 0;
                            }
                        }
                        break;
                    // The bank demands a PIN change. _InitDialog reports this as Success, but
                    // BeginDialog turns it into Failed and stops, so the caller can read
                    // MustChangePin and act on it.
                    case FinMessageResult.MustChangePin:
                        nOnlineBankingResult = FinOnlineBankingResult.Failed;
			            nRetryCount = 0;
                        break;
                    // The bank has moved the user to a new login. The contact takes over the new
                    // IDs, the retry count is left alone, and the next pass logs in under them.
                    // The result stays Failed unless a later pass succeeds.
                    case FinMessageResult.NewUserID:
                        nOnlineBankingResult = FinOnlineBankingResult.Failed;
                        aContact.UserID = m_sNewUserID;
                        aContact.DefaultCustID = m_sNewDefaultCustID;
                        break;
                    case FinMessageResult.ErrorTanProcess:

						// The banks TAN process configuration has probably
						// changed. Choose the TAN process again and retry.

                        if (!_ChooseTanProc(aContact))
                        {
                            // The user has disallowed all TAN procedures.
                            nRetryCount = 0;
                        }
                        break;
                    // A wrong PIN is never retried automatically, because each retry would use up
                    // another PIN try at the bank. _InitDialog has already cleared the stored PIN.
                    case FinMessageResult.ErrorPin:
                        nRetryCount = 0;
                        break;
                    // The bank rejected the customer system ID or signature ID. After the reset,
                    // NeedCustSysID becomes true and the next pass runs Anonymous to fetch a new
                    // ID.
                    case FinMessageResult.ErrorCustSysID:
                    case FinMessageResult.ErrorSignatureID:
                        aContact.ResetCustSysID();
                        break;
                    case FinMessageResult.ErrorProcPrepVersion:
                        // Toggles between procedure preparation versions 2 and 3. Example: a
                        // rejected 2 becomes 3, and any other value becomes 2. The choice is
                        // stored on the contact so later dialogs start with it.
                        int nVersion = (m_aDialog.ProcPreparationVersion == 2) ?
							3 : 2;
                        m_aDialog.ProcPreparationVersion = nVersion;
                        aContact["ProcPreparationVersion"] = nVersion.ToString();
                        break;
                    case FinMessageResult.Error:
                        // A generic error on a Standard dialog that used a customer system ID may
                        // mean the bank dropped that ID, so the ID is reset and one more anonymous
                        // round is tried. Any other generic error stops the loop.
                        if ((nDialogType == FinDialogType.Standard) &&
							(aContact.CustSysStat != 0))
                        {
                            // maybe bank cleared our customer system ID...
                            aContact.ResetCustSysID();
                        }
                        else
                        {
                            nRetryCount = 0;
                        }
                        break;
                    default:
                        break;
                    }
                }
            }
			catch (Exception exc)
			{
                m_aDocket.TraceAppendLine(exc.ToString());
				m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
				nOnlineBankingResult = FinOnlineBankingResult.Failed;
			}
			finally
			{
				// On success the dialog stays open and belongs to the caller, who must end it with
				// TermDialog or AbortDialog. On any other result it is disposed here, which also
				// releases the contact if _CreateDialog authenticated it.
				if (nOnlineBankingResult != FinOnlineBankingResult.Success)
				{
					_DisposeDialog();
				}
			}

            // This sends an extra SEPA account info order inside the open dialog when the UPD
            // lacks SEPA data. Its result is ignored, so BeginDialog still reports Success if this
            // order fails.
            if ((nDialogType == FinDialogType.Standard) && 
				(nOnlineBankingResult == FinOnlineBankingResult.Success) &&
				(aContact.UPD != null) && !aContact.UPD.HaveAllSepaInfos)
            {
                // The UPD doesn't contain all SEPA informations. Try to
                // send an early HKSPA/HKCSB message.

                FinSepaAcctInfoBuilder aSepaAcctInfoBuilder =
                    aContact.SepaAcctInfoBuilder;
                if ((aSepaAcctInfoBuilder != null) && aSepaAcctInfoBuilder.IsSupported)
                {
                    FinSepaAcctInfo aSepaAcctInfo =
                        aSepaAcctInfoBuilder.Build(null, 0, null);
                    SendOrder(aSepaAcctInfo, false);
                }
            }

			return nOnlineBankingResult;
        }

        /// <summary>
        /// Closes the current dialog.
        /// </summary>
        public void TermDialog()
        {
            if (m_aDialog != null)
            {
                _TermDialog();
                _DisposeDialog();
            }
        }

        /// <summary>
        /// Aborts the current dialog and disposes some resources.
        /// </summary>
        public void AbortDialog()
        {
            if (m_aDialog != null)
            {
                m_aDialog.CancelDialog();
                _DisposeDialog();
            }
        }

        //----------------------------------------------------------------------
        // order execution methods:

		/// <summary>
		/// Sends a FinTS/HBCI order to the bank.
		/// </summary>
		/// <param name="aOrder">
		/// A FinOrder which describes the order. This includes the inputs and
		/// outputs of the order. The aOrder object is also used to relay the
		/// return code from the bank and can be queried for specific return
		/// codes for this order type.
		/// </param>
		/// <param name="fTanRequired">
		/// Specify True if a TAN is required to authorise this order, otherwise
		/// False. If the order requires a TAN but False is specified, execution
		/// of the order on the bank's server could fail.
		/// </param>
		public FinOnlineBankingResult SendOrder(FinOrder aOrder,
			bool fTanRequired)
        {
			FinMessage aMessage = null;

			// Clears the TAN segment from any earlier order, so callers such as _TanListEnable
			// only see an m_aTan that this call built.
			m_aTan = null;

			try
			{
				if (fTanRequired)
				{
					// A TAN-protected order needs an open dialog; SendOrder reads the contact from
					// m_aDialog without a null check.
					FinContact aContact = m_aDialog.Contact;
					int nSecFunc = aContact.SecurityFunction;

					// Security functions 900 to 997 select a two-step (indexed) TAN procedure. Any
					// other value takes the single-TAN path, which sends the order without a TAN
					// when the bank's BPD allow no TAN length.
					if ((nSecFunc >= 900) && (nSecFunc <= 997))
					{
						// indexed TAN process is selected

						aMessage = _ExecuteOrderWithIndexedTan(
							aContact, aOrder, nSecFunc);
					}
					else
					{
						// classic TAN or none

						aMessage = _ExecuteOrderWithClassicTan(
							aContact, aOrder);
					}

					// A null message means the user cancelled the TAN or TAN medium prompt, no TAN
					// medium was chosen, or the classic path found that the BPD allow no TAN. All
					// of these are reported as Cancelled, not Failed.
					if (aMessage == null)
					{
						// User cancelled TAN input or TAN medium selection
						return FinOnlineBankingResult.Cancelled;
					}
				}
				else
				{
					m_aDocket.Append(FinDocketIcon.SendRecv,
						"Nachricht senden...");
					aMessage = m_aDialog.ExecuteOrder(aOrder, null);
				}
			}
			catch (FinCommServiceException xCommService)
			{
                m_aDocket.TraceAppendLine(xCommService.ToString());
				m_aDocket.Append(FinDocketIcon.Fatal,
					GetCommErrorMessage(xCommService));
				return FinOnlineBankingResult.Failed;
			}
			catch (FinSecurityException xSecurity)
			{
                m_aDocket.TraceAppendLine(xSecurity.ToString());
				m_aDocket.Append(FinDocketIcon.Fatal,
					GetSecurityErrorMessage(xSecurity));
				return FinOnlineBankingResult.Failed;
			}
			catch (Exception exc)
			{
                m_aDocket.TraceAppendLine(exc.ToString());
				m_aDocket.Append(FinDocketIcon.Fatal,
					exc.Message);
				return FinOnlineBankingResult.Failed;
			}

            _AppendMessageResponse(aMessage);

			// The order's own status decides the result. A message that was sent and answered is
			// still Failed if the bank rejected this order.
			if (!aOrder.Success)
			{
				return FinOnlineBankingResult.Failed;
			}

			return FinOnlineBankingResult.Success;
        }

        //----------------------------------------------------------------------
        // private dialog handling methods:

        /// <summary>
        /// Authenticates the contact's security medium if needed and creates
        /// the dialog object.
        /// </summary>
        private FinOnlineBankingResult _CreateDialog(FinContact aContact)
        {
            try
            {
                if (aContact.SecurityMediaType != FinSecurityMediaType.None)
                {
                    if ((aContact.SecurityMedia == null) ||
                        (aContact.SecurityMedia.State !=
                        FinSecurityMediaState.Authenticated))
                    {
                        // Only passphrase mistakes are retried: the user is shown a warning and
                        // asked again. Every other failure ends with Failed, and a cancel ends
                        // with Cancelled. There is no count limit here; a limit can only come from
                        // the credential manager or from the medium blocking itself.
                        for (; ;)
                        {
                            FinAuthenticateResult nAuthRes =
                                m_aCredentialManager.AuthenticateContact(aContact);
                            if (nAuthRes == FinAuthenticateResult.Success)
                            {
                                // Records that this object authenticated the medium, so
                                // _DisposeDialog releases the contact. A medium that was already
                                // authenticated before this call is left for its owner to release.
                                m_fMustReleaseContact = true;
                                break;
                            }
                            if (nAuthRes == FinAuthenticateResult.Cancelled)
                            {
                                return FinOnlineBankingResult.Cancelled;
                            }

                            string sMgs =
                                GetAuthenticateResultMessage(nAuthRes,
                                aContact.SecurityMediaType);
                            m_aDocket.Append(FinDocketIcon.Error, sMgs);

                            if ((nAuthRes != FinAuthenticateResult.BadPassphrase)
                                && (nAuthRes != FinAuthenticateResult.WrongPassphrase)
                                && (nAuthRes != FinAuthenticateResult.WrongPassphraseOneTryLeft)
                                && (nAuthRes != FinAuthenticateResult.WrongPassphraseTwoTriesLeft)
                                && (nAuthRes != FinAuthenticateResult.WrongPassphraseThreeTriesLeft))
                            {
                                return FinOnlineBankingResult.Failed;
                            }

                            try
                            {
                                // The MessageBox needs a UI thread. If it throws, for example in a
                                // non-interactive process, the retry loop ends with Failed instead
                                // of asking again forever.
                                MessageBox.Show(sMgs, "HBCI/FinTS Sicherheit",
                                MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            catch
                            {
                                return FinOnlineBankingResult.Failed;
                            }
                        }
                    }
                }

                // The dialog is created only after authentication has succeeded. If this
                // constructor or the product settings throw, the catch below releases the contact,
                // even if it was authenticated before this call.
                m_aDialog = new FinDialog(aContact);
                if (m_sProductName != null)
                {
                    m_aDialog.ProductName = m_sProductName;
                }
                if (m_sProductVersion != null)
                {
                    m_aDialog.ProductVersion = m_sProductVersion;
                }

                return FinOnlineBankingResult.Success;
            }
            catch (FinSecurityException xSecurity)
            {
                aContact.Release();
                m_aDocket.TraceAppendLine(xSecurity.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal,
                    GetSecurityErrorMessage(xSecurity));
                return FinOnlineBankingResult.Failed;
            }
            catch (Exception exc)
            {
                aContact.Release();
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
                return FinOnlineBankingResult.Failed;
            }
        }

        /// <summary>
        /// Initialises the current dialog with the regular identification
        /// handshake.
        /// </summary>
        private FinOnlineBankingResult _InitDialog(
			string sCustID, FinDialogType nDialogType,
			out FinMessageResult nInitMsgResult)
        {
            FinOnlineBankingResult nOnlineBankingResult =
                FinOnlineBankingResult.Failed;

            nInitMsgResult = FinMessageResult.Error;
            FinContact aContact = m_aDialog.Contact;

            // retrieve the PIN first
            string sPin = null;
            // Only PIN/TAN contacts need a PIN, and only for non-anonymous dialogs. A null PIN
            // means the user cancelled, and no message is sent to the bank.
            if (aContact.IsPinTan &&
				((nDialogType & FinDialogType.AnyAnonymous) == FinDialogType.None))
            {
                sPin = m_aCredentialManager.GetPin(aContact);
                if (sPin == null)
                {
                    return FinOnlineBankingResult.Cancelled;
                }
            }

            try
            {
                FinMessage aInitRes = m_aDialog.InitDialog(nDialogType, sCustID,
					sPin, null);
                _AppendMessageResponse(aInitRes);
                _AppendBankNotices();

                m_fMustChangePin = aInitRes.MustChangePin;
                m_sNewUserID = aInitRes.NewUserID;
                m_sNewDefaultCustID = aInitRes.NewDefaultCustID;

                nInitMsgResult = aInitRes.EvaluateMessageResult();

                switch (nInitMsgResult)
                {
                case FinMessageResult.Success:
                    if ((nDialogType & FinDialogType.AnyAnonymous) ==
						FinDialogType.None)
                    {
                        m_aCredentialManager.ApproveStoredPin(aContact);
                    }
                    nOnlineBankingResult = FinOnlineBankingResult.Success;
                    break;
                // These results count as Success here so the dialog outcome reaches BeginDialog's
                // switch. The flags read from the response have already been stored in the fields
                // above.
                case FinMessageResult.MustChangePin:
                case FinMessageResult.NewUserID:
                    // Not a failure, the caller must handle it
                    nOnlineBankingResult = FinOnlineBankingResult.Success;
                    break;
                case FinMessageResult.ErrorPin:
                    // The bank rejected the PIN, so the stored PIN is removed and the user is
                    // asked again next time.
                    m_aCredentialManager.ClearStoredPin(aContact);
                    break;
                case FinMessageResult.Error:
					// Acquisition of dialog timed out or server error.
					// Invalidate the stored PIN. This ensures that the PIN is
					// asked for eventually but limits the loss of PIN tries
					// after multiple timeouts.
					m_aCredentialManager.DisputeStoredPin(aContact);
                    break;
                }
            }
            catch (FinCommServiceException xCommService)
            {
                m_aDocket.TraceAppendLine(xCommService.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal,
                    GetCommErrorMessage(xCommService));
            }
            catch (FinSecurityException xSecurity)
            {
                m_aDocket.TraceAppendLine(xSecurity.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal,
                    GetSecurityErrorMessage(xSecurity));
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
                m_aDocket.Append(FinDocketIcon.Fatal, exc.Message);
            }

            // On every non-success, including exceptions, the dialog is ended here, so callers
            // only close it themselves when this returns Success.
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                _TermDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Terminates the currently active dialog.
        /// </summary>
        private void _TermDialog()
        {
			if (m_aDialog.State == FinDialogState.Online)
			{
				try
				{
					// A logoff is sent only if the dialog has a customer system ID or the contact
					// needs none. CancelDialog in the finally block always puts the dialog
					// offline, even if the logoff fails; that failure is ignored.
					if ((m_aDialog.Contact.CustSysStat == 0) ||
						(m_aDialog.Contact.CustSysID != null))
					{
						m_aDocket.Append(FinDocketIcon.SendRecv,
							"Abmeldung senden...");
						m_aDialog.TermDialog();
					}
				}
				catch
				{
				}
				finally
				{
					m_aDialog.CancelDialog();
				}
			}
        }

        /// <summary>
        /// Disposes the FinDialog object as needed.
        /// </summary>
        private void _DisposeDialog()
        {
            if (m_aDialog != null)
            {
                // The flag is cleared before Release, so a second dispose call cannot release the
                // contact twice.
                if (m_fMustReleaseContact)
                {
                    m_fMustReleaseContact = false;
                    m_aDialog.Contact.Release();
                }

                m_aDialog.Dispose();
                m_aDialog = null;
            }

            // The cached TAN media list belongs to one dialog and is dropped together with it.
            m_vTanMedias = null;
        }

        /// <summary>
        /// Executes an order with classic TAN (or none).
        /// </summary>
        private FinMessage _ExecuteOrderWithClassicTan(
			FinContact aContact, FinOrder aOrder)
        {
            // bank is requiring no TAN?
            if ((aContact.BPD == null) || (aContact.BPD.MaxLenTan == 0))
            {
                return null;
            }

            string sTan = m_aCredentialManager.GetTan(aContact, null, null);
            if (sTan == null)
            {
                // cancelled
                return null;
            }

            m_aDocket.Append(FinDocketIcon.SendRecv, "Nachricht senden...");
            return m_aDialog.ExecuteOrder(aOrder, sTan);
        }

        /// <summary>
        /// Executes an order with indexed TAN.
        /// </summary>
        private FinMessage _ExecuteOrderWithIndexedTan(
			FinContact aContact, FinOrder aOrder, int nSecFunc)
        {
            FinMessage aMsg = null;
            FinTanInfo aTanInfo = new FinTanInfo();
            FinTanBuilder aTanBuilder = aContact.TanBuilder;
            FinTanProcessParameters aTanProc =
                aTanBuilder.FindTanProcessParameters(nSecFunc);

            // chosing a TAN medium:
            string sTanMediaName;
            // When the procedure needs a TAN medium name, a missing choice is only an error if
            // more than one medium is active. With one or no active medium, the order goes out
            // with an empty or remembered name.
            if (aTanProc.TanMediaNameReqd)
            {
                sTanMediaName = _ChooseTanMedia(aContact);
                if ((aTanProc.ActiveTanMediaCount > 1) &&
					string.IsNullOrEmpty(sTanMediaName))
                {
                    m_aDocket.Append(
						FinDocketIcon.Error, "Kein TAN-Medium ausgewählt!");
                    return null;
                }
                aTanInfo.TanMediaName = sTanMediaName;
            }

            // procedure dependant part of the TAN process:

            if (aTanProc.TanProcess == 1)
            {
                m_aTan = aTanBuilder.Build(aTanProc, aOrder, 1, aTanInfo, false);
                m_aDocket.Append(FinDocketIcon.SendRecv, "Nachricht senden...");
                aMsg = m_aDialog.ExecuteOrder(m_aTan, null);

                FinChallengeInfo aChallengeInfo = m_aTan.ChallengeInfo;
                // If the bank gives no challenge or rejects the TAN segment, the first response is
                // returned as it is and no TAN is asked for.
                if (m_aTan.Success && (aChallengeInfo != null))
                {
                    _AppendMessageResponse(aMsg);
                    m_aDocket.Append(FinDocketIcon.None, aTanProc.ChallengeLabel +
                        ": " + aChallengeInfo.Challenge);

                    string sTan = m_aCredentialManager.GetTan(
                        aContact, aTanProc, aChallengeInfo);
                    if (sTan == null)
                    {
                        return null;
                    }

                    m_aDocket.Append(FinDocketIcon.SendRecv, "TAN senden...");
                    aMsg = m_aDialog.ExecuteOrder(aOrder, sTan);
                }
            }
            else if (aTanProc.TanProcess == 2)
            {
                m_aDocket.Append(FinDocketIcon.SendRecv, "Nachricht senden...");
                FinChallengeInfo aChallengeInfo;
                aMsg = m_aDialog.ExecuteOrderWithTanInfo(aOrder,
                    ref aTanInfo, out aChallengeInfo);

                if (aMsg.Success && (aChallengeInfo != null))
                {
                    _AppendMessageResponse(aMsg);
                    m_aDocket.Append(FinDocketIcon.None, aTanProc.ChallengeLabel +
                        ": " + aChallengeInfo.Challenge);

                    string sTan = m_aCredentialManager.GetTan(
                        aContact, aTanProc, aChallengeInfo);
                    if (sTan == null)
                    {
                        return null;
                    }

                    // aTanInfo was filled in by ExecuteOrderWithTanInfo through the ref parameter,
                    // so the second step refers back to the order the bank has already registered.
                    m_aTan = aTanBuilder.Build(aTanProc, aOrder, 2, aTanInfo, false);

                    m_aDocket.Append(FinDocketIcon.SendRecv, "TAN senden...");
                    aMsg = m_aDialog.ExecuteOrder(m_aTan, sTan);
                }
            }
            else
            {
                // Only TAN process variants 1 and 2 are handled. Any other variant throws, and
                // SendOrder catches this and reports Failed.
                throw new NotSupportedException(
                    "TAN-Prozessvariante nicht unterstützt!");
            }

			return aMsg;
        }

        /// <summary>
        /// Performs PIN change at a bank.
        /// </summary>
        private FinOnlineBankingResult _ChangePin(FinContact aContact)
        {
            FinChangePinBuilder aChangePinBuilder =
				new FinChangePinBuilder(aContact);
            if (!aChangePinBuilder.IsSupported)
            {
                return FinOnlineBankingResult.Failed;
            }

            m_aDocket.Append(FinDocketIcon.SendRecv, "PIN-Änderung...");

            FinMessageResult nInitMsgResult;
            FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.Standard, out nInitMsgResult);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

			FinCredential aCredential = new FinCredential();
			aCredential.Heading = "PIN-Änderung";
			aCredential.Prompt =
				"Ihre Online-Banking-PIN wird geändert."
				+ " Geben Sie bitte eine neue PIN für den angezeigten"
				+ " Bankzugang ein und klicken Sie auf [OK].";
			aCredential.InputLabel = "Neue PIN:";
			aCredential.InputMinLength = aContact.PassphraseMinLength;
			aCredential.InputMaxLength = aContact.PassphraseMaxLength;
			aCredential.SecretLabel = "PIN wiederholen:";
			aCredential.SecretMinLength = aContact.PassphraseMinLength;
			aCredential.SecretMaxLength = aContact.PassphraseMaxLength;
			aCredential.Options = FinCredentialFlags.RepeatInput
				| FinCredentialFlags.Input | FinCredentialFlags.InputMask
				| FinCredentialFlags.Secret | FinCredentialFlags.SecretMask;

			if (!m_aCredentialManager.GetCredential(aContact, aCredential))
            {
                _TermDialog();
                return FinOnlineBankingResult.Cancelled;
            }

			// Clears the PIN values from the credential object as soon as the new PIN has been
			// copied out of it.
			string sNewPin = aCredential.SecretValue;
			aCredential.SecretValue = null;
			aCredential.InputValue = null;

            FinOrder aOrder = aChangePinBuilder.Build(sNewPin);
            nOnlineBankingResult =
                SendOrder(aOrder, aChangePinBuilder.TanRequired);

            // The stored PIN is replaced only when the bank accepted the order. Either way the
            // cached PIN is cleared below, so the next login asks for the PIN again.
            if (aOrder.Success)
            {
                m_aDialog.ChangePin(sNewPin);
                m_fMustChangePin = false;
				nOnlineBankingResult = FinOnlineBankingResult.Success;
            }
            else
            {
                m_aDocket.Append(FinDocketIcon.Fatal,
                    "PIN-Änderung fehlgeschlagen!");
                m_aDocket.Append(FinDocketIcon.Fatal,
                    "Alte PIN ist weiterhin gültig!");
				nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }

            m_aCredentialManager.ClearStoredPin(aContact);

            _TermDialog();

			return nOnlineBankingResult;
        }

        /// <summary>
        /// Requests bank keys. Sends an anonymous HKIBS request and receives an
        /// anonymous HKISA response containg the bank's current keys. The bank
        /// keys are installed into the current dialog.
        /// </summary>
        private FinOnlineBankingResult _InitBankKeys(FinContact aContact)
        {
            m_aDocket.Append(FinDocketIcon.SendRecv, "Bankschlüssel abholen...");

            FinMessageResult nInitMsgResult;
            FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.InitBankKey, out nInitMsgResult);

            // If the key request failed, each procedure version set in the medium's bit mask is
            // tried in turn, lowest first, skipping versions the BPD do not support. Example: a
            // mask of 0b1010 tries versions 2 and then 4. This search only runs when the current
            // version is not listed as supported.
            if (nOnlineBankingResult == FinOnlineBankingResult.Failed)
            {
                // attempt another security procedure version:

                IFinSecurityMedia aSecurityMedia = aContact.SecurityMedia;
                if ((aSecurityMedia != null) && (aContact.BPD != null))
                {
                    FinSecurityMethodParam aSecurityMethodParam =
                        aContact.BPD.SecurityMethodParam;
                    if ((aSecurityMethodParam != null) &&
                        !aSecurityMethodParam.IsSupported("RDH",
						aContact.SecurityProcVersion))
                    {
                        int nVersionSet = aSecurityMedia.GetSecurityProcVersionSet(
							aContact);

                        for (int i = 0; i < 32; i++)
                        {
                            int nMask = 1 << i;
                            int nProcVersion = i + 1;

                            if (((nVersionSet & nMask) != 0) && 
								aSecurityMethodParam.IsSupported("RDH",
                                nProcVersion))
                            {
                                aContact.SecurityProcVersion = nProcVersion;

                                nOnlineBankingResult =
                                    _InitDialog(null, FinDialogType.InitBankKey,
                                    out nInitMsgResult);

                                if (nOnlineBankingResult ==
									FinOnlineBankingResult.Success)
                                {
                                    break;
                                }
                            }
                        }
                    }
                }
            }

            // A failed _InitDialog has already ended the dialog, so it is ended here only on
            // success.
            if (nOnlineBankingResult == FinOnlineBankingResult.Success)
            {
                _TermDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Generates new keys and submits the new keys' public keys.
        /// </summary>
        private FinOnlineBankingResult _InitUserKeys(FinContact aContact)
        {
            IFinSecurityMedia aSecurityMedia = aContact.SecurityMedia;
            FinSecurityProfile aSecurityProfile = aContact.SecurityProfile;

            int nSecurityProcVersion = aSecurityProfile.SecurityProcVersion;
            // The key length is capped by the profile, the medium, the bank ciphering key and a
            // fixed 256. Example: profile 2048, medium 1024, bank key 768 gives 256.
            int nKeyLength = System.Math.Min(
				aSecurityProfile.MaxKeyLength, aSecurityMedia.MaxKeyLength);

            // user keys must not be longer than the bank's keys.

            FinSecureKey aBankCipheringKey =
                aContact.GetBankKey(FinSecureKeyType.BankCipheringKey);

            if (aBankCipheringKey != null)
            {
                nKeyLength = System.Math.Min(nKeyLength, aBankCipheringKey.KeyLength);
            }

            if (nKeyLength > 256) // limit, because some banks don't
            {                    // support longer keys
                nKeyLength = 256;
            }

            // Existing keys on the medium are reused, and new ones are generated only when none
            // exists. Key number and version 999 are passed to ObtainKey as they stand.
            FinSecureKey aSignatureKey = aSecurityMedia.ObtainKey(
                aContact, FinSecureKeyType.UserAuthenticationKey, 999, 999);
            if (aSignatureKey == null)
            {
                m_aDocket.Append(FinDocketIcon.None,
                    "Signaturschlüssel wird erzeugt...");
                aSignatureKey = aSecurityMedia.GenerateKey(
                    aContact, FinSecureKeyType.UserAuthenticationKey,
                    nKeyLength, nSecurityProcVersion, 1);
            }
            aContact.UpdatePublicUserKey(aSignatureKey);

            FinSecureKey aCipheringKey = aSecurityMedia.ObtainKey(
                aContact, FinSecureKeyType.UserCipheringKey, 999, 999);
            if (aCipheringKey == null)
            {
                m_aDocket.Append(FinDocketIcon.None,
                    "Chiffrierschlüssel wird erzeugt...");
                aCipheringKey = aSecurityMedia.GenerateKey(
                    aContact, FinSecureKeyType.UserCipheringKey,
                    nKeyLength, nSecurityProcVersion, 1);
            }

            // For procedure versions above 1, each key's number is set to that version; version 1
            // keys keep the number they already have.
            if ((nSecurityProcVersion > 1) &&
                (aSignatureKey.KeyNumber != nSecurityProcVersion))
            {
                aSignatureKey.KeyNumber = nSecurityProcVersion;
            }
            if ((nSecurityProcVersion > 1) &&
                (aCipheringKey.KeyNumber != nSecurityProcVersion))
            {
                aCipheringKey.KeyNumber = nSecurityProcVersion;
            }

            m_aDocket.Append(FinDocketIcon.SendRecv,
                "Kundenschlüssel übermitteln...");

            FinMessageResult nInitMsgResult;
            FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.InitUserKey, out nInitMsgResult);

            if (nOnlineBankingResult == FinOnlineBankingResult.Success)
            {
                _TermDialog();
            }

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Changes the keys, using old keys to authenticate. New keys are
        /// also submitted to the security medium.
        /// </summary>
        private FinOnlineBankingResult _KeyChange(
			FinContact aOldContact, FinContact aNewContact,
			IFinSecurityMedia aNewSecMedia, FinSecurityProfile aNewSecProf)
        {
            IFinSecurityMedia aOldSecMedia = aOldContact.SecurityMedia;
            FinSecurityProfile aOldSecProf = aOldContact.SecurityProfile;

            FinSecureKey oOldSignatureKey = aOldSecMedia.ObtainKey(aOldContact,
                FinSecureKeyType.UserAuthenticationKey, 999, 999);
            if (oOldSignatureKey == null)
            {
                return FinOnlineBankingResult.Failed;
            }

            FinSecureKey oOldCipheringKey = aOldSecMedia.ObtainKey(aOldContact,
                FinSecureKeyType.UserCipheringKey, 999, 999);
            if (oOldCipheringKey == null)
            {
                return FinOnlineBankingResult.Failed;
            }

            int nKeyLength = System.Math.Min(aNewSecProf.MaxKeyLength,
				aNewSecMedia.MaxKeyLength);

            // Note that the bank ciphering key is read from the new security medium, using the old
            // contact.
            FinSecureKey aBankCipheringKey = aNewSecMedia.ObtainKey(
				aOldContact, FinSecureKeyType.BankCipheringKey, 999, 999);
            if (aBankCipheringKey != null)
            {
                nKeyLength = System.Math.Min(nKeyLength,
					aBankCipheringKey.KeyLength);
            }

            // The key version goes up by one only when the procedure version stays the same. When
            // the profile changes, the new keys start again at version 1.
            int nOldKeyVersion = 1;
            int nCipOldKeyVersion = 1;
            if (aOldSecProf.SecurityProcVersion ==
				aNewSecProf.SecurityProcVersion)
            {
                nOldKeyVersion = oOldSignatureKey.KeyVersion + 1;
                nCipOldKeyVersion = oOldCipheringKey.KeyVersion + 1;
            }

            m_aDocket.Append(
				FinDocketIcon.None, "Neuer Signaturschlüssel wird erzeugt...");
            FinSecureKey aNewSignatureKey = aNewSecMedia.GenerateKey(
				aNewContact, FinSecureKeyType.UserAuthenticationKey,
				nKeyLength, aNewSecProf.SecurityProcVersion, nOldKeyVersion);

            m_aDocket.Append(
				FinDocketIcon.None, "Neuer Chiffrierschlüssel wird erzeugt...");
            FinSecureKey aNewCipheringKey = aNewSecMedia.GenerateKey(
				aNewContact, FinSecureKeyType.UserCipheringKey,
				nKeyLength, aNewSecProf.SecurityProcVersion, nCipOldKeyVersion);

            m_aDocket.Append(FinDocketIcon.SendRecv,
                "Schlüsseländerung senden...");

            FinMessageResult nInitMsgResult;
            FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.KeyChange, out nInitMsgResult);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            FinMessage aChangeRes = m_aDialog.KeyChange(aNewSignatureKey,
                aNewCipheringKey, aNewSecProf);
            _AppendMessageResponse(aChangeRes);

            _TermDialog();

            // New keys are made active on the medium only after the bank accepts the change. If
            // the bank rejects it, they stay in whatever state GenerateKey left them.
            if (aChangeRes.Success)
            {
                aNewSecMedia.ElevateKey(aNewContact,
                    aNewSignatureKey, FinSecureKeyState.Active);

                aNewSecMedia.ElevateKey(aNewContact,
                    aNewCipheringKey, FinSecureKeyState.Active);
            }

			if (!aChangeRes.Success)
			{
				return FinOnlineBankingResult.Failed;
			}

			return FinOnlineBankingResult.Success;
        }

        /// <summary>
        /// Performs a HKSPA/HKCSB order.
        /// </summary>
        private FinOnlineBankingResult _UpdateSepaAcctInfos(FinContact aContact)
        {
            FinSepaAcctInfoBuilder aSepaAcctInfoBuilder = aContact.SepaAcctInfoBuilder;
            if ((aSepaAcctInfoBuilder == null) || !aSepaAcctInfoBuilder.IsSupported)
            {
                return FinOnlineBankingResult.Failed;
            }

            m_aDocket.Append(FinDocketIcon.SendRecv,
                "SEPA-Informationen abholen...");

            FinMessageResult nInitMsgResult;
            FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.Standard, out nInitMsgResult);

            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            FinSepaAcctInfo aSepaAcctInfo = aSepaAcctInfoBuilder.Build(null, 0, null);
            nOnlineBankingResult = SendOrder(aSepaAcctInfo, false);

            _TermDialog();
            return nOnlineBankingResult;
        }

        /// <summary>
        /// Performs a FinTanMediaList order.
        /// </summary>
        private FinOnlineBankingResult _TanMediaList(FinContact aContact)
        {
            m_aDocket.Append(FinDocketIcon.SendRecv,
                "Verfügbare TAN-Medien abrufen...");

            FinMessageResult nInitMsgResult;
			FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.Standard, out nInitMsgResult);
			if (nOnlineBankingResult != FinOnlineBankingResult.Success)
			{
				return nOnlineBankingResult;
			}

            FinTanProcessParameters aTanProc = m_aDialog.TanProcess;
            if (aTanProc != null)
            {
                string sTanMediaClass = aTanProc.GetTanMediaClass();
                nOnlineBankingResult = _TanMediaListOrder(aContact, sTanMediaClass);
            }
            else
            {
                m_aDocket.Append(FinDocketIcon.Info, "Kein TAN-Verfahren verfügbar!");
                nOnlineBankingResult = FinOnlineBankingResult.Failed;
            }

            _TermDialog();

			return nOnlineBankingResult;
		}

        /// <summary>
        /// Activates a new TAN list by sending the card number and a valid TAN from the new
        /// TAN list (card). Does everything that's required.
        /// </summary>
        private FinOnlineBankingResult _TanListEnable(FinContact aContact)
        {
            FinTanListEnableBuilder aTanListEnableBuilder = new FinTanListEnableBuilder(aContact);
            if (!aTanListEnableBuilder.IsSupported)
            {
                return FinOnlineBankingResult.Failed;
            }

            m_aDocket.Append(FinDocketIcon.SendRecv, "TAN-Liste aktivieren...");

            FinMessageResult nInitMsgResult;
            FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.Standard, out nInitMsgResult);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            FinTanBuilder aTanBuilder = null;
            FinTanProcessParameters aTanProc = null;

            int nSecFunc = aContact.SecurityFunction;
            if ((nSecFunc >= 900) && (nSecFunc <= 997))
            {
                // indexed TAN process is selected

                aTanBuilder = aContact.TanBuilder;
                if ((aTanBuilder != null) && aTanBuilder.IsSupported)
                {
                    aTanProc = aTanBuilder.FindTanProcessParameters(nSecFunc);
                }
            }

            bool fTanRequired;
            bool fTanReqd = aTanListEnableBuilder.TanListTanReqd;
            fTanRequired = fTanReqd;

            // For TAN processes other than 1, the user is not asked for the new list's TAN up
            // front; it is asked for after the order, against the challenge the bank returns.
            if (fTanReqd && (aTanProc != null))
            {
                // Special handling for TAN process variations:
                if (aTanProc.TanProcess != 1)
                {
                    fTanRequired = false;
                }
            }

            string sTanListNo = null;
            string sTan = null;

            // The non-short-circuit | has the same result as || here because both sides are plain
            // bool values.
            if (aTanListEnableBuilder.TanListNoReqd | fTanRequired)
            {
                // query credentials from user:
                FinCredential aCredential = new FinCredential();
                FinCredentialFlags nCredentialOptions = FinCredentialFlags.None;
                aCredential.Heading = "TAN-Liste aktivieren";
                aCredential.Prompt = "Ihre neue TAN-Liste wird jetzt aktiviert."
                    + " Geben Sie dazu bitte die erforderlichen Informationen aus"
                    + " Ihrer neuen TAN-Liste ein und klicken Sie [OK].";
                if (aTanListEnableBuilder.TanListNoReqd)
                {
                    aCredential.InputLabel = "TAN-Listennummer:";
                    nCredentialOptions |= FinCredentialFlags.Input;
                }
                if (fTanRequired)
                {
                    aCredential.SecretLabel = "Neue TAN:";
                    nCredentialOptions |= FinCredentialFlags.Secret;
                    if (aTanProc != null)
                    {
                        aCredential.SecretMaxLength = aTanProc.MaxTanLength;
                        if (aTanProc.TanFormat == 1)  // numeric?
                        {
                            nCredentialOptions |= FinCredentialFlags.SecretNumeric;
                        }
                    }
                    else if (aContact.BPD != null)
                    {
                        aCredential.SecretMaxLength = aContact.BPD.MaxLenTan;
                    }
                }
                aCredential.Options = nCredentialOptions;

                if (m_aCredentialManager.GetCredential(aContact, aCredential))
                {
                    if (aTanListEnableBuilder.TanListNoReqd)
                    {
                        sTanListNo = aCredential.InputValue;
                    }
                    if (fTanRequired)
                    {
                        sTan = aCredential.SecretValue;
                    }
                }
                else
                {
                    nOnlineBankingResult = FinOnlineBankingResult.Cancelled;
                }
            }

            if (nOnlineBankingResult == FinOnlineBankingResult.Success)
            {
                FinOrder aOrder = null;
                aOrder = aTanListEnableBuilder.Build(sTanListNo, sTan);

                nOnlineBankingResult = SendOrder(aOrder, aTanListEnableBuilder.TanRequired);
                if (nOnlineBankingResult == FinOnlineBankingResult.Success)
                {
                    if (!aOrder.Success)
                    {
                        nOnlineBankingResult = FinOnlineBankingResult.Failed;
                    }
                    else
                    {
                        // The follow-up step runs only if SendOrder went through the indexed TAN
                        // path and left an m_aTan with a challenge. Its response is logged, but it
                        // does not change the method's result.
                        if (fTanReqd && !fTanRequired && (m_aTan != null) &&
                            (m_aTan.ChallengeInfo != null) &&
                            (m_aTan.ChallengeInfo.Challenge != null) &&
                            (m_aTan.TanInfo != null))
                        {
                            FinCredential aCredential = new FinCredential();
                            aCredential.Heading = aTanProc.Name;
                            aCredential.SecretLabel = "Neue TAN:";
                            aCredential.Options = FinCredentialFlags.Secret;
                            string sChallenge = m_aTan.ChallengeInfo.Challenge;
                            // A challenge longer than 4 characters is shown to the user as it is.
                            // A shorter one is treated as the index of a TAN on the new list and
                            // wrapped in a prompt.
                            if (sChallenge.Length > 4)
                            {
                                aCredential.Prompt = sChallenge;
                            }
                            else
                            {
                                aCredential.Prompt = string.Format(
                                    "Bitte geben Sie die TAN \"{0}\" aus der neuen TAN-Liste"
                                    + " ein.", sChallenge);
                            }
                            aCredential.SecretMaxLength = aTanProc.MaxTanLength;
                            if (aTanProc.TanFormat == 1)  // numeric?
                            {
                                aCredential.Options |= FinCredentialFlags.SecretNumeric;
                            }

                            if (!m_aCredentialManager.GetCredential(aContact, aCredential))
                            {
                                nOnlineBankingResult = FinOnlineBankingResult.Cancelled;
                            }
                            else
                            {
                                string sTan2 = aCredential.SecretValue;
                                FinTan aTan2 = aTanBuilder.Build(aTanProc,
                                    aOrder, 2, m_aTan.TanInfo, false);

                                m_aDocket.Append(FinDocketIcon.SendRecv,
                                    "Neue TAN wird gesendet...");
                                FinMessage aMsg = m_aDialog.ExecuteOrder(aTan2, sTan2);

                                _AppendMessageResponse(aMsg);
                            }
                        }
                    }
                }
            }

            _TermDialog();

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Revokes a PIN block.
        /// </summary>
        private FinOnlineBankingResult _RevokePinBlock(FinContact aContact)
        {
            FinRevokePinBlockBuilder aRevokePinBlockBuilder =
				new FinRevokePinBlockBuilder(aContact);
            if (!aRevokePinBlockBuilder.IsSupported)
            {
                return FinOnlineBankingResult.Failed;
            }

            m_aDocket.Append(FinDocketIcon.SendRecv, "PIN-Sperre aufheben...");

            FinMessageResult nInitMsgResult;
            FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.Standard, out nInitMsgResult);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

            FinOrder aOrder = aRevokePinBlockBuilder.Build();
            nOnlineBankingResult =
                SendOrder(aOrder, aRevokePinBlockBuilder.TanRequired);

            _TermDialog();

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Synchronises a TAN generator.
        /// </summary>
        private FinOnlineBankingResult _TanGeneratorSync(FinContact aContact)
        {
            FinTanGeneratorSyncBuilder aTanGeneratorSyncBuilder =
				new FinTanGeneratorSyncBuilder(aContact);
            if (!aTanGeneratorSyncBuilder.IsSupported)
            {
                return FinOnlineBankingResult.Failed;
            }

			// query ATC and TAN from user:

			int aATC;
			string sTAN;

			FinCredential aCredential = new FinCredential();
			aCredential.Heading = "TAN-Generator synchronisieren";
			aCredential.Prompt = "Für die Synchronisierung werden der ATC"
				 + " (Application Transaction Counter) und"
				 + " die zugehörige TAN benötigt."
				 + " Halten Sie dazu die TAN-Taste am Gerät"
				 + " für min. 3 Sekunden gedrückt."
				 + " Drücken Sie dann die TAN-Taste erneut.";
			aCredential.InputLabel = "ATC:";
			aCredential.SecretLabel = "TAN:";
			aCredential.Options = 
				FinCredentialFlags.Input
				| FinCredentialFlags.InputNumeric
				| FinCredentialFlags.Secret;

            if (!m_aCredentialManager.GetCredential(aContact, aCredential))
            {
                return FinOnlineBankingResult.Cancelled;
            }

			// An ATC that is empty or not a number parses to -1 and the method fails before any
			// dialog is opened with the bank.
			aATC = FinUtil.TryParseInt32(aCredential.InputValue, -1);
			sTAN = aCredential.SecretValue;

            if (aATC < 0)
			{
                return FinOnlineBankingResult.Failed;
            }

            m_aDocket.Append(FinDocketIcon.SendRecv, "TAN-Generator synchronisieren...");

            FinMessageResult nInitMsgResult;
            FinOnlineBankingResult nOnlineBankingResult =
                _InitDialog(null, FinDialogType.Standard, out nInitMsgResult);
            if (nOnlineBankingResult != FinOnlineBankingResult.Success)
            {
                return nOnlineBankingResult;
            }

			string sCardNo = null;
			string sCardSeqNo = null;

            if (aTanGeneratorSyncBuilder.CardNumberReqd ||
				aTanGeneratorSyncBuilder.CardSequenceNumberReqd)
            {
				// Card details come from the first active TAN medium of class G. The list is
				// fetched inside the current dialog only if it has not been cached yet.
				if (m_vTanMedias == null)
				{
					_TanMediaListOrder(aContact, "G");
				} 

                if (m_vTanMedias == null)
                {
                    return FinOnlineBankingResult.Failed;
                }
				FinTanMedia aTanMedia =
					_FindFirstTanMedia("G", FinTanMediaStatus.Active);
				if (aTanMedia == null)
                {
                    return FinOnlineBankingResult.Failed;
                }
					
				if (aTanGeneratorSyncBuilder.CardNumberReqd)
                {
                    sCardNo = aTanMedia.CardNumber;
                }
                if (aTanGeneratorSyncBuilder.CardSequenceNumberReqd)
                {
                    sCardSeqNo = aTanMedia.CardSequenceNumber;
                }
				if ((aTanGeneratorSyncBuilder.CardNumberReqd && (sCardNo == null)) ||
					(aTanGeneratorSyncBuilder.CardSequenceNumberReqd && (sCardSeqNo == null)))
                {
					return FinOnlineBankingResult.Failed;
                }
            }

            FinOrder aOrder = aTanGeneratorSyncBuilder.Build(
                aATC, sTAN, sCardNo, sCardSeqNo);
            nOnlineBankingResult = SendOrder(aOrder, aTanGeneratorSyncBuilder.TanRequired);

            _TermDialog();

            return nOnlineBankingResult;
        }

        /// <summary>
        /// Queries updated bank access data i.e. the bank's FinTS server address and its
        /// FinTS version from the web server at BankInfoURL.
        /// </summary>
        private bool _GetNewestBankAccessData(FinContact aContact)
        {
            // The lookup runs at most once per contact, because NewestBankAccessData is set after
            // a successful download. A failed download leaves the flag unset, is only traced, and
            // is tried again on the next call.
            if (aContact.NewestBankAccessData || aContact.NoAutoUpdateAccessData)
            {
                return false;
            }
            string sUrl = BankInfoURL;
            if (string.IsNullOrEmpty(sUrl))
            {
                return false;
            }

            m_aDocket.Append(FinDocketIcon.SendRecv, "Aktualisiere Bankzugangsdaten...");

            bool fUpdated = false;

            try
            {
                WebClient aWebClient = new WebClient();
                UriBuilder aUri = new UriBuilder(sUrl);
                // The bank code is added to the query as it is, without URL encoding.
                aUri.Query = "bankCode=" + aContact.BankCode + "&format=XML";
                string sResponse = aWebClient.DownloadString(aUri.Uri);

                XmlDocument aDoc = new XmlDocument();
                // With no resolver, the downloaded XML cannot make LoadXml fetch external entities
                // or DTDs.
                aDoc.XmlResolver = null;
                aDoc.LoadXml(sResponse);

                XmlElement aRootElem = aDoc.DocumentElement;
                XmlElement aElem;

                aElem = aRootElem["bankCode"];
                if (aElem != null)
                {
                    string sInnerText = aElem.InnerText;
                    if (!string.IsNullOrEmpty(sInnerText) && (sInnerText != aContact.BankCode))
                    {
                        aContact.BankCode = sInnerText;
                        fUpdated = true;
                    }
                }

                // PIN/TAN contacts take the HTTPS URL element, and all other contacts take the
                // TCP/IP host name element. Empty or unchanged values leave the contact as it is.
                if (aContact.IsPinTan)
                {
                    aElem = aRootElem["url"];
                    if (aElem != null)
                    {
                        string sInnerText = aElem.InnerText;
                        if ((sInnerText != null) && (sInnerText != "") &&
                            (aContact.CommAddress != sInnerText))
                        {
                            aContact.SetCommService(FinCommService.Https, sInnerText, null);
                            fUpdated = true;
                        }
                    }
                }
                else
                {
                    aElem = aRootElem["hostName"];
                    if (aElem != null)
                    {
                        string sInnerText = aElem.InnerText;
                        if ((sInnerText != null) && (sInnerText != "") &&
                            (aContact.CommAddress != sInnerText))
                        {
                            aContact.SetCommService(FinCommService.TcpIp, sInnerText, null);
                            fUpdated = true;
                        }
                    }
                }

                aElem = aRootElem["hbciVersion"];
                if (aElem != null)
                {
                    // A missing or non-numeric version parses to 0 and is ignored.
                    int nFinTsVer = FinUtil.TryParseInt32(aElem.InnerText, 0);
                    if ((nFinTsVer > 0) && (aContact.FinTSVersion != nFinTsVer))
                    {
                        aContact.FinTSVersion = nFinTsVer;
                        fUpdated = true;
                    }
                }

                aContact.NewestBankAccessData = true;
            }
            catch (Exception exc)
            {
                m_aDocket.TraceAppendLine(exc.ToString());
            }

            return fUpdated;
        }

        /// <summary>
        /// Appends a message response to the transaction protocol.
        /// </summary>
        private void _AppendMessageResponse(FinMessage aMessage)
        {
            FinStatusSegment aStatusSegment = aMessage.StatusSegment;
            if (aStatusSegment != null)
            {
                _AppendStatusSegment(aStatusSegment, "HIRMG", 3000);
            }

            foreach (FinStatusSegment aOrphanStatusSegment in
				aMessage.OrphanStatusSegments)
            {
                _AppendStatusSegment(aOrphanStatusSegment, null, 3000);
            }

            foreach (FinOrder aOrder in aMessage.Orders)
            {
                if (aOrder.StatusSegment != null)
                {
                    _AppendStatusSegment(aOrder.StatusSegment,
                        aOrder.OrderType, aOrder.StatusThreshold);
                }
            }
        }

        /// <summary>
        /// Appends all FinStatus rows in the specified status segment to the
        /// transaction protocol.
        /// </summary>
        private void _AppendStatusSegment(FinStatusSegment aStatusSegment,
            string sOrderType, int nThreshold)
        {
            foreach (FinStatus aResult in aStatusSegment)
            {
                int nCode = aResult.Code;

                // Some known informational codes are hidden for each segment type, and everything
                // from HKSPA is dropped. The remaining entries are logged only when their code is
                // at or above the threshold; the message-level and orphan entries use 3000.
                if (sOrderType == "HIRMG")
                {
                    if ((nCode == 1060) || (nCode == 3060) || (nCode == 9050))
                        continue;
                }
                else if (sOrderType == "HKVVB")
                {
                    if ((nCode < 100) || (nCode == 1040) || (nCode == 1050) ||
                        (nCode == 3050) || (nCode == 3920))
                        continue;
                }
                else if (sOrderType == "HKIDN")
                {
                    if ((nCode < 100) || (nCode == 3920))
                        continue;
                }
                else if (sOrderType == "HKISA")
                {
                    if (nCode < 100)
                        continue;
                }
                else if (sOrderType == "HKSPA")
                {
                    // Ignore HKSPA reponse completely
                    continue;
                }

                if (nCode >= nThreshold)
                {
                    m_aDocket.Append(_GetIconForStatusCode(nCode),
						aResult.ToString());
                }
            }
        }

        /// <summary>
        /// Appends all bank notices in the IRMS segments in the current
        /// dialog response to the transaction protocol.
        /// </summary>
        private void _AppendBankNotices()
        {
            foreach (FinSegment aSegment in m_aDialog.BankNotices)
            {
                // Element 2 of each notice is logged with the Info icon and element 3 with no
                // icon.
                string sString = aSegment.GetStringElement(2, 1);
                _AppendBankNoticeString(FinDocketIcon.Info, sString);
                sString = aSegment.GetStringElement(3, 1);
                _AppendBankNoticeString(FinDocketIcon.None, sString);
            }
        }

        /// <summary>
        /// Appends a single bank notice text to the transaction protocol.
        /// </summary>
        private void _AppendBankNoticeString(FinDocketIcon nIcon, string sBankNotice)
        {
            if ((sBankNotice != null) && (sBankNotice != ""))
            {
                // Splitting on both \r and \n produces empty entries for CRLF endings; those are
                // skipped below.
                string[] arrLines = sBankNotice.Split(new char[] { '\r', '\n' });
                foreach (string sLine in arrLines)
                {
                    if ((sLine != null) && (sLine != ""))
                    {
                        m_aDocket.Append(nIcon, sLine);
                    }
                }
            }
        }

        /// <summary>
        /// Returns an appropriate icon for a FinStatus.Code value.
        /// </summary>
        private static FinDocketIcon _GetIconForStatusCode(int nStatusCode)
        {
            // Codes of 9000 and above are errors, 1000 to 8999 are shown as information, and codes
            // below 1000 count as success.
            if (nStatusCode >= 9000)
            {
                return FinDocketIcon.Error;
            }
            if (nStatusCode >= 1000)
            {
                return FinDocketIcon.Info;
            }
            return FinDocketIcon.Success;
        }

        /// <summary>
        /// Chooses a TAN medium by name. If necessary, queries
        /// m_aTanMediaForm - if any - for the TAN medium. Otherwise the first
        /// TAN medium from the list is chosen.
        /// </summary>
        /// <param name="aContact"></param>
        /// <returns>
        /// The name of the TAN medium, or null if no TAN medium was chosen.
        /// </returns>
        private string _ChooseTanMedia(FinContact aContact)
        {
            FinTanMedia aTanMedia = null;
            string sTanMediaName = aContact.TanMediaName;
            // This needs an open dialog with a TAN process; a null TanProcess throws here.
            string sTanMediaClass = m_aDialog.TanProcess.GetTanMediaClass();

            if (m_vTanMedias == null)
            {
                _TanMediaListOrder(aContact, sTanMediaClass);
            } 

            // With no list available, the remembered name is used as it is, even though it was not
            // checked against the bank.
            if ((m_vTanMedias == null) || (m_vTanMedias.Length == 0))
            {
                return sTanMediaName;
            }

            // select the previously remebered TAN medium, if still known
            if (sTanMediaName != null)
            {
                aTanMedia = _FindTanMedia(sTanMediaName);
                if (aTanMedia != null)
                {
                    return aTanMedia.TanMediaName;
                }
                else
                {
 		            sTanMediaName = null;
                    aContact.TanMediaName = null;
                }
            }
             
            // Exactly one active medium is picked automatically. Two or more active media reset
            // the index to -1, so the form is asked. Without a form, the first list entry is used,
            // whatever its status.
            int nIndex = -1;
            for (int i = 0; i < m_vTanMedias.Length; i++)
            {
                FinTanMediaStatus nStatus = m_vTanMedias[i].TanMediaStatus;
                if ((nStatus == FinTanMediaStatus.Active) || (nStatus ==
                    FinTanMediaStatus.ActiveFollowupCard))
                {
                    if (nIndex >= 0)
                    {
                        nIndex = -1;
                        break;
                    }
                    nIndex = i;
                }
            }

            if ((nIndex < 0) && (m_aTanMediaForm == null))
            {
                nIndex = 0;
            }

            if (nIndex >= 0)
            {
                aTanMedia = m_vTanMedias[nIndex];
            }
            else
            {
                aTanMedia = m_aTanMediaForm.GetTanMedia(
                    m_aDocket, aContact, m_vTanMedias);
            }
            sTanMediaName = (aTanMedia != null) ? aTanMedia.TanMediaName : null;
            return sTanMediaName;
        }

        /// <summary>
        /// Performs the bank access required to obtain a list of TAN media.
        /// List is saved in m_vTanMedias.
        /// </summary>
        private FinOnlineBankingResult _TanMediaListOrder(
			 FinContact aContact, string sTanMediaClass)
        {
            // The cache is cleared first, so a failed or unsupported request leaves m_vTanMedias
            // null and callers can tell that from an empty list.
            m_vTanMedias = null;
            FinTanMediaListBuilder aTanMediaListBuilder = new FinTanMediaListBuilder(aContact);
            if (!aTanMediaListBuilder.IsSupported)
            {
                return FinOnlineBankingResult.Failed;
            }
            FinTanMediaList aTanMediaList = aTanMediaListBuilder.Build(
                FinTanMediaType.All, sTanMediaClass);
            FinOnlineBankingResult nOnlineBankingResult = SendOrder(aTanMediaList, false);
            if (nOnlineBankingResult == FinOnlineBankingResult.Success)
            {
                m_vTanMedias = aTanMediaList.TanMedias;
            }
            return nOnlineBankingResult;
        }

        /// <summary>
        /// Finds the first TAN medium with the specified TAN media class and
        /// status in the list obtained by _TanMediaListOrder().
        /// </summary>
        /// <param name="sTanMediaClass">
        /// The class of TAN media to look for or null if the class should be
        /// ignored.
        /// </param>
        /// <param name="nStatus">
        /// Status of TAN media to look for or Undefined if any TAN medium should be
        /// returned whatever its status.
        /// </param>
        private FinTanMedia _FindFirstTanMedia(string sTanMediaClass,
            FinTanMediaStatus nStatus)
        {
			if (m_vTanMedias == null)
			{
				return null;
			} 

            foreach(FinTanMedia aTanMedia in m_vTanMedias)
            {
                if ((sTanMediaClass == null) ||
                    (aTanMedia.TanMediaClass == sTanMediaClass))
                {
                    if ((nStatus == FinTanMediaStatus.Undefined) ||
                        (aTanMedia.TanMediaStatus == nStatus))
                    {
                        return aTanMedia;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Finds a TAN medium in the list obtained by _TanMediaListOrder().
        /// </summary>
        /// <param name="sTanMediaName">
        /// The TAN medium name.
        /// </param>
        private FinTanMedia _FindTanMedia(string sTanMediaName)
        {
            if ((sTanMediaName == null) || (sTanMediaName == ""))
            {
                return null;
            }

			if (m_vTanMedias == null)
			{
				return null;
			} 

            foreach(FinTanMedia aTanMedia in m_vTanMedias)
            {
                if (aTanMedia.TanMediaName == sTanMediaName)
                {
                    return aTanMedia;
                }
            }
            return null;
        }

        /// <summary>
        /// Chooses a TAN procedure by querying m_aTanProcForm, or otherwise by
		/// choosing the default TAN procedure automatically.
        /// </summary>
		/// <returns>
		/// True on success, false if there were no allowed TAN procedures at all.
		/// </returns>
        private bool _ChooseTanProc(FinContact aContact)
        {
            FinTanProcInfo[] vTanProcInfo = FinTanProcInfo.FilterForUserSelection(
                FinTanProcInfo.GetAllowedTanProcs(aContact));

            if ((vTanProcInfo == null) || (vTanProcInfo.Length == 0))
            {
                m_aDocket.Append(FinDocketIcon.Fatal,
                    "Keine erlaubten TAN-Verfahren gefunden!");
                return false;
            }

            FinTanProcInfo aTanProcInfo = null;

            if (vTanProcInfo.Length == 1)
            {
                // just one procedure
                aTanProcInfo = vTanProcInfo[0];
            }
            else
            {
                int nSecFunc = aContact.SecurityFunction;
                // The contact's preselected function is only used when it differs from the
                // function the dialog is currently running with; otherwise the user or the default
                // chooses again.
                if (nSecFunc != m_aDialog.SecurityFunction)
                {
                    // try the preselected security function
                    foreach (FinTanProcInfo aEachTanProcInfo in vTanProcInfo)
                    {
                        if (aEachTanProcInfo.SecurityFunction == nSecFunc)
                        {
                            aTanProcInfo = aEachTanProcInfo;
                            break;
                        }
                    }
                }

                if (aTanProcInfo == null)
                {
					if (m_aTanProcForm == null)
					{
						// Without a selection form, the first allowed procedure is chosen
						// automatically.
						aTanProcInfo = vTanProcInfo[0];
					}
					else
					{
						// query the TAN procedure from the user
						aTanProcInfo = m_aTanProcForm.GetTanProc(
							m_aDocket, aContact, vTanProcInfo);
					}
                }
            }

            if (aTanProcInfo == null)
            {
                return false;
            }

            m_aDocket.Append(FinDocketIcon.Info,
                "Das TAN-Verfahren wird gewählt:");
            m_aDocket.Append(FinDocketIcon.Info, aTanProcInfo.Name);
            // The choice is stored on the contact, so the next dialog pass in BeginDialog uses it.
            aContact.SecurityFunction = aTanProcInfo.SecurityFunction;

			return true;
        }
    }
}
