using System;
using Galvira.Crypto;

namespace Galvira.FinTS.Online
{
	/// <summary>
	///		Data object used by the credential form.
	/// </summary>

	public class FinCredential
	{
		/// <summary>
		///		The options.
		/// </summary>

		public FinCredentialFlags	Options;

		/// <summary>
		///		The heading (for example "TAN required")
		/// </summary>

		public string				Heading;

		/// <summary>
		///		The hint (for example "Please enter your TAN and click [OK].")
		/// </summary>

		public string				Prompt;

		/// <summary>
		///		The label that describes the input field.
		/// </summary>

		public string				InputLabel;

		/// <summary>
		///		The actual input.
		/// </summary>

		public string				InputValue;

		/// <summary>
		///		The label that describes the secret field.
		/// </summary>
		
		public string				SecretLabel;
		
		/// <summary>
		///		The secret value (for example the HBCI PIN or TAN).
		/// </summary>

		public string				SecretValue;

		/// <summary>
		///		The minimum length for the input field.
		/// </summary>

		public int					InputMinLength;

		/// <summary>
		///		The maximum length for the input field.
		/// </summary>

		public int					InputMaxLength;

		/// <summary>
		///		The minimum length for the secret field.
		/// </summary>

		public int					SecretMinLength;
		
		/// <summary>
		///		The maximum length for the secret field.
		/// </summary>

		public int					SecretMaxLength;

		/// <summary>
		///		Whether to save the credential values.
		/// </summary>

		public string				SaveOption;

		/// <summary>
		///		Challenge string for HHDUC.
		/// </summary>

		public string				ChallengeHHDUC;

		/// <summary>
		///		HHDUC version used.
		/// </summary>

		public string				VersionHHDUC;

		/// <summary>
		///		The challenge matrix code sent by the bank.
		/// </summary>

		public byte[]				ChallengeMatrixCode;

	}

	/// <summary>
	///		Manages all HBCI credentials: PINs, passphrases, TANs, etc.
	/// </summary>

	public class FinCredentialManager
	{
		//------------ private fields ------------

		/// <summary>
		///		Name used to store the credentials for this application
		///		within the PIN file.
		/// </summary>

		private static string				g_sAppDomain = null;

		/// <summary>
		///		Whether the PIN file stores encrypted PINs, and if so,
		///		this property stores the encryption object that encrypts/decrypts
		///		PINs with the application's own password.
		/// </summary>

		private static CrySimpleCrypt		g_aAppCrypt = null;




		/// <summary>
		///		Sets the application domain name and password.
		/// </summary>
		/// <param name="sAppDomain">
		///		Unique name (typically a reverse domain-hostname
		///		like "com.example").
		///	</param>
		/// <param name="sAppPassword">
		///		Encryption password. If specified, the stored PIN information
		///		is encrypted with this password.
		/// </param>

		public static void SetAppCredentials (string sAppDomain, string sAppPassword)
		{
			// Process-wide static state: it applies to every manager instance and to StorePin.
			// Call it before any PIN storage.
			g_sAppDomain = sAppDomain;

			// A null password turns encryption off. PINs stored earlier with encryption are then
			// read back still encrypted.
			if (sAppPassword != null)
			{
				g_aAppCrypt = new CrySimpleCrypt();
				g_aAppCrypt.SetPassword (sAppPassword);
			}
			else
			{
				g_aAppCrypt = null;
			}
		}


		/// <summary>
		///		Sets the stored PIN for the contact.
		/// </summary>
		/// <param name="aContact">The contact.</param>
		/// <param name="sPin">The PIN.</param>

		public static void StorePin (FinContact aContact, string sPin)
		{
			// Without an app domain there is no key under which to store the PIN.
			if (g_sAppDomain == null)
			{
				throw new InvalidOperationException();
			}

			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			// Created without a form: SetStoredPin needs only the static settings, never the form.
			FinCredentialManager aMgr = new FinCredentialManager (null);

			aMgr.SetStoredPin (aContact, sPin);
		}

		//------------ protected fields ------------

		/// <summary>
		///		The credential form object.
		/// </summary>

		private IFinCredentialForm			m_aCredentialForm;


		/// <summary>
		///		The PIN cache used to store recently entered PINs without
		///		saving them to disk.
		/// </summary>

		private string						m_sPinCache;

		/// <summary>
		///		Time stamp of the cached PIN.
		/// </summary>

		private int							m_nPinAge;			

		/// <summary>
		///		The contact associated with a given PIN cache.
		/// </summary>

		private FinContact					m_aPinContact;

		//------------ constants ------------

		/// <summary>
		///		Milliseconds duration of PIN cache timeout (2 minutes).
		/// </summary>
		const int							PINCACHETIMEOUT = 2*60*1000;
		

		//------------ public methods ------------

		/// <summary>
		///		Creates a new instance of the FinCredentialManager class.
		/// </summary>
		/// <param name="aCredentialForm">The credential form.</param>

		public FinCredentialManager (IFinCredentialForm aCredentialForm)
		{
			m_aCredentialForm = aCredentialForm;
		}


		/// <summary>
		///		Retrieves the PIN associated with a contact's security medium.
		/// </summary>
		/// <param name="aContact">The contact.</param>
		/// <returns>The PIN or null if the operation was cancelled by the user.</returns>

		public virtual string GetPin (FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			FinCredential aCredential = new FinCredential();

			// try the PIN file

			string sPin = this.GetStoredPin (aContact);

			if (sPin != null)
			{
				return sPin;
			}

			// if we have a cached PIN, use that unless the timeout expired
			
			if (m_sPinCache != null)
			{
				// The subtraction stays correct across TickCount wrap-around because int
				// arithmetic wraps. Each hit restarts the timeout, so the cache lasts 2 minutes
				// after the last use, not after entry.
				if (m_aPinContact == aContact && System.Environment.TickCount - m_nPinAge < PINCACHETIMEOUT)
				{
					m_nPinAge = System.Environment.TickCount;
					return m_sPinCache;
				}
				
				// The cache is dropped when it has expired or belongs to another contact; one
				// manager caches one contact's PIN at a time.
				m_sPinCache = null;
			}

			// prepare a FinCredential object

			switch (aContact.SecurityMediaType)
			{
			case FinSecurityMediaType.None:
				aCredential.Heading = "Online-Banking-PIN erforderlich";
				aCredential.Prompt = "Bitte geben Sie die Online-Banking-PIN für den angezeigten Bankzugang ein und klicken Sie auf [OK].";
				aCredential.SecretLabel = "Online-Banking-PIN:";
				break;
			
			case FinSecurityMediaType.KeyFile:
				aCredential.Heading = "Passwort für Schlüsseldatei";
				aCredential.Prompt = "Bitte geben Sie das Passwort für die Schlüsseldatei ein und klicken Sie auf [OK].";
				aCredential.SecretLabel = "Passwort:";
				break;

			case FinSecurityMediaType.SmartCard:
				aCredential.Heading = "Chipkarten-PIN erforderlich";
				aCredential.Prompt = "Bitte geben Sie die Chipkarten-PIN ein und klicken Sie auf [OK].";
				aCredential.SecretLabel = "Chipkarten-PIN:";
				break;

			case FinSecurityMediaType.Void:
				aCredential.Heading = "Schlüsselpasswort erforderlich";
				aCredential.Prompt = "Bitte geben Sie das Schlüsselpasswort für den angezeigten Bankzugang ein und klicken Sie auf [OK].";
				aCredential.SecretLabel = "Passwort:";
				break;

			default:
				aCredential.Heading = "PIN erforderlich";
				aCredential.Prompt = "Bitte geben Sie die PIN für den angezeigten Bankzugang ein und klicken Sie auf [OK].";
				aCredential.SecretLabel = "PIN:";
				break;
			}

			aCredential.Options = FinCredentialFlags.Secret | FinCredentialFlags.SecretMask;

			aCredential.SecretMinLength = aContact.PassphraseMinLength;
			aCredential.SecretMaxLength = aContact.PassphraseMaxLength;
			
			if (aContact.PassphraseNumeric)
			{
				aCredential.Options |= FinCredentialFlags.SecretNumeric;
			}

			// invoke the credential form

			if (this.GetCredential (aContact, aCredential))
			{
				sPin = aCredential.SecretValue;
				// The PIN is cleared from the credential object so it stays only in the cache.
				aCredential.SecretValue = null;				// (just in case)

				// keep the PIN in memory for the next transaction

				m_nPinAge = System.Environment.TickCount;
				m_sPinCache = sPin;
				m_aPinContact = aContact;

				return sPin;
			}
			else
			{
				return null;
			}
		}


		/// <summary>
		///		Retrieves the TAN associated with a contact's security medium.
		/// </summary>
		/// <param name="aContact">The contact.</param>
		/// <param name="aTanProc">
		///		The TAN process object describing the TAN device.
		///		Can be null if the TAN device is unknown.
		/// </param>
		/// <param name="aChallengeInfo">
		///		The challenge info used to compute the TAN.
		///		Can be null if TAN challenge data is not available or unknown.
		/// </param>
		/// <returns>The TAN or null if the operation was cancelled by the user.</returns>

		public virtual string GetTan (FinContact aContact, FinTanProcessParameters aTanProc,
					FinChallengeInfo aChallengeInfo)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			// prepare FinCredential object

			FinCredential aCredential = new FinCredential();

			aCredential.SecretLabel = "TAN:";
			aCredential.Options = FinCredentialFlags.Secret;

			if (aTanProc != null && aChallengeInfo != null)
			{
				// short challenge: may be displayed within the message box!

				aCredential.Heading = aTanProc.Name;

				string sChallenge = aChallengeInfo.Challenge;
				
				// A challenge longer than 4 characters is shown as the whole prompt; a short one
				// is put into the standard sentence. This assumes Challenge is not null.
				if (sChallenge.Length > 4)
				{
					aCredential.Prompt = sChallenge;
				}
				else
				{
					aCredential.Prompt = String.Format ("Bitte geben Sie die TAN \"{0}\" ein.", sChallenge);
				}

				aCredential.SecretMaxLength = aTanProc.MaxTanLength;

				if (aTanProc.TanFormat == 1)		// numeric TAN
				{
					aCredential.Options |= FinCredentialFlags.SecretNumeric;
				}

				aCredential.ChallengeMatrixCode = aChallengeInfo.ChallengeMatrixCode;
				aCredential.ChallengeHHDUC = aChallengeInfo.ChallengeHHDUC;
				aCredential.VersionHHDUC = aTanProc.ZkaTanProcVersion;
			}
			else
			{
				// no challenge: TAN will be used to sign a transaction, for example
				// payment. we don't know the TAN device, so we suggest one in the
				// message box...

				aCredential.Heading = "TAN erforderlich";

				// Two bank codes get device instructions written for them; every other bank gets
				// the generic prompt.
				if (aContact.BankCode == "60050101")
				{
					aCredential.Prompt = "Verwendung des TAN-Generators: Mit Pfeiltaste einschalten. Taste 2drücken. Angezeigte TAN verwenden.";
				}
				else if (aContact.BankCode == "76030080")
				{
					aCredential.Prompt = "Verwendung des TAN-Generators: Zum Einschalten Pfeiltaste und Schloßsymbol gleichzeitig drücken. Bei Aufträgen mit Empfängerkonto Taste 2 drücken und die letzten sechs Stellen der Empfängerkontonummer eingeben. Bei Aufträgen ohne Empfängerkonto Taste 1 drücken. Angezeigte TAN verwenden.";
				} else {
					aCredential.Prompt = "Bitte geben Sie eine TAN ein.";
				}
							
				// Resets the options, so this path never sets the numeric flag.
				aCredential.Options = FinCredentialFlags.Secret;

				if (aContact.BPD != null)
				{
					aCredential.SecretMaxLength = aContact.BPD.MaxLenTan;
				}
			}
				
			// invoke the credential form
			
			if (this.GetCredential (aContact, aCredential))
			{
				return aCredential.SecretValue;
			}
			else
			{
				return null;
			}
		}


		/// <summary>
		///		Authenticates the security medium for a contact.
		/// </summary>
		/// <param name="aContact">The contact object with the security medium to authenticate.</param>
		/// <returns>The authentication result.</returns>

		public virtual FinAuthenticateResult AuthenticateContact (FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			FinAuthenticateResult nResult;

			// First prepare the security medium

			if (aContact.SecurityMediaType == FinSecurityMediaType.KeyFile)
			{
				// fail if the key file reference is missing
	
				if (aContact.SecurityMediaID == null || aContact.SecurityMediaID == "")
				{
					return FinAuthenticateResult.BadSecurityMediaID;
				}
				
				// The base FindKeyFile returns the ID unchanged; overrides may look up or ask for
				// the path.
				string sKeyFile = this.FindKeyFile (aContact.SecurityMediaID);

				// install the key file that's referenced by the contact...

				nResult = aContact.SelectSecurityMedia (sKeyFile);

				if (nResult != FinAuthenticateResult.Success)
				{
					return nResult;
				}
			}
			else if (aContact.SecurityMediaType == FinSecurityMediaType.SmartCard)
			{
				// ask for the card until it can be selected

				do
				{
					// Select is tried only once a media ID exists. Otherwise the user is prompted
					// and detection runs after OK. The loop ends only on success or cancel.
					if (aContact.SecurityMediaID != null)
					{
						nResult = aContact.SelectSecurityMedia();

						if (nResult == FinAuthenticateResult.Success)
						{
							break;
						}
					}

					FinCredential aCredential = new FinCredential();

					aCredential.Options = FinCredentialFlags.None;
					aCredential.Heading = "Chipkarte erforderlich";
					aCredential.Prompt = "Bitte legen Sie die Chipkarte für den Bankzugang \"" + aContact.ContactName + "\""
						+ "ein und klicken Sie dann auf [OK].";

					if (!this.GetCredential (aContact, aCredential))
					{
						// Releases the medium before returning Cancelled, so no card stays held.
						aContact.Release();
						return FinAuthenticateResult.Cancelled;
					}

					if (aContact.SecurityMediaID == null)
					{
						aContact.DetectSecurityMedia();
					}
				}
				while (true);
			}

			// Then authenticate the security medium

			nResult = FinAuthenticateResult.AuthenticateSecureNotSupported;

			string sPin = this.GetStoredPin (aContact);

			// PIN entry on the reader is used only when no PIN is stored, so a stored PIN always
			// goes through software authentication.
			if (sPin == null && aContact.CanAuthenticateSecure())
			{
				// if a card reader can be used, then we try to authenticate secure if we don't
				// have a stored PIN. Note that we first show a prompt (not a blocking form)
				// that tells the user what we're about to do.

				if (m_aCredentialForm != null)
				{
					m_aCredentialForm.ShowPromptAuthenticateSecure (aContact, "Bitte geben Sie jetzt die PIN am Chipkartenleser ein");
				}

				// Blocks until the reader finishes; the prompt shown above is closed straight
				// after, whatever the result.
				nResult = aContact.AuthenticateSecure();

				if (m_aCredentialForm != null)
				{
					m_aCredentialForm.HidePromptAuthenticateSecure (aContact, nResult);
				}

				if (nResult == FinAuthenticateResult.Cancelled)
				{
					// abort everything
					aContact.Release();
					return FinAuthenticateResult.Cancelled;
				}
			}
	
			// if the security medium cannot be authenticated securely, use the regular way:

			if (nResult == FinAuthenticateResult.AuthenticateSecureNotSupported)
			{
				// get the PIN (note that for devices with secure authentication this should not be necessary!)
								
				if (sPin == null)
				{
					sPin = this.GetPin (aContact);
				}

				if (sPin != null)
				{
					nResult = aContact.Authenticate (sPin);
					
					if (nResult == FinAuthenticateResult.Success)
					{
						// A PIN that works restarts the cache timeout.
						m_nPinAge = System.Environment.TickCount;
						this.ApproveStoredPin (aContact);
					}
					else
					{
						// if the PIN didn't work then forget it and possibly remove it from storage

						m_sPinCache = null;
						m_aPinContact = null;

						// Only errors that show the PIN itself is wrong erase the stored PIN.
						// Other failures just dispute it and keep the storage.
						if (nResult == FinAuthenticateResult.BadPassphrase
							|| nResult == FinAuthenticateResult.NoPassphrase
							|| nResult == FinAuthenticateResult.WrongPassphrase
							|| nResult == FinAuthenticateResult.WrongPassphraseNoTriesLeft
							|| nResult == FinAuthenticateResult.WrongPassphraseOneTryLeft
							|| nResult == FinAuthenticateResult.WrongPassphraseTwoTriesLeft
							|| nResult == FinAuthenticateResult.WrongPassphraseThreeTriesLeft)
						{
							this.ClearStoredPin (aContact);
						}
						else
						{
							this.DisputeStoredPin (aContact);
						}
					}
				}
				else
				{
					// A null PIN from GetPin means the user cancelled the prompt, so the medium is
					// released.
					aContact.Release();
					nResult = FinAuthenticateResult.Cancelled;
				}
			}

			return nResult;
		}


		/// <summary>
		///		Searches for the keyfile referenced by the security medium ID specified.
		///		If not found, this function may prompt the user to locate the file.
		/// </summary>
		/// <param name="sSecurityMediaID">The reference returned by <see cref="FinContact.SecurityMediaID"/>.</param>		
		/// <returns>The full path to the key file.</returns>

		public virtual string FindKeyFile (string sSecurityMediaID)
		{
			// The base version treats the media ID as the path itself.
			return sSecurityMediaID;
		}


		/// <summary>
		///		Displays the FinCredential object using the form instance associated with the
		///		manager object.
		/// </summary>
		/// <param name="aContact">The contact.</param>
		/// <param name="aCredential">The FinCredential object used to display the credential information.</param>
		/// <returns>True if the user clicked OK, false if the process was cancelled.</returns>

		public virtual bool GetCredential (FinContact aContact, FinCredential aCredential)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			if (m_aCredentialForm != null)
			{
				return m_aCredentialForm.GetCredential (aContact, aCredential);
			}
			else
			{
				// With no form there is no way to ask the user, so this counts as a cancel; PIN
				// and TAN requests then return null.
				return false;
			}
		}


		// ------ Security Media Authentication Functions -------

		/// <summary>
		///		Records a PIN as the new PIN for a contact.
		/// </summary>
		/// <param name="aContact">The PIN contact.</param>
		/// <param name="sPin">The next PIN to use.</param>

		public virtual void SetStoredPin (FinContact aContact, string sPin)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			if (g_sAppDomain != null)
			{
				if (sPin != null)
				{
					// Only non-null PINs are encrypted. Null is written as is, which clears the
					// entry.
					if (g_aAppCrypt != null)
					{
						sPin = g_aAppCrypt.Encrypt (sPin);
					}
				}

				// Stored under the key "<appdomain>_PIN", so separate applications keep separate
				// PINs on the same contact.
				aContact [g_sAppDomain + "_PIN"] = sPin;
			}
		}


		/// <summary>
		///		Retrieves the stored PIN for a contact.
		/// </summary>
		/// <param name="aContact">The contact.</param>
		/// <returns>The PIN or null if the manager refuses to store PINs.</returns>

		public virtual string GetStoredPin (FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			// first see if we have a runtime override:

			string sPin = aContact.PIN;

			if (sPin != null)
			{
				return sPin;
			}

			// otherwise retrieve the value from storage:

			if (g_sAppDomain != null)
			{
				sPin = aContact [g_sAppDomain + "_PIN"];
			
				if (sPin != null)
				{
					// decrypt

					if (g_aAppCrypt != null)
					{
						// Decrypts only when a password is set now. The result is wrong if the
						// settings differ from the ones used when the PIN was stored.
						sPin = g_aAppCrypt.Decrypt (sPin);
					}
				}
			}

			return sPin;
		}


		/// <summary>
		///		Called when a PIN has been successfully tested.
		/// </summary>
		/// <param name="aContact">The contact upon which the credential was tested.</param>

		public virtual void ApproveStoredPin (FinContact aContact)
		{
			// The base version only checks the argument; overrides can mark the PIN as confirmed.
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}
		}


		/// <summary>
		///		Removes a PIN or passphrase from storage.
		///		This is called when the access code failed to authenticate because
		///		the PIN is incorrect.
		/// </summary>
		/// <param name="aContact">The contact whose PIN to remove.</param>

		public virtual void ClearStoredPin (FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			// Clears the cache, the runtime override and the stored value, so the next GetPin asks
			// the user again.
			m_sPinCache = null;
			aContact.PIN = null;

			if (g_sAppDomain != null)
			{
				aContact [g_sAppDomain + "_PIN"] = null;
			}
		}


		/// <summary>
		///		Called when a PIN cannot be approved but incorrect or cannot be verified.
		///		Implement code to invalidate cached PINs or non-approved persistent
		///		PINs.
		/// </summary>
		/// <param name="aContact">The contact upon which the credential was under test.</param>

		public virtual void DisputeStoredPin (FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException();
			}

			// Only the memory cache is dropped; the stored PIN and the runtime override stay.
			m_sPinCache = null;
		}
	}
}
