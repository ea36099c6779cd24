/*
 * Administers stored bank contacts for a Windows Forms front end: creating, editing, importing,
 * deleting and synchronising them, changing PINs and passphrases, exchanging keys and producing
 * ini letters. Each instance works on one contact folder, an optional banks file and an optional
 * help provider, while the message box caption and the hide-accounts flag are static and shared by
 * every instance and every static helper. Online work is passed to the Galvira.FinTS.Forms script
 * classes. Operations that authenticate or open security media release the contact or media in
 * finally blocks, so the session does not stay open after the call.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.IO;
using System.Text;
using System.Reflection;

using Galvira.FinTS.Banks;


namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Most operations take the parent window and the contact to act on, check their preconditions
	/// by throwing, and report user-level problems through message boxes instead of exceptions.
	/// </summary>
	public class FinAdmin
	{
		/// <summary>
		/// The contact folder is required and is used by nearly every operation. The banks file may
		/// be null, in which case ProfileChange returns null without doing anything.
		/// </summary>
		public FinAdmin (IFinContactFolder aContactFolder, FinBanksFile aBanksFile)
		{
			if (aContactFolder == null)
			{
				throw new ArgumentNullException ();
			}
			

			m_aContactFolder = aContactFolder;
			m_aBanksFile     = aBanksFile;
		}


		/// <summary>
		/// Target of Add and Remove, and the collection searched by FindContactName and counted by
		/// ContactCount.
		/// </summary>
		private IFinContactFolder m_aContactFolder;

		/// <summary>
		/// Looked up by bank code in ProfileChange to find the server whose supported RDH versions
		/// are compared with the contact's.
		/// </summary>
		private FinBanksFile      m_aBanksFile;

		/// <summary>
		/// Optional. When it is set, each dialog opened here is given help with its own keyword;
		/// when it is null, the dialogs are shown without help.
		/// </summary>
		private HelpProvider      m_aHelpProvider;


		#region Operations


		// Sync.
		public void SyncContact (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}

			// The sync script does the online work; this wrapper only guards against a null
			// contact.
			Galvira.FinTS.Forms.FinScriptSyncContact.Execute (aParentWindow, aContact);
		}


		// Delete.
		public DialogResult DeleteContact (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}


			// The warning names the contact and its bank code. For key file contacts it adds a
			// sentence telling the user the key file itself stays on disk.
			string        text   = String.Format ("Der gespeicherte Bankzugang \"{0}\" mit der BLZ {1} wird" 
			                                    + " vollständig gelöscht.", aContact.ContactName, aContact.BankCode);

			if (aContact.SecurityMediaType == FinSecurityMediaType.KeyFile)
			{
				text += String.Format (" Die Schlüsseldatei \"{0}\" wird nicht gelöscht.", aContact.SecurityMediaID);
			}
			
			// Button2 (Cancel) is the default button, so pressing Enter does not delete the
			// contact. The result is returned so the caller can tell whether the contact was
			// removed.
			DialogResult  result = MessageBox.Show (text, g_sCaption, 
			                                        MessageBoxButtons.OKCancel, 
			                                        MessageBoxIcon.Warning, 
			                                        MessageBoxDefaultButton.Button2);

			if (result == DialogResult.OK)
			{
				// Only the folder entry is removed. The key file named by SecurityMediaID is not
				// touched.
				m_aContactFolder.Remove (aContact);
			}

			return result;
		}


		// Edit.
		public DialogResult EditContact (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}


			FinContactForm     aForm   = new FinContactForm ();

			// The static HideAccounts setting is applied to every contact form opened here.
			aForm.HideAccounts = g_fHideAccounts;

			if (m_aHelpProvider != null)
			{
				m_aHelpProvider.SetShowHelp (aForm, true);
				m_aHelpProvider.SetHelpKeyword (aForm, "FinContactForm");
			}
			
			// The modal dialog edits the passed contact. The form is disposed straight after it
			// closes, and the dialog result is passed on to the caller.
			DialogResult       result  = aForm.ShowDialog (aContact);
			aForm.Dispose ();  aForm = null;


			return result;
		}


		public FinContact NewContact (IWin32Window aParentWindow)
		{
			// Convenience overload that offers synchronisation after the wizard finishes.
			return NewContact (aParentWindow, true);
		}


		// New.
		public FinContact NewContact (IWin32Window aParentWindow, bool fSync)
		{
			// Ask the user for a new contact using the wizard.

			FinWizardNewContactForm  aForm   = new FinWizardNewContactForm (this);

			if (m_aHelpProvider != null)
			{
				m_aHelpProvider.SetShowHelp (aForm, true);
				m_aHelpProvider.SetHelpKeyword (aForm, "FinWizardForm");
			}

			// Stays null if the wizard is cancelled, so null tells the caller that nothing was
			// created.
			FinContact               aResult = null;

			if (aForm.ShowDialog () == DialogResult.OK)
			{
				aResult = aForm.Contact;
				
				// The new contact is always added, but synchronisation is skipped when the wizard
				// reports IniWait. In that state the bank must first release the keys after
				// receiving the signed ini letter, and the message that follows tells the user so.
				AddContact (aParentWindow, aResult, fSync && !aForm.IniWait);

				if (aForm.IniWait)
				{
					MessageBox.Show ("Die RSA-Schlüssel für Ihren neu angelegten Bankzugang müssen noch von der Bank frei geschalten werden."
					               + " Vergessen Sie nicht, hierfür den erstellten Ini-Brief unterschrieben an Ihre Bank zu senden."
					               + " Erst nachdem die Bank Ihren Ini-Brief erhalten und den RSA-Schlüssel frei geschalten hat, können Sie den"
					               + " Bankzugang synchronisieren und somit die Einrichtung abschließen.", g_sCaption, 
					                 MessageBoxButtons.OK, 
									 MessageBoxIcon.Information);
				}
			}
			
			// Disposed on both paths, after the wizard's Contact and IniWait values have been
			// read.
			aForm.Dispose ();
			return aResult;
		}


		// Add.
		public void AddContact (IWin32Window aParentWindow, FinContact aContact, bool fSync)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}

			// The contact is added before the sync question, so it stays in the folder whether the
			// user agrees to synchronise or cancels.
			m_aContactFolder.Add (aContact);

			// Asks only when synchronisation was requested and the contact is not already
			// synchronised. Cancelling the question leaves the contact unsynchronised.
			if (fSync   &&   !aContact.IsSynchronised)
			{
				if (MessageBox.Show ("Der neu angelegte Bankzugang wird jetzt online mit der Bank Synchronisiert." 
					               + " Im Rahmen der Synchronisierung werden die Kontodaten von der Bank abgerufen.", 
					                 g_sCaption, 
				                     MessageBoxButtons.OKCancel, 
				                     MessageBoxIcon.Information) == DialogResult.OK)
				{
					Galvira.FinTS.Forms.FinScriptSyncContact.Execute (aParentWindow, aContact);
				}
			}
		}


		public FinContact ImportContact (string sContactFileName)
		{
			// If Load throws, the exception reaches the caller and nothing is added to the folder.
			FinContact aNewContact = new FinContact ();
			aNewContact.Load (sContactFileName);
			m_aContactFolder.Add (aNewContact);
			return aNewContact;
		}


		/// <summary>
		/// Copies the user ciphering key and the user authentication key from the contact's key
		/// file into a new Void security media, then switches the contact over to that media. Only
		/// key file contacts are accepted; anything else throws ArgumentException.
		/// </summary>
		public void InternalizeKeyFile (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}
			if (aContact.SecurityMediaType != FinSecurityMediaType.KeyFile)
			{
				throw new ArgumentException ();
			}


			// Releases whatever the contact currently holds before its SecurityMedia is read and
			// authenticated.
			aContact.Release ();

			IFinSecurityMedia  aKeyFile = aContact.SecurityMedia;

			if (aKeyFile == null)
			{
				MessageBox.Show ("Für den gewählten Bankzugang ist das Sicherheitsverfahren nicht korrekt konfiguriert.",
				                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return;
			}
			
			FinSecurityMediaVoid  aMediaVoid = null;

			try                                                                                                 
			{
				// A null passphrase means the credential dialog was cancelled. The early return
				// still runs the finally block, and the contact keeps its key file media.
				string        sPassphrase = new Online.FinCredentialManager (new Forms.FinCredentialForm (aParentWindow)).GetPin (aContact);

				if (sPassphrase == null)
				{
					return;  // Cancelled by user
				}
				
				FinAuthenticateResult     result = aContact.Authenticate (sPassphrase);

				if (result != FinAuthenticateResult.Success)
				{
					MessageBox.Show (Online.FinOnlineBanking.GetAuthenticateResultMessage (result, aContact.SecurityMediaType), 
					                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return;
				}

				
				// The new media is created with the same passphrase, so the user keeps the same
				// password after the keys move.
				aMediaVoid = new FinSecurityMediaVoid (aContact);

				aMediaVoid.Create (null, null, sPassphrase);

				// Each key is stored only if the key file returns one. If one of the two is
				// missing, only the other is copied.
				FinSecureKey  aKey = aKeyFile.ObtainKey 
				                     (
				                          aContact, 
				                          FinSecureKeyType.UserCipheringKey, 
				                          999, 
				                          999
				                     );

				if (aKey != null)
				{
					aMediaVoid.StoreKey (aContact, aKey);
				}


				aKey = aKeyFile.ObtainKey 
				       (
				            aContact, 
				            FinSecureKeyType.UserAuthenticationKey, 
				            999,
				            999
				       );

				if (aKey != null)
				{
					aMediaVoid.StoreKey (aContact, aKey);
				}
			}

			finally
			{
				// Runs on every exit from the try, including cancel and failed authentication, so
				// both the new media and the contact are released.
				if (aMediaVoid != null)
				{
					aMediaVoid.Release ();
				}

				aContact.Release ();
			}

			// Reached only after successful authentication and copying. SecurityMediaID is cleared
			// because the Void media no longer refers to a file.
			aContact.SetSecurityMedia (FinSecurityMediaType.Void, null, null);

			aContact.SecurityMediaID = null;
		}


		// Pin: Ändern.
		public void ChangeMediaPin (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}
			if (aContact.SecurityMediaType == FinSecurityMediaType.None)
			{
				throw new InvalidOperationException ();
			}


			IFinSecurityMedia  aSecMedia = aContact.SecurityMedia;

			if (aSecMedia == null)
			{
				MessageBox.Show ("Für den gewählten Bankzugang ist das Sicherheitsverfahren nicht korrekt konfiguriert.",
				                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return;
			}
			// Media that do not set the CanChange flag are refused with a message before the media
			// is selected.
			if ((aSecMedia.PassphraseFlags & FinSecurityMediaPassphraseFlags.CanChange) == 0)
			{
				MessageBox.Show ("Das Passwort für das Sicherheitsmedium des gewählten Bankzugangs kann nicht geändert werden.",
				                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return;
			}

			
			string       sLoginMessage;

			try                                                                                                  
			{
				FinAuthenticateResult  result = aSecMedia.Select (aContact.SecurityMediaID);

				if (result != FinAuthenticateResult.Success)
				{
					MessageBox.Show (Online.FinOnlineBanking.GetAuthenticateResultMessage (result, aContact.SecurityMediaType), 
					                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return;
				}
					
				// Defaults to the smart card wording. The KeyFile and Void cases below replace it,
				// so the success message matches the media type.
				sLoginMessage = "Die Chipkarten-PIN wurde erfolgreich geändert.";

				
				// The result of this secure attempt is checked at the end unless it is
				// AuthenticateSecureNotSupported, in which case it is replaced by the result of
				// the form-based change.
				result = aSecMedia.ChangePassphraseSecure ();
				
				if (result == FinAuthenticateResult.AuthenticateSecureNotSupported)
				{
					FinChangePasswordForm  aForm = new FinChangePasswordForm ("PIN/Passwort ändern", true);

					if (m_aHelpProvider != null)
					{
						m_aHelpProvider.SetShowHelp (aForm, true);
						m_aHelpProvider.SetHelpKeyword (aForm, "FinChangePasswordForm");
					}

					// Length limits and the numeric-only flag come from the media, so the form can
					// check the new password before it is passed on.
					aForm.PasswordMinLength = aSecMedia.PassphraseMinLength;
					aForm.PasswordMaxLength = aSecMedia.PassphraseMaxLength;
					aForm.PasswordNumeric   = (aSecMedia.PassphraseFlags & FinSecurityMediaPassphraseFlags.Numeric) != 0;

					switch (aContact.SecurityMediaType)
					{
						case FinSecurityMediaType.KeyFile:
						{
							aForm.Heading            = "Passwort der Schlüsseldatei ändern";
							aForm.Prompt             = "Geben Sie das alte Passwort und zwei mal das neue gewünschte Passwort für die Schlüsseldatei ein und klicken Sie auf [OK].";
							aForm.OldPasswordLabel   = "Altes Passwort:";
							aForm.NewPasswordLabel   = "Neues Passwort:";
							sLoginMessage = "Das Passwort der Schlüsseldatei wurde erfolgreich geändert.";
							break;
						}

						case FinSecurityMediaType.SmartCard:
						{
							aForm.Heading            = "Chipkarten-PIN ändern";
							aForm.Prompt             = "Geben Sie die alte Chipkarten-PIN und zwei mal die neue gewünschte Chipkarten-PIN ein und klicken Sie auf [OK].";
							aForm.OldPasswordLabel   = "Alte Chipkarten-PIN:";
							aForm.NewPasswordLabel   = "Neue Chipkarten-PIN:";
							break;
						}

						case FinSecurityMediaType.Void:
						{
							aForm.Heading            = "Schlüsselpasswort ändern";
							aForm.Prompt             = "Bitte geben Sie das alte Passwort und zwei mal das neue gewünschte Passwort ein und klicken Sie auf [OK].";
							aForm.OldPasswordLabel   = "Altes Passwort:";
							aForm.NewPasswordLabel   = "Neues Passwort:";
							sLoginMessage = "Das Passwort wurde erfolgreich geändert.";
							break;
						}

						default:
						{
							// Only KeyFile, SmartCard and Void have wording. Any other media type
							// throws before the form is shown.
							throw new InvalidProgramException ();
						}
					}


					string     sOldPassword = null,
					           sNewPassword = null;
					
					DialogResult dialogResult = aForm.ShowDialog (aContact);
				
					if (dialogResult == DialogResult.OK)
					{
						sOldPassword = aForm.OldPassword;
						sNewPassword = aForm.NewPassword;
					}

					// The form's password properties are cleared before it is disposed, after
					// their values have been copied to local variables.
					aForm.OldPassword = null;
					aForm.NewPassword = null;
					aForm.Dispose ();  aForm = null;
					

					if (dialogResult != DialogResult.OK)
					{
						return;
					}
						
					// The old and new passwords go to the media together with the contact's
					// UserName entry.
					result = aSecMedia.ChangePassphrase (aContact["UserName"], sOldPassword, sNewPassword);

				}

				
				if (result != FinAuthenticateResult.Success)
				{
					MessageBox.Show (Online.FinOnlineBanking.GetAuthenticateResultMessage (result, aContact.SecurityMediaType), 
					                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return;
				}
			}
			finally
			{
				// Releases the media on every path, including the early returns after a failed
				// select or a cancelled form.
				aSecMedia.Release ();    aSecMedia = null;
			}
			
			// Shown only after a successful change, because every failure path returns before this
			// line.
			MessageBox.Show (sLoginMessage, g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Information);		
		}


		/// <summary>
		/// This method and the three after it accept only contacts whose media type is None, and
		/// throw InvalidOperationException for any other type before their script runs.
		/// </summary>
		public void ChangeOnlinePin (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}
			if (aContact.SecurityMediaType != FinSecurityMediaType.None)
			{
				throw new InvalidOperationException ();
			}

			Galvira.FinTS.Forms.FinScriptChangePin.Execute (aParentWindow, aContact);
		}


		public void TanListEnable (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}
			if (aContact.SecurityMediaType != FinSecurityMediaType.None)
			{
				throw new InvalidOperationException ();
			}


			Galvira.FinTS.Forms.FinScriptTanListEnable.Execute (aParentWindow, aContact);
		}


		public void RevokePinBlock (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}
			if (aContact.SecurityMediaType != FinSecurityMediaType.None)
			{
				throw new InvalidOperationException ();
			}


			Galvira.FinTS.Forms.FinScriptRevokePinBlock.Execute (aParentWindow, aContact);
		}


		public void TanGeneratorSync (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}
			if (aContact.SecurityMediaType != FinSecurityMediaType.None)
			{
				throw new InvalidOperationException ();
			}


			Galvira.FinTS.Forms.FinScriptTanGeneratorSync.Execute (aParentWindow, aContact);
		}


		/// <summary>
		/// Runs the user-key script only for RDH contacts. Other contacts return without any
		/// message.
		/// </summary>
		public void SubmitUserKeys (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact.IsRDH)
			{
				Galvira.FinTS.Forms.FinScriptInitUserKeys.Execute (aParentWindow, aContact);
			}

			return;
		}


		/// <summary>
		/// The key change script runs only when the contact is RDH and already synchronised;
		/// otherwise nothing happens.
		/// </summary>
		public void KeyChange (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact.IsRDH && aContact.IsSynchronised)
			{
				Galvira.FinTS.Forms.FinScriptKeyChange.Execute (aParentWindow, aContact);
			}
		}


		/// <summary>
		/// Moves an RDH contact to a newer RDH security profile through a wizard. Returns the
		/// changed contact, or null when the contact is not RDH or not synchronised, when there is
		/// no banks file or no server for its bank code, when no newer version exists, or when the
		/// wizard is cancelled.
		/// </summary>
		public FinContact ProfileChange (IWin32Window aParentWindow, FinContact aContact)
		{
			if (    !aContact.IsRDH
			    ||  !aContact.IsSynchronised
			   )
			{
				return null;
			}


			FinContact aResult = null;
						

			if (m_aBanksFile == null)
			{
				return null;
			}


			FinBanksServer aBankServer = m_aBanksFile.FindServer (aContact.BankCode);

			if (aBankServer == null)
			{
				return null;
			}

			
			// The bank server's offer is reduced to one RDH version. For example, if this returns
			// 10 and the contact already uses version 10, the user is told no change is possible
			// and null is returned.
			int        nRdhVersion = FinAdminUtil.ChooseRdhVersion (null, 300, null, aBankServer);

			if (nRdhVersion <= aContact.SecurityProcVersion)
			{
				MessageBox.Show (aParentWindow, 
				                 "Der Bankzugang verwendet bereits das beste von der Bank unterstützte" 
				               + " Sicherheitsprofil. Ein Wechsel des Sicherheitsprofils ist deshalb nicht möglich.", 
				                 g_sCaption, 
				                 MessageBoxButtons.OK, MessageBoxIcon.Information);

				return null;
			}


			FinSecurityProfile aSecurityProfile = new FinSecurityProfile ("RDH", nRdhVersion);


			FinWizardProfileChangeForm aForm = new FinWizardProfileChangeForm (this);
				
			if (aForm.ShowDialog (aContact, aSecurityProfile) == DialogResult.OK)
			{
				aResult = aForm.Contact;
			}

			
			aForm.Dispose ();


			// Synchronisation is offered after the wizard, but the changed contact is returned
			// whether or not the user agrees.
			if (aResult != null   &&   !aResult.IsSynchronised)
			{
				if (MessageBox.Show ("Der geänderte Bankzugang muss jetzt noch online mit der Bank Synchronisiert werden.", g_sCaption, 
				                     MessageBoxButtons.OKCancel, MessageBoxIcon.Information) == DialogResult.OK)
				{
					Galvira.FinTS.Forms.FinScriptSyncContact.Execute (aParentWindow, aResult);
				}
			}

			return aResult;
		}


		/// <summary>
		/// Authenticates, fetches the bank's keys through the init script, and then asks the user
		/// to confirm the fingerprint unless the keys are already active.
		/// </summary>
		public void RequestBankKeys (IWin32Window aParentWindow, FinContact aContact)
		{
			FinAuthenticateResult result = new Online.FinCredentialManager (new Forms.FinCredentialForm (aParentWindow)).AuthenticateContact (aContact);

			// Cancelled returns quietly. Any other failure is shown to the user before returning.
			if (result == FinAuthenticateResult.Cancelled)
			{
				return;
			}

			if (result != FinAuthenticateResult.Success)
			{
				MessageBox.Show (Online.FinOnlineBanking.GetAuthenticateResultMessage (result, aContact.SecurityMediaType), 
				                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return;
			}
			
			Galvira.FinTS.Forms.FinScriptInitBankKeys.Execute (aParentWindow, aContact);

			FinSecureKey  aKeyC = aContact.GetBankKey (FinSecureKeyType.BankCipheringKey),
			              aKeyA = aContact.GetBankKey (FinSecureKeyType.BankAuthenticationKey);

			// The keys count as accepted when the ciphering key exists and is active, and the
			// authentication key is either absent or active. For example, an active ciphering key
			// with no authentication key skips the prompt; a ciphering key that is not active
			// leads to the prompt.
			if (!(    (aKeyC != null  &&  aKeyC.KeyState == FinSecureKeyState.Active)
			       && (aKeyA == null  ||  aKeyA.KeyState == FinSecureKeyState.Active)))
			{
				byte[] s_vbFingerprint = null;

				// The authentication key's fingerprint is preferred. The ciphering key's
				// fingerprint is used only when there is no authentication key.
				if (aKeyA != null)
				{
					s_vbFingerprint = aKeyA.ComputeFingerprint (aContact.FingerprintHashAlgorithm);
				}
				else
                if (aKeyC != null)
				{
					s_vbFingerprint = aKeyC.ComputeFingerprint (aContact.FingerprintHashAlgorithm);
				}

				if (s_vbFingerprint != null)
				{
					string     s_Hash       = FormatFingerprint (s_vbFingerprint);
						
					// Button2 (Cancel) is the default button, so the keys are activated only if
					// the user explicitly clicks OK after comparing the hash with the bank's
					// figures. Any other answer deletes them.
					DialogResult hashResponse = MessageBox.Show 
					(
						aParentWindow, 
						       "Stimmt der folgende angezeigte Hash-Wert mit den Angaben Ihrer Bank überein?\r\n\r\n" + s_Hash 
						     + "\r\n\r\n" + "Klicken Sie auf [OK] wenn der angezeigte Hash-Wert korrekt ist um diese" 
						     + " Bankschlüssel zu akzeptieren. Klicken Sie auf [Abbrechen] um die abgeholten"
						     + " Bankschlüssel zu verwerfen.", 
						     "HBCI Bankschlüssel",
						     MessageBoxButtons.OKCancel,
						     MessageBoxIcon.None,
						     MessageBoxDefaultButton.Button2
					);
					
					if (hashResponse == DialogResult.OK)
					{
						aContact.ActivateBankKeys ();
					}
					else
					{
						aContact.DeleteBankKeys ();
					}
				}
			}

			aContact.Release ();
		}


		#endregion Operations


		/// <summary>
		/// Read by every message box in this class, static helpers included. It is changed only
		/// through DefaultCaption.
		/// </summary>
		private static string g_sCaption = "HBCI/FinTS Administrator";

		private const  string FINADMIN_DEFAULTCAPTION = "HBCI/FinTS Administrator";

		public static   string DefaultCaption
		{
			get { return g_sCaption; }
			set
			{
				// Null or an empty string restores the built-in caption rather than leaving
				// message boxes without a title.
				if (value == null || value == "")
				{
					g_sCaption = FINADMIN_DEFAULTCAPTION;
				}
				else
				{
					g_sCaption = value;
				}
			}
		}


		/// <summary>
		/// Applied to the contact form in EditContact. Being static, it affects every FinAdmin
		/// instance.
		/// </summary>
		private static bool g_fHideAccounts = false;

		public static bool HideAccounts
		{
			get { return g_fHideAccounts; }
			set { g_fHideAccounts = value; }
		}


		#region Attributes


		public IFinContactFolder ContactFolder
		{
			get { return m_aContactFolder; }
		}


		/// <summary>
		/// Counted by enumerating the whole folder, so the cost grows with the number of contacts.
		/// </summary>
		public int ContactCount
		{
			get
			{
				int nResult = 0;

				foreach (object aObject in m_aContactFolder)
				{
					FinContact aContact = (FinContact)aObject;
					nResult++;
				}

				return nResult;
			}
		}


		public FinBanksFile BanksFile
		{
			get { return m_aBanksFile; }
		}


		public HelpProvider HelpProvider
		{
			get { return m_aHelpProvider;  }
			set { m_aHelpProvider = value; }
		}


		#endregion Attributes


		/// <summary>
		/// Interactive entry point for ini letters. It asks for credentials only when the media is
		/// not already Authenticated, and it always releases the contact in the finally block, even
		/// after a cancel or failure.
		/// </summary>
		public void GenerateIniLetter (IWin32Window aParentWindow, FinContact aContact)
		{
			if (aContact == null)
			{
				throw new ArgumentNullException ();
			}
			if (!aContact.IsRDH)
			{
				throw new InvalidOperationException ();
			}
			

			IFinSecurityMedia aSecMedia = aContact.SecurityMedia;

			if (aSecMedia == null)
			{
				MessageBox.Show ("Für den gewählten Bankzugang ist das Sicherheitsverfahren nicht korrekt konfiguriert.",
				                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return;
			}

			try
			{
				if (aSecMedia.State != FinSecurityMediaState.Authenticated)
				{
					FinAuthenticateResult result = new Online.FinCredentialManager (new Forms.FinCredentialForm (aParentWindow)).AuthenticateContact (aContact);
					if (result == FinAuthenticateResult.Cancelled)
					{
						return;
					}
					if (result != FinAuthenticateResult.Success)
					{
						MessageBox.Show (Online.FinOnlineBanking.GetAuthenticateResultMessage (result, aContact.SecurityMediaType), 
						                 g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
						return;
					}
				}

				GenerateIniLetter (aContact, aSecMedia);
			}
			finally
			{
				aContact.Release ();
			}
		}


		/// <summary>
		/// Builds the letter from the embedded HTML template and the media's user authentication
		/// key. It writes the result to a fixed file in the temp folder and opens that file with
		/// its associated program.
		/// </summary>
		public void GenerateIniLetter (FinContact aContact, IFinSecurityMedia aSecMedia)
		{
			if (aContact == null || aSecMedia == null)
			{
				throw new ArgumentNullException ();
			}


			// The template is read as UTF-8 and the reader is closed before any placeholders are
			// replaced.
			StreamReader reader = new StreamReader (Assembly.GetExecutingAssembly().GetManifestResourceStream ("Galvira.FinTS.Win32.IniLetter.htm"), Encoding.UTF8);
			string       text   = reader.ReadToEnd ();
			reader.Close ();


			// Without a user authentication key there is nothing to certify, so the user is told
			// and no file is written.
			FinSecureKey aKey = aSecMedia.ObtainKey (aContact, FinSecureKeyType.UserAuthenticationKey, 999, 999);

			if (aKey == null)
			{
				MessageBox.Show ("Das Sicherheitsmedium enthält keinen öffentlichen Kundenschlüssel für den gewählten Bankzugang,"
				               + " für den ein Ini-Brief erstellt werden könnte.", g_sCaption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				return;
			}
			
			string iniLetterContent = GenerateIniLetter (text, aContact, aKey);


			// The name is fixed, so each call overwrites the letter written by the previous call.
			string sRdhIniLetterFileName = Path.Combine (Path.GetTempPath (), "IniBrief.html");

			using (StreamWriter aFileWriter = new StreamWriter (sRdhIniLetterFileName, false, Encoding.UTF8))
			{
				aFileWriter.Write (iniLetterContent);
				aFileWriter.Close ();
			}

			// Starting the HTML file path lets the shell open it with the program registered for
			// that file type.
			Process.Start (new ProcessStartInfo (sRdhIniLetterFileName));
		}


		/// <summary>
		/// Fills the template's placeholders from the contact and the key. Placeholders that do not
		/// appear in the template are simply skipped by Replace, so the template decides which
		/// fields appear.
		/// </summary>
		public static string GenerateIniLetter (string sIniLetterTemplate, FinContact aContact, FinSecureKey aKey)
		{
			byte[]  vbPubExp      = aKey.GetPublicExponent ();
			byte[]  vbPubMod      = aKey.GetPublicModulus ();
			byte[]  vbFingerprint = aKey.ComputeFingerprint (aContact.FingerprintHashAlgorithm);
			int     nKeyVersion   = aKey.KeyVersion;
			int     nKeyNumber    = aKey.KeyNumber;


			StringBuilder   aText = new StringBuilder (4096);

			aText.Append (sIniLetterTemplate);

			aText.Replace ("<%NAME%>",     aContact.ContactName);
			aText.Replace ("<%DATETIME%>", DateTime.Now.ToString ());
			aText.Replace ("<%BANKCODE%>", aContact.BankCode);
			aText.Replace ("<%USERID%>",   aContact.UserID);
			// D3 pads to three digits. For example, key number 2 becomes "002" and version 12
			// becomes "012".
			aText.Replace ("<%KEYNUMBER%>",   nKeyNumber  .ToString ("D3"));
			aText.Replace ("<%KEYVERSION%>",  nKeyVersion.ToString ("D3"));
			aText.Replace ("<%SECPROFILE%>", aContact.SecurityProfile.ToString ());
			// Exponent and modulus are written as hex with 16 bytes per line. The hash uses
			// FormatFingerprint's half-length lines.
			aText.Replace ("<%EXPONENT%>", _ToHex (vbPubExp, 16));
			aText.Replace ("<%MODULUS%>",  _ToHex (vbPubMod, 16));
			aText.Replace ("<%HASH%>",     FormatFingerprint (vbFingerprint));

			return aText.ToString ();
		}



		// HEX notation formatting.
		private static string _ToHex (byte[] vb, int nColumns)
		{
			StringBuilder   aText = new StringBuilder (256);

			for (int nByteIdx = 0;  nByteIdx < vb.Length;  nByteIdx++)
			{
				aText.Append (vb [nByteIdx].ToString ("X2"));

				if (nByteIdx + 1 < vb.Length)
				{
					if ( (nByteIdx + 1) % nColumns == 0)
					{
						aText.Append (Environment.NewLine);
					}
					else
					{
						aText.Append (' ');
					}
				}
			}

			return aText.ToString ();
		}





		public static string FormatFingerprint (byte[] vbFingerprint)
		{
			if (vbFingerprint == null)
			{
				throw new ArgumentNullException ();
			}

			// Splits the fingerprint into two lines of equal length. For example, 20 bytes give
			// two lines of 10 hex pairs, and 32 bytes give two lines of 16.
			return _ToHex (vbFingerprint, vbFingerprint.Length / 2);
		}


		/// <summary>
		/// Returns sBaseName unchanged if it is free; otherwise it tries numbered suffixes starting
		/// at 2. For example, with "Giro" and "giro 2" taken, "Giro 2" is found case-insensitively
		/// and "Giro 3" is returned.
		/// </summary>
		public string SuggestNewContactName (string sBaseName)
		{
			string  sContactName = sBaseName;
			int     nSuffix      = 2;

			while (FindContactName (sContactName) != null)
			{
				sContactName = sBaseName + " " + nSuffix.ToString ();
				nSuffix++;
			}

			return sContactName;
		}


		/// <summary>
		/// Compares names ignoring case and returns the first match, or null if none matches.
		/// </summary>
		public FinContact FindContactName (string sContactName)
		{
			foreach (FinContact aContact in m_aContactFolder)
			{
				if (String.Compare (aContact.ContactName, sContactName, true) == 0)
				{
					return aContact;
				}
			}

			return null;
		}


		// Validate network form.
		public static FinCommService DetectCommService (string sCommAddress)
		{
			string s_Address = sCommAddress.ToLowerInvariant ();

			if (s_Address.StartsWith ("http:") || s_Address.StartsWith ("https:"))
			{
				try
				{
					Uri s_Url = new Uri (sCommAddress);
					
					if (s_Url.Scheme == Uri.UriSchemeHttps  ||  (s_Url.Scheme == Uri.UriSchemeHttp  &&  s_Url.IsLoopback))
					{
						return FinCommService.Https;
					}
				}
				catch
				{
					// An http-like string that Uri cannot parse counts as invalid rather than
					// being tried as a TCP address.
					return FinCommService.Null;
				}
			}


			try
			{
				// Everything after the last colon must parse as an integer, otherwise int.Parse
				// throws and Null is returned. For example, "host.example:3000" leaves
				// "host.example", which CheckHostName accepts, so the result is TcpIp.
				int s_Pos = sCommAddress.LastIndexOf (':');

				if (s_Pos >= 0)
				{
					int s_Port = int.Parse (sCommAddress.Substring (s_Pos + 1));

					sCommAddress = sCommAddress.Substring (0, s_Pos);
				}


				if (Uri.CheckHostName (sCommAddress) != UriHostNameType.Unknown)
				{
					return FinCommService.TcpIp;
				}
			}
			catch
			{
				return FinCommService.Null;
			}

			return FinCommService.Null;
		}


		/// <summary>
		/// Checks the address and shows the reason when it is rejected. Empty or invalid input
		/// returns Null. PIN/TAN requires Https. For other procedures an Https address is accepted
		/// only if the user confirms it with OK.
		/// </summary>
		public static FinCommService ValidateCommAddress (string sCommAddress, bool fIsPinTan)
		{
			if (sCommAddress == null || sCommAddress == "")
			{
				MessageBox.Show ("Bitte geben Sie die Internetadresse des HBCI bzw. FinTS Banksystems ein.", 
				                 g_sCaption, 
				                 MessageBoxButtons.OK, MessageBoxIcon.Information);

				return FinCommService.Null;
			}


			FinCommService finCommService = DetectCommService (sCommAddress);

			if (finCommService == FinCommService.Null)
			{
				MessageBox.Show ("Die eingegebene Internetadresse ist keine gültige Adressangabe.", 
				                 g_sCaption, 
				                 MessageBoxButtons.OK, MessageBoxIcon.Information);

				return FinCommService.Null;
			}


			if (fIsPinTan)
			{
				if (finCommService != FinCommService.Https)
				{
					MessageBox.Show (      "Für das HBCI oder FinTS PIN/TAN-Sicherheitsverfahren ist eine SSL"
					                 + " gesicherte HTTP-Verbindung erforderlich. Bitte geben Sie die HTTPS-Adresse des"
					                 + " HBCI oder FinTS Banksystems ein.", 
					                 g_sCaption, 
					                 MessageBoxButtons.OK, MessageBoxIcon.Information);

					return FinCommService.Null;
				}
			}
			else
			{
				if (finCommService == FinCommService.Https)
				{
					DialogResult aResult 
						 = MessageBox.Show (      "Für das gewählte Sicherheitsverfahren wird ist üblicherweise eine direkte TCP-Verbindung zum" 
						                    + " Banksystem erforderlich. Bitte geben Sie deshalb die TCP-Adresse des Banksystems und keine" 
						                    + " URL ein. Falls Sie sich ganz sicher sind, dass das HBCI oder FinTS Banksystem Ihrer Bank über"
						                    + " die eingegebene URL erreichbar ist, dann klicken Sie auf [OK]. Andernfalls klicken Sie auf"
						                    + " [Abbrechen].",

									        g_sCaption, 
						                    MessageBoxButtons.OKCancel, MessageBoxIcon.Information);

					if (aResult == DialogResult.Cancel)
					{
						return FinCommService.Null;
					}
				}
			}

			return finCommService;
		}


		// File open dialog.
		public static string BrowseForKeyFile (string sFileName, bool fCreate)
		{
			// Create mode uses a save dialog limited to .rdh2; open mode accepts several key file
			// extensions as well as all files.
			FileDialog aBrowseDialog;

			if (fCreate)
			{
				aBrowseDialog = new SaveFileDialog ();
				aBrowseDialog.Filter   = @"Schlüsseldatei (*.rdh2)|*.rdh2";
			}
			else
			{
				aBrowseDialog = new OpenFileDialog ();
                aBrowseDialog.Filter   = @"Schlüsseldateien (*.rdh2;*.rdh;*.key;*.siz;*.fst)|*.rdh2;*.rdh;*.key;*.siz;*.fst|Alle Dateien (*.*)|*.*";
			}


			try
			{
				aBrowseDialog.FilterIndex      = 1;
				aBrowseDialog.AddExtension     = true;
				aBrowseDialog.DefaultExt       = "rdh2";
				
				aBrowseDialog.Title            = (fCreate ? "Schlüsseldatei anlegen..." : "Schlüsseldatei wählen...");
				aBrowseDialog.FileName         = sFileName;


				if (aBrowseDialog.ShowDialog () == DialogResult.OK)
				{
					// Windows has already asked whether to overwrite the file (because OverwritePrompt = true).

					if (fCreate && File.Exists (aBrowseDialog.FileName))
					{
						File.Delete (aBrowseDialog.FileName);
					}

					return aBrowseDialog.FileName;
				}
				else
				{
					return null;  // Cancelled.
				}
			}
			finally
			{
				// The dialog is disposed on every path, including cancel, which returns null.
				aBrowseDialog.Dispose ();   aBrowseDialog = null;
			}
		}


	}
}
