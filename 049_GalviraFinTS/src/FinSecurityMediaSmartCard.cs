using System;
using System.Text;
using System.Collections.Generic;
using Galvira.Swift;
using Galvira.SmartCard;

namespace Galvira.FinTS
{
	/// <summary>
	/// <b>FinSecurityMediaSmartCard</b> implements the <see cref="IFinSecurityMedia"/> interface
	/// to support smart cards that comply with the German ZKA specifications for RDH security procedures.
	/// This includes support for VR-NetWorld cards, DDV cards, GeldKarte cards and ZKA cards.
	/// </summary>
	public abstract class FinSecurityMediaSmartCard : IFinSecurityMedia
	{
		private SCardResourceManager m_aCardResourceManager;
		private CardExpress m_aCard;
		private byte[] m_vbID;
		private FinSecurityMediaState m_nState = FinSecurityMediaState.Null;
		private List<FinSecureKey> m_vKeys = new List<FinSecureKey>();
		private Encoding m_aEncoding = Encoding.GetEncoding(1252); // default: ANSI Latin 1; Western European (Windows)

		internal const int RDH1 = 1;
		internal const int RDH2 = 2;
		internal const int RDH3 = 4;
		internal const int RDH4 = 8;
		internal const int RDH5 = 16;
		internal const int RDH6 = 32;
		internal const int RDH7 = 64;
		internal const int RDH8 = 128;
		internal const int RDH9 = 256;
		internal const int RDH10 = 512;


		/////////////////////////////////////////////////////////////////////
		// Overridable methods of concrete subclass

		/// <summary>
		/// <b>OnGetContactCapacity</b> is overriden to return the capacity for contact information.
		/// </summary>
		protected abstract int OnGetContactCapacity();

		/// <summary>
		/// <b>OnGetCapabilities</b> is overriden to return the capabilities flags for the supported media type.
		/// </summary>
		protected abstract FinSecurityMediaCaps OnGetCapabilities();

		/// <summary>
		/// <b>OnGetPassphraseMaxLength</b> is overriden to return the maximum length of the passphrase
		/// accepted by the media type.
		/// </summary>
		protected abstract int OnGetPassphraseMaxLength();

		/// <summary>
		/// <b>OnGetPassphraseFlags</b> is overriden to return a set of flags for the supported passphrase.
		/// </summary>
		protected abstract FinSecurityMediaPassphraseFlags OnGetPassphraseFlags();

		/// <summary>
		/// <b>OnSelectCard</b> is overriden to select the card in a smart card terminal.
		/// </summary>
		/// <remarks>This method inspects the specified smart card to find out whether it can support
		/// the security procedures. If so, a non-null byte array containing the smart card ID is returned;
		/// otherwise null is returned. The smart card interface is ready for use afterwards.</remarks>
		protected abstract byte[] OnSelectCard(CardExpress aCard);

		/// <summary>
		/// <b>OnReleaseCard</b> is overriden to release the media when the application doesn't need it anymore.
		/// </summary>
		/// <remarks>This method performs a "logoff" from the smart card; further functions must fail afterwards.</remarks>
		protected abstract void OnReleaseCard(CardExpress aCard);

		/// <summary>
		/// <b>OnVerifyPin</b> must be overriden by a subclass to verify a PIN.
		/// </summary>
		/// <remarks>The <see cref="FinSecurityMediaSmartCard.VerifyPin"/> method provides assistance
		/// by translating the completion status of the operation into a <strong>FinAuthenticateResult</strong> value.</remarks>
		protected abstract FinAuthenticateResult OnVerifyPin(string sPin);

		/// <summary>
		/// <b>OnVerifyPinSecure</b> is overriden to verify the PIN by secure card reader.
		/// </summary>
		/// <remarks>There is a helper method <strong>VerifyPinSecure</strong> that may be used to simplify the implementation.</remarks>
		protected abstract FinAuthenticateResult OnVerifyPinSecure();

		/// <summary>
		/// <b>OnReadContact</b> must be overriden by a subclass to read contact information.
		/// </summary>
		/// <remarks>The <see cref="FinSecurityMediaSmartCard.ReadRecord"/> method is provided for assistance when the card's contact file
		/// is structured in record mode.</remarks>
		protected abstract void OnReadContact(FinContact aContact, int nContactIndex);

		/// <summary>
		/// <b>OnReadKey</b> must be overriden by a subclass to read key information.
		/// </summary>
		/// <remarks>The implementation is expected to read the key information from the card.</remarks>
		protected abstract FinSecureKey OnReadKey(FinContact aContact, FinSecureKeyType nKeyType, int nKeyNumber, int nKeyVersion);

		/// <summary>
		/// <b>OnSignHash</b> must be overriden by a subclass to sign a hash or message digest.
		/// </summary>
		protected abstract byte[] OnSignHash(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash);

		/// <summary>
		/// <b>OnDecrypt</b> must be overriden by a subclass to decipher sensitive data.
		/// </summary>
		protected abstract byte[] OnDecrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbCrypt);


		/////////////////////////////////////////////////////////////////////
		// Static helper methods

		/// <summary>
		/// <b>DetectSmartCardReaders</b> returns the number of smart card readers connected to the current computer.
		/// </summary>
		/// <returns>A positive number on success; zero if no smart card readers are connected; or a negative number
		/// when the smart card resource manager could not be accessed</returns>
		public static int DetectSmartCardReaders()
		{
			SCardResourceManager hMaster = _GetCardResourceManager();
			if (hMaster == null) return -1;
			try
			{
				List<string> vReaders = new List<string>();
				hMaster.ListReaders(vReaders);
				return vReaders.Count;
			}
			finally { hMaster.ReleaseContext(); hMaster.Dispose(); hMaster = null; }
		}

		/// <summary>
		/// <b>DetectSmartCard</b> returns a security media object for a class and subclass that supports the first smart card detected.
		/// </summary>
		/// <remarks>If the method returns null, no security media could be detected.</remarks>
		public static IFinSecurityMedia DetectSmartCard(out string sSecMediaID)
		{
			sSecMediaID = null;
			SCardResourceManager hMaster = null;
			try
			{
				hMaster = _GetCardResourceManager();
				if (hMaster == null) return null;

				List<string> vReaders = new List<string>();
				hMaster.ListReaders(vReaders);
				if (vReaders.Count <= 0) return null;

				foreach (string sReader in vReaders)
				{
					IFinSecurityMedia aMedia = DetectSmartCard(hMaster, sReader, out sSecMediaID);
					if (aMedia != null) return aMedia;
				}
			}
			catch
			{
			}
			finally
			{
				if (hMaster != null)
				{
					hMaster.Dispose();
					hMaster = null;
				}
			}
			return null;
		}

		/////////////////////////////////////////////////////////////////////
		// Support for subclass DetectSmartCard() methods

		internal static IFinSecurityMedia DetectSmartCard(SCardResourceManager aCardResourceManager, string sReaderName, out string sSecMediaID)
		{
			if ((aCardResourceManager == null) || (sReaderName == null)) throw new ArgumentNullException();
			if (sReaderName == String.Empty) throw new ArgumentException();

			sSecMediaID = null;
			List<FinSecurityMediaSmartCard> vMedia = new List<FinSecurityMediaSmartCard>(4);
			vMedia.Add(new FinSecurityMediaDDV());
			vMedia.Add(new FinSecurityMediaGDM());
			vMedia.Add(new FinSecurityMediaVRN());
			vMedia.Add(new FinSecurityMediaZKA());

			CardExpress hCard = new CardExpress(aCardResourceManager);
			try
			{
				bool bReconnect = false;
				foreach (FinSecurityMediaSmartCard aMedia in vMedia)
				{
					if (bReconnect)
					{
						bReconnect = hCard.Reconnect(SCardAccessMode.Exclusive, SCardProtocolIdentifiers.T0 | SCardProtocolIdentifiers.T1, SCardDisposition.Reset);
						if (!bReconnect) break;
					}
					else
					{
						bReconnect = hCard.Connect(sReaderName, SCardAccessMode.Exclusive, SCardProtocolIdentifiers.T0 | SCardProtocolIdentifiers.T1);
						if (!bReconnect) break;
					}

					// Candidates are tried in list order and the first one whose OnSelectCard
					// returns an ID wins. The reconnect with Reset before each later candidate
					// gives every candidate a freshly reset card, so a selection left by an
					// earlier candidate cannot confuse the next.
					sSecMediaID = aMedia._SelectCard(hCard);
					if (sSecMediaID != null)
					{
						// Ownership of the connection has passed to aMedia through m_aCard.
						// Clearing hCard keeps the finally block from disposing it while
						// _ReleaseCard disconnects and disposes it.
						hCard = null; // no need to disconnect; _ReleaseCard() below will do it
						// The returned media object is left released and unselected, with m_aCard
						// and m_vbID null. The caller only gets the ID string and must call Select
						// to use the card.
						aMedia._ReleaseCard(SCardDisposition.Unpower);

						return aMedia;
					}
				}

				// No candidate accepted the card, so the connection is still owned here and is
				// powered down before disposal.
				if (bReconnect)
				{
					hCard.Disconnect(SCardDisposition.Unpower);
					bReconnect = false;
				}
			}
			catch
			{
			}
			finally
			{
				// Just to be safe, dispose of smart card interface
				if (hCard != null)
				{
					hCard.Dispose();
					hCard = null;
				}
			}

			return null;
		}


		/////////////////////////////////////////////////////////////////////
		// IFinSecurityMedia INTERFACE

		/// <summary>
		/// <strong>SecurityMediaType</strong> gets the <see cref="FinSecurityMediaType">media type</see>.
		/// </summary>
		public FinSecurityMediaType SecurityMediaType
		{
			get { return FinSecurityMediaType.SmartCard; }
		}

		/// <summary>
		/// <b>SecurityProcCode</b> gets the security procedure code.
		/// </summary>
		public string SecurityProcCode
		{
			get { return OnGetSecurityProcCode(); }
		}

		/// <summary>
		/// <b>SecurityProcVersions</b> gets an array of the supported security procedure version numbers.
		/// </summary>
		public int[] SecurityProcVersions
		{
			get
			{
				int nSet = OnGetSecurityProcVersionSet(null);
				List<int> vList = new List<int>();
				// Bit n-1 of the set stands for RDH version n. For example, a set of 5 (RDH1 |
				// RDH3) yields versions {1, 3}. Only versions 1 to 31 are scanned.
				for (int nVersion = 1, nFlag = 1; nVersion < 32; nVersion++, nFlag <<= 1)
				{
					if ((nFlag & nSet) != 0) vList.Add(nVersion);
				}
				return vList.ToArray();
			}
		}

		/// <summary>
		/// <strong>State</strong> gets the <see cref="FinSecurityMediaState">state</see> of the security media object.
		/// </summary>
		public FinSecurityMediaState State
		{
			get { return m_nState; }
		}

		/// <summary>
		/// <strong>SecurityMediaID</strong> gets the unique physical ID of the media.
		/// </summary>
		public string SecurityMediaID
		{
			get { return (m_vbID != null) ? CardHex.FromByteArray(m_vbID) : null; }
		}

		/// <summary>
		/// <strong>ContactCapacity</strong> gets the maximum number of contact information items supported by the media.
		/// </summary>
		public int ContactCapacity
		{
			get { return OnGetContactCapacity(); }
		}

		/// <summary>
		/// <strong>Capabilities</strong> gets the authentication capabilities of the media.
		/// </summary>
		public FinSecurityMediaCaps Capabilities
		{
			get { return OnGetCapabilities(); }
		}

		/// <summary>
		/// <strong>PassphraseMinLength</strong> gets the minimum length of passphrases.
		/// </summary>
		public int PassphraseMinLength
		{
			get { return OnGetPassphraseMinLength(); }
		}

		/// <summary>
		/// <strong>PassphraseMaxLength</strong> gets the maximum length of passphrases.
		/// </summary>
		public int PassphraseMaxLength
		{
			get { return OnGetPassphraseMaxLength(); }
		}

		/// <summary>
		/// <strong>PassphraseFlags</strong> gets the type and format of passphrase accepted by the security media.
		/// </summary>
		public FinSecurityMediaPassphraseFlags PassphraseFlags
		{
			get { return OnGetPassphraseFlags(); }
		}

		/// <summary>
		/// <strong>MaxKeyLength</strong> gets the length of the longest key in bytes.
		/// </summary>
		public int MaxKeyLength
		{
			get { return OnGetMaxKeyLength(); }
		}

		/// <summary>
		/// <b>Detect</b> detects supported smart card media.
		/// </summary>
		public string[] Detect()
		{
			// Only an unselected object may scan readers, because scanning overwrites the selected
			// card fields.
			if (m_nState != FinSecurityMediaState.Null) throw new InvalidOperationException();

			// Get Smart Card resource interface to create locator for detecting smart cards
			SCardResourceManager hMaster = _GetCardResourceManager();
			if (hMaster == null) return null;

			try
			{
				// Enumerate all installed smart card readers
				List<string> vReaders = new List<string>();
				hMaster.ListReaders(vReaders);
				if (vReaders.Count == 0) return null;

				// For each reader port, test whether the needed Smart Card is there
				List<string> vList = new List<string>();
				foreach (string sReader in vReaders)
				{
					// Each successful _SelectCard overwrites m_aCard and m_vbID, so the card is
					// released at once. Detect therefore leaves the object in state Null with no
					// card held.
					string sSecMediaID = _SelectCard(hMaster, sReader);
					if (sSecMediaID != null) // smart card 'is there', is connected
					{
						vList.Add(sSecMediaID);
						_ReleaseCard(SCardDisposition.Unpower); // log smart card off
					}
				}
				return vList.ToArray();
			}
			finally { hMaster.ReleaseContext(); hMaster.Dispose(); hMaster = null; }
		}

		/// <summary>
		/// <b>Create</b> is not supported for smart card media.
		/// </summary>
		public void Create(string sSecurityMediaID, string sUserName, string sPassphrase)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>Select</b> selects the matching media by its ID.
		/// </summary>
		/// <remarks>The ID string must be a hex string representing the physical ID of the media.</remarks>
		public FinAuthenticateResult Select(string sSecurityMediaID)
		{
			if (sSecurityMediaID == null) throw new ArgumentNullException();
			if (m_nState != FinSecurityMediaState.Null) throw new InvalidOperationException();

			// Get Smart Card resource interface to create locator for detecting smart cards
			SCardResourceManager hMaster = _GetCardResourceManager();
			if (hMaster == null) return FinAuthenticateResult.NoSecurityMedia;

			FinAuthenticateResult nResult = FinAuthenticateResult.NoSecurityMedia;
			try
			{
				// Enumerate all installed smart card readers
				List<string> vReaders = new List<string>();
				hMaster.ListReaders(vReaders);

				// For each reader port, test whether the needed Smart Card is there
				foreach (string sReader in vReaders)
				{
					string sID = _SelectCard(hMaster, sReader);
					if (sID == sSecurityMediaID) // smart card 'is there'
					{
						// Ownership of the resource manager moves to this object and lasts until
						// Release. The matching card stays connected as m_aCard, set by
						// _SelectCard.
						m_aCardResourceManager = hMaster;
						m_nState = FinSecurityMediaState.Selected;
						hMaster = null; // no need to dispose; we need it for later operations
						nResult = FinAuthenticateResult.Success;
						break;
					}
					else if (sID != null)
					{
						nResult = FinAuthenticateResult.WrongSecurityMedia;
						_ReleaseCard(SCardDisposition.Unpower); // log smart card off
					}
				}
			}
			finally
			{
				if (hMaster != null)
				{
					hMaster.ReleaseContext();
					hMaster.Dispose();
					hMaster = null;
				}
			}

			return nResult;
		}

		/// <summary>
		/// <b>Authenticate</b> authenticates the user according to the passphrase supplied.
		/// </summary>
		public FinAuthenticateResult Authenticate(string sUserName, string sPassphrase)
		{
			if (sPassphrase == null) throw new ArgumentNullException();
			if ((m_nState != FinSecurityMediaState.Selected) && (m_nState != FinSecurityMediaState.Authenticated))
				throw new InvalidOperationException();

			// Length and format are checked before the card is asked, so a malformed PIN never
			// uses up one of the card's retry attempts.
			if (!_CheckPin(sPassphrase)) return FinAuthenticateResult.BadPassphrase;

			FinAuthenticateResult nResult = OnVerifyPin(sPassphrase);
			// The transition and the OnVerifyPinOK callback happen only on the first success.
			// Verifying again while already authenticated returns the result but does not call the
			// callback again, and a failed re-verification does not drop the state.
			if ((m_nState == FinSecurityMediaState.Selected) && (nResult == FinAuthenticateResult.Success))
			{
				m_nState = FinSecurityMediaState.Authenticated;
				OnVerifyPinOK();
			}

			return nResult;
		}

		/// <summary>
		/// <strong>AuthenticateAdmin</strong> is not supported for smart card media.
		/// </summary>
		public FinAuthenticateResult AuthenticateAdmin(string sUserName, string sAdminPassphrase)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>CanAuthenticateSecure</b> determines whether the media can be authenticated in secure mode.
		/// </summary>
		/// <remarks>Secure authentication is only supported if the card reader can verify the PIN itself.</remarks>
		public bool CanAuthenticateSecure()
		{
			if ((m_nState != FinSecurityMediaState.Selected) && (m_nState != FinSecurityMediaState.Authenticated))
				throw new InvalidOperationException();

			return m_aCard.CanVerifyPinSecure;
		}

		/// <summary>
		/// <b>AuthenticateSecure</b> authenticates the user in secure mode.
		/// </summary>
		public FinAuthenticateResult AuthenticateSecure()
		{
			if ((m_nState != FinSecurityMediaState.Selected) && (m_nState != FinSecurityMediaState.Authenticated))
				throw new InvalidOperationException();

			if (!m_aCard.CanVerifyPinSecure) return FinAuthenticateResult.AuthenticateSecureNotSupported;

			FinAuthenticateResult nResult = OnVerifyPinSecure();
			if ((m_nState == FinSecurityMediaState.Selected) && (nResult == FinAuthenticateResult.Success))
			{
				m_nState = FinSecurityMediaState.Authenticated;
				OnVerifyPinOK();
			}

			return nResult;
		}

		/// <summary>
		/// <b>InitPassphrase</b> initializes a newly created passphrase.
		/// </summary>
		public FinAuthenticateResult InitPassphrase(string sUserName, string sPassphrase)
		{
			if (sPassphrase == null) throw new ArgumentNullException();
			if (m_nState != FinSecurityMediaState.Selected) throw new InvalidOperationException();

			if (!_CheckPin(sPassphrase)) return FinAuthenticateResult.BadPassphrase;
			FinAuthenticateResult nResult = FinAuthenticateResult.NoSecurityMedia;

			try
			{
				nResult = OnInitPin(sPassphrase);
			}
			catch
			{
			}

			if ((m_nState == FinSecurityMediaState.Selected) &&
				(nResult == FinAuthenticateResult.Success))
			{
				m_nState = FinSecurityMediaState.Authenticated;
				OnVerifyPinOK();
			}
			return nResult;
		}

		/// <summary>
		/// <b>ChangePassphrase</b> changes an existing passphrase.
		/// </summary>
		public FinAuthenticateResult ChangePassphrase(string sUserName, string sOldPassphrase, string sNewPassphrase)
		{
			if ((sOldPassphrase == null) || (sNewPassphrase == null)) throw new ArgumentNullException();
			if ((m_nState != FinSecurityMediaState.Selected) && (m_nState != FinSecurityMediaState.Authenticated))
				throw new InvalidOperationException();

			if (!_CheckPin(sOldPassphrase) || !_CheckPin(sNewPassphrase)) return FinAuthenticateResult.BadPassphrase;
			FinAuthenticateResult nResult = FinAuthenticateResult.NoSecurityMedia;

			try
			{
				nResult = OnChangePin(sOldPassphrase, sNewPassphrase);
			}
			catch
			{
			}

			if ((m_nState == FinSecurityMediaState.Selected) &&
				(nResult == FinAuthenticateResult.Success))
			{
				m_nState = FinSecurityMediaState.Authenticated;
				OnVerifyPinOK();
			}
			return nResult;
		}

		/// <summary>
		/// <b>CanChangePassphraseSecure</b> determines whether the media passphrase can be changed in secure mode.
		/// </summary>
		/// <remarks>Secure passphrase change is only supported if the card reader can modify the PIN itself.</remarks>
		public bool CanChangePassphraseSecure()
		{
			if ((m_nState != FinSecurityMediaState.Selected) && (m_nState != FinSecurityMediaState.Authenticated))
				throw new InvalidOperationException();

			return m_aCard.CanModifyPinSecure;
		}

		/// <summary>
		/// <b>ChangePassphraseSecure</b> changes the passphrase in secure mode.
		/// </summary>
		public FinAuthenticateResult ChangePassphraseSecure()
		{
			if ((m_nState != FinSecurityMediaState.Selected) && (m_nState != FinSecurityMediaState.Authenticated))
				throw new InvalidOperationException();

			if (!m_aCard.CanModifyPinSecure) return FinAuthenticateResult.AuthenticateSecureNotSupported;

			FinAuthenticateResult nResult = OnChangePinSecure();
			if ((m_nState == FinSecurityMediaState.Selected) && (nResult == FinAuthenticateResult.Success))
			{
				m_nState = FinSecurityMediaState.Authenticated;
				OnVerifyPinOK();
			}

			return nResult;
		}

		/// <summary>
		/// <b>Cancel</b> cancels the authentication state.
		/// </summary>
		/// <remarks>It does not release the media. Only use Release() for that.</remarks>
		public void Cancel()
		{
			if ((m_nState != FinSecurityMediaState.Selected) && (m_nState != FinSecurityMediaState.Authenticated))
				throw new InvalidOperationException();

			// Cached keys are dropped so that none read while authenticated survive into the
			// unauthenticated state. The card itself stays selected.
			m_vKeys.Clear();
			m_nState = FinSecurityMediaState.Selected;
		}

		/// <summary>
		/// <b>Release</b> releases the media, as nobody is using it anymore.
		/// </summary>
		public void Release()
		{
			if ((m_nState == FinSecurityMediaState.Selected) || (m_nState == FinSecurityMediaState.Authenticated))
			{
				// Eject is used here, unlike the Unpower used when scanning, because this ends use
				// of the card for good.
				_ReleaseCard(SCardDisposition.Eject);
			}
			if (m_aCardResourceManager != null)
			{
				m_aCardResourceManager.Dispose();
				m_aCardResourceManager = null;
			}

			// The key cache is tied to this card session and must not outlive it.
			m_vKeys.Clear();
			m_nState = FinSecurityMediaState.Null;
		}

		/// <summary>
		/// <b>CreateContact</b> creates a contact information object for updating the media.
		/// </summary>
		/// <remarks>Once the contact information has been updated, the object may be passed to <see cref="StoreContact"/>.</remarks>
		public FinContact CreateContact()
		{
			FinContact aContact = new FinContact(this);
			OnInitContact(aContact);
			return aContact;
		}

		/// <summary>
		/// <b>ObtainContact</b> returns a <see cref="FinContact"/> object that contains the contact information.
		/// </summary>
		public FinContact ObtainContact(int nContactIndex)
		{
			if ((nContactIndex < 0) || (nContactIndex >= OnGetContactCapacity())) throw new ArgumentOutOfRangeException();

			FinContact aContact = new FinContact(this);
			_SetContactIndex(aContact, nContactIndex);
			try
			{
				// Contact data is optional. On failure the contact is returned with only its
				// ContactIndex set.
				OnReadContact(aContact, nContactIndex); // may fail, because reading this is not vital
			}
			catch
			{
			}
			return aContact;
		}

		/// <summary>
		/// <b>StoreContact</b> stores contact information in the security media on the specified contact slot number.
		/// </summary>
		public void StoreContact(int nContactIndex, FinContact aContact)
		{
			if ((nContactIndex < 0) || (nContactIndex >= OnGetContactCapacity())) throw new ArgumentOutOfRangeException();
			if (aContact == null) throw new ArgumentNullException();

			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			_SetContactIndex(aContact, nContactIndex);
			OnWriteContact(aContact, nContactIndex);
		}

		/// <summary>
		/// <b>EraseContact</b> erases the contact information in the specified contact slot number.
		/// </summary>
		public void EraseContact(int nContactIndex)
		{
			if ((nContactIndex < 0) || (nContactIndex >= OnGetContactCapacity())) throw new ArgumentOutOfRangeException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			OnEraseContact(nContactIndex);
		}

		/// <summary>
		/// <b>ObtainKey</b> obtains a key information object from the media.
		/// </summary>
		/// <remarks>If the key number and/or version are 999, it means any.
		/// The return value for not-found keys is null.</remarks>
		public FinSecureKey ObtainKey(FinContact aContact, FinSecureKeyType nKeyType,
			int nKeyNumber, int nKeyVersion)
		{
			if (aContact == null) throw new ArgumentNullException();
			// 999 is accepted as a wildcard for number and version; see _FindKey.
			if ((nKeyNumber < 0) || (nKeyNumber > 999) || (nKeyVersion < 0) || (nKeyVersion > 999))
				throw new ArgumentOutOfRangeException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			// Keys are cached in m_vKeys after the first read, so repeated requests do not go to
			// the card. The cache is emptied by Cancel, Release and the remove calls.
			FinSecureKey aKey = _FindKey(aContact.CountryCode, aContact.BankCode, aContact.UserID,
				nKeyType, nKeyNumber, nKeyVersion);
			if (aKey == null)
			{
				try
				{
					aKey = OnReadKey(aContact, nKeyType, nKeyNumber, nKeyVersion);
					if (aKey != null) m_vKeys.Add(aKey);
				}
				catch
				{
					// A read failure is reported the same way as a missing key, by returning null.
					aKey = null;
				}
			}

			return aKey;
		}

		/// <summary>
		/// <b>StoreKey</b> stores a key information object in the media.
		/// </summary>
		public void StoreKey(FinContact aContact, FinSecureKey aKey)
		{
			if ((aContact == null) || (aKey == null)) throw new ArgumentNullException();
			if ((aKey.KeyType != FinSecureKeyType.BankAuthenticationKey) &&
				(aKey.KeyType != FinSecureKeyType.BankCipheringKey)) throw new ArgumentException();
			if ((aKey.KeyState == FinSecureKeyState.Null) || (aKey.KeyState == FinSecureKeyState.New))
				throw new ArgumentException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			// Any cached key of this type for the contact is dropped whatever its number or
			// version, so at most one cached entry per type remains after the write. The new key
			// is cached only if OnWriteKey did not throw.
			_RemoveKey(aContact.CountryCode, aContact.BankCode, aContact.UserID, aKey.KeyType);
			OnWriteKey(aContact, aKey);
			m_vKeys.Add(aKey);
		}

		/// <summary>
		/// <b>GenerateKey</b> generates a key information object in the media.
		/// </summary>
		public FinSecureKey GenerateKey(FinContact aContact, FinSecureKeyType nKeyType,
			int nKeyLength, int nKeyNumber, int nKeyVersion)
		{
			if (aContact == null) throw new ArgumentNullException();
			if ((nKeyType != FinSecureKeyType.UserCipheringKey) && (nKeyType != FinSecureKeyType.UserAuthenticationKey))
				throw new ArgumentException();
			// Key numbers and versions are capped at 998 because 999 is reserved as the wildcard
			// in _FindKey.
			if ((nKeyLength < RDH6) || (nKeyLength > RDH10) || (nKeyNumber < 0) || (nKeyNumber > 998) ||
				(nKeyVersion < 0) || (nKeyVersion > 998)) throw new ArgumentOutOfRangeException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			// The old cached key of this type is removed before generation, even if generation
			// then fails or returns null.
			_RemoveKey(aContact.CountryCode, aContact.BankCode, aContact.UserID, nKeyType);
			FinSecureKey aKey = OnGenerateKey(aContact, nKeyType, nKeyLength, nKeyNumber, nKeyVersion);
			if (aKey != null) m_vKeys.Add(aKey);

			return aKey;
		}

		/// <summary>
		/// <b>EraseKey</b> erases a key information object in the media.
		/// </summary>
		public void EraseKey(FinContact aContact, FinSecureKey aKey)
		{
			if (aKey == null) throw new ArgumentNullException();
			if (aKey.KeyState == FinSecureKeyState.Null) throw new ArgumentException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			if ((aKey.KeyType != FinSecureKeyType.BankAuthenticationKey) &&
				(aKey.KeyType != FinSecureKeyType.BankCipheringKey)) throw new NotSupportedException();

			// The cache entry is removed before the card is asked to erase. The key's state
			// becomes Null only if OnEraseKey does not throw.
			_RemoveKey(aKey);
			OnEraseKey(aContact, aKey);
			aKey.KeyState = FinSecureKeyState.Null;
		}

		/// <summary>
		/// <b>ElevateKey</b> upgrades a key information object in the media.
		/// </summary>
		public void ElevateKey(FinContact aContact, FinSecureKey aKey, FinSecureKeyState nNewKeyState)
		{
			if (aKey == null) throw new ArgumentNullException();
			if ((aKey.KeyState == FinSecureKeyState.Null) ||
				(nNewKeyState < FinSecureKeyState.Passive)) throw new ArgumentException();
			// This relies on the declared order of FinSecureKeyState: a key can only move to the
			// same or a higher state. Moving to the same state is a no-op that does not touch the
			// card.
			if ((nNewKeyState < aKey.KeyState) ||
				(m_nState != FinSecurityMediaState.Authenticated)) throw new InvalidOperationException();
			if (aKey.KeyState == nNewKeyState) return;

			// The state is set on the object before the card write, because OnUpdateKeyState
			// writes the state the key currently carries.
			aKey.KeyState = nNewKeyState;
			OnUpdateKeyState(aContact, aKey);
		}

		/// <summary>
		/// <b>ResetKey</b> downgrades a key information object in the media.
		/// </summary>
		public void ResetKey(FinContact aContact, FinSecureKey aKey)
		{
			if (aKey == null) throw new ArgumentNullException();
			if (aKey.KeyState == FinSecureKeyState.Null) throw new ArgumentException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			// Bank keys fall back to Passive and user keys to New, so a bank key is never reset
			// below Passive.
			FinSecureKeyState nState = (aKey.KeyType == FinSecureKeyType.BankAuthenticationKey ||
				aKey.KeyType == FinSecureKeyType.BankCipheringKey) ? FinSecureKeyState.Passive : FinSecureKeyState.New;
			if (aKey.KeyState == nState) return;

			aKey.KeyState = nState;
			OnUpdateKeyState(aContact, aKey);
		}

		/// <summary>
		/// <b>SignHash</b> signs the given hash with the specified key.
		/// </summary>
		public byte[] SignHash(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash)
		{
			if ((aKey == null) || (vbHash == null)) throw new ArgumentNullException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			return OnSignHash(aContact, aKey, nOpMode, nHash, vbHash);
		}

		/// <summary>
		/// <b>Verify</b> verifies a signature for a given hash.
		/// </summary>
		public bool Verify(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash, byte[] vbSignature)
		{
			if ((aKey == null) || (vbHash == null) || (vbSignature == null)) throw new ArgumentNullException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			bool bResult = false;
			try
			{
				// Any exception during verification counts as an invalid signature.
				bResult = OnVerify(aContact, aKey, nOpMode, nHash, vbHash, vbSignature);
			}
			catch
			{
			}
			return bResult;
		}

		/// <summary>
		/// <b>Encrypt</b> encrypts data using a given key.
		/// </summary>
		public byte[] Encrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbData)
		{
			if ((aKey == null) || (vbData == null)) throw new ArgumentNullException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			return OnEncrypt(aContact, aKey, nOpMode, vbData);
		}

		/// <summary>
		/// <b>Decrypt</b> decrypts a cryptogram using the given key.
		/// </summary>
		public byte[] Decrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbCrypt)
		{
			if ((aKey == null) || (vbCrypt == null)) throw new ArgumentNullException();
			if (m_nState != FinSecurityMediaState.Authenticated) throw new InvalidOperationException();

			// If bank provides a shorter cryptogram than key length, pad it with leading zeroes
			int nCryptLength = vbCrypt.Length;
			int nKeyLength = aKey.KeyLength;
			if (nCryptLength < nKeyLength)
			{
				byte[] vbPad = new byte[nKeyLength];
				Buffer.BlockCopy(vbCrypt, 0, vbPad, nKeyLength - nCryptLength, nCryptLength);
				vbCrypt = vbPad;
			}

			return OnDecrypt(aContact, aKey, nOpMode, vbCrypt);
		}

		/// <summary>
		/// <b>GetSecurityProcVersionSet</b> gets the bitset of security procedure versions supported for the given contact.
		/// </summary>
		public int GetSecurityProcVersionSet(FinContact aContact)
		{
			return OnGetSecurityProcVersionSet(aContact);
		}

		/////////////////////////////////////////////////////////////////////
		// Implementation

		#region -   Overridable callback methods   -

		/// <summary>
		/// <b>OnGetSecurityProcCode</b> is called by the SecurityProcCode property to return the code of the security procedure.
		/// </summary>
		/// <remarks>The default implementation returns "RDH".</remarks>
		protected virtual string OnGetSecurityProcCode()
		{
			return "RDH";
		}

		/// <summary>
		/// <b>OnGetSecurityProcVersionSet</b> is called by <see cref="GetSecurityProcVersionSet(FinContact)"/>.
		/// </summary>
		/// <remarks>The returned value is a bitset composed of the RDH version flags.
		/// The default implementation returns the flag for version 1 only.</remarks>
		protected virtual int OnGetSecurityProcVersionSet(FinContact aContact)
		{
			return RDH1;
		}

		/// <summary>
		/// <b>OnGetPassphraseMinLength</b> returns minimum length of the security passphrase.
		/// </summary>
		/// <remarks>The default implementation returns 0.</remarks>
		protected virtual int OnGetPassphraseMinLength()
		{
			return 0;
		}

		/// <summary>
		/// <b>OnGetMaxKeyLength</b> returns the maximum key length supported by the media.
		/// </summary>
		/// <remarks>The default implementation returns 96.</remarks>
		protected virtual int OnGetMaxKeyLength()
		{
			return 96;
		}

		/// <summary>
		/// <b>OnInitPin</b> provides the subclass implementation for the <see cref="InitPassphrase"/> method.
		/// </summary>
		/// <remarks>The default implementation throws a <strong>NotSupportedException</strong>.</remarks>
		protected virtual FinAuthenticateResult OnInitPin(string sPin)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>OnChangePin</b> provides the subclass implementation for the
		/// <see cref="ChangePassphrase"/> method.
		/// </summary>
		/// <remarks>The default implementation throws a <strong>NotSupportedException</strong>.</remarks>
		protected virtual FinAuthenticateResult OnChangePin(string sOldPin, string sNewPin)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>OnChangePinSecure</b> provides the subclass implementation for the
		/// <see cref="ChangePassphraseSecure"/> method.
		/// </summary>
		/// <remarks>The default implementation throws a <strong>NotSupportedException</strong>.</remarks>
		protected virtual FinAuthenticateResult OnChangePinSecure()
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>OnVerifyPinOK</b> is called after successfully verifying the PIN.
		/// </summary>
		/// <remarks>This call-back method is triggered when the media becomes authenticated after a successful
		/// PIN verification, PIN initialization or PIN change.</remarks>
		protected virtual void OnVerifyPinOK()
		{
		}

		/// <summary>
		/// <b>OnInitContact</b> provides the subclass implementation for the <see cref="CreateContact"/> method.
		/// </summary>
		/// <remarks>The default implementation has no effect.</remarks>
		protected virtual void OnInitContact(FinContact aContact)
		{
		}

		/// <summary>
		/// <b>OnWriteContact</b> is overriden by the subclass to write <see cref="FinContact"/> data to the media.
		/// </summary>
		/// <remarks>The internal contact index number is provided as an argument.
		/// The default implementation has no effect.</remarks>
		protected virtual void OnWriteContact(FinContact aContact, int nContactIndex)
		{
		}

		/// <summary>
		/// <b>OnEraseContact</b> must be overriden by the subclass to remove <see cref="FinContact"/> data from the media.
		/// </summary>
		/// <remarks>The internal contact index number is provided as an argument.</remarks>
		protected virtual void OnEraseContact(int nContactIndex)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>OnWriteKey</b> must be overriden by the subclass to import the specified key information into the card.
		/// </summary>
		protected virtual void OnWriteKey(FinContact aContact, FinSecureKey aKey)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>OnGenerateKey</b> must be overriden by the subclass to generate a new key information object.
		/// </summary>
		protected virtual FinSecureKey OnGenerateKey(FinContact aContact, FinSecureKeyType nKeyType,
			int nKeyLength, int nKeyNumber, int nKeyVersion)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>OnEraseKey</b> must be overriden by the subclass to remove the specified key from the card.
		/// </summary>
		protected virtual void OnEraseKey(FinContact aContact, FinSecureKey aKey)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>OnUpdateKeyState</b> must be overriden by the subclass to update the key state (not the key attributes).
		/// </summary>
		protected virtual void OnUpdateKeyState(FinContact aContact, FinSecureKey aKey)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// <b>OnVerify</b> may be overriden by a subclass to verify the hash-signature of a message digest.
		/// </summary>
		/// <remarks>The default implementation uses <see cref="FinSecureKey.Verify"/>.</remarks>
		protected virtual bool OnVerify(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash, byte[] vbSignature)
		{
			return aKey.Verify(nOpMode, nHash, vbHash, vbSignature);
		}

		/// <summary>
		/// <b>OnEncrypt</b> may be overriden by a subclass to perform the encryption operation.
		/// </summary>
		/// <remarks>The default implementation calls <see cref="FinSecureKey.Encrypt"/> on the specified key.</remarks>
		protected virtual byte[] OnEncrypt(FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbData)
		{
			return aKey.Encrypt(nOpMode, vbData);
		}

		#endregion

		#region -   Support methods for subclasses   -

		/// <summary>
		/// <strong>CardID</strong> gets the binary ID of the smart card.
		/// </summary>
		/// <remarks>This property gets the binary smart card ID after the card has been selected by <see cref="OnSelectCard"/>.
		/// Return value is null if the card has not been selected yet.</remarks>
		protected byte[] CardID
		{
			get { return m_vbID; }
		}

		/// <summary>
		/// <strong>Card</strong> gets access to the SCard interface.
		/// </summary>
		/// <remarks>While a smart card is selected, this property gets access to the card's <see cref="CardExpress"/> interface.
		/// The property gets null if no smart card is selected.
		/// Subclasses typically want to use the helper methods SendCommand, VerifyPin, or ChangePin
		/// rather than calling the SCard interface directly.</remarks>
		protected CardExpress Card
		{
			get { return m_aCard; }
		}

		/// <summary>
		/// <strong>GetContactIndex</strong> gets the contact index from the internal properties of the object.
		/// </summary>
		/// <remarks>A subclass may want to call this method to retrieve the contact information index number.</remarks>
		protected int GetContactIndex(FinContact aContact)
		{
			// The index is stored on the contact as a decimal string by _SetContactIndex. A
			// contact that never went through ObtainContact or StoreContact has none and makes
			// this throw.
			string sValue = aContact["ContactIndex"];
			if (sValue == null) throw new InvalidOperationException();

			int nIndex = Int32.Parse(sValue);
			// The stored index is checked again because the capacity can differ from the one in
			// force when the contact was tagged.
			if ((nIndex < 0) || (nIndex >= ContactCapacity)) throw new InvalidOperationException();
			return nIndex;
		}

		/// <summary>
		/// <b>SendCommand</b> transmits a command APDU to the smart card and returns the response APDU.
		/// </summary>
		/// <remarks>This method calls <see cref="CardExpress.SendCommandEx"/> to transmit the
		/// complete command APDU to the smart card. It automatically checks for successful completion and raises an exception
		/// if the command caused an error in the smart card.</remarks>
		protected CardResponseAPDU SendCommand(CardCommandAPDU aCmdAPDU)
		{
			CardResponseAPDU aRespAPDU = m_aCard.SendCommandEx(aCmdAPDU);
			// The status word is passed along as four hex digits so the card error can be
			// identified.
			if (aRespAPDU.IsError) throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure, aRespAPDU.SW.ToString("X4"));
			return aRespAPDU;
		}

		/// <summary>
		/// <b>VerifyPin</b> transmits a verify PIN command APDU to the smart card and returns the result of the operation.
		/// </summary>
		/// <remarks>This method calls <see cref="CardExpress.VerifyPin"/> and maps the smart card's response
		/// to a <strong>FinAuthenticateResult</strong> value.</remarks>
		protected FinAuthenticateResult VerifyPin(CardPinControl aPinControl, string sPin)
		{
			return _ProcessVerifyResult(m_aCard.VerifyPin(aPinControl, sPin));
		}

		/// <summary>
		/// <b>VerifyPinSecure</b> performs a verify PIN operation in secure mode, using the integrated secure card reader.
		/// </summary>
		/// <remarks>This method calls <see cref="CardExpress.VerifyPinSecure"/> and maps the smart card's response
		/// to a <strong>FinAuthenticateResult</strong> value.</remarks>
		protected FinAuthenticateResult VerifyPinSecure(CardPinControl aPinControl)
		{
			// MustConfirm is forced on for every secure PIN operation, whatever the caller set.
			aPinControl.MustConfirm = true;

			CardResponseAPDU aRespAPDU = m_aCard.VerifyPinSecure(aPinControl);
			// A null response means the operation at the reader produced no card response, which
			// is reported as Cancelled rather than as a failure.
			if (aRespAPDU == null) return FinAuthenticateResult.Cancelled;

			return _ProcessVerifyResult(aRespAPDU);
		}

		/// <summary>
		/// <b>ChangePin</b> transmits a modify PIN command APDU to the smart card and returns the result of the operation.
		/// </summary>
		/// <remarks>This method calls <see cref="CardExpress.ModifyPin"/> and maps the smart card's response
		/// to a <strong>FinAuthenticateResult</strong> value.</remarks>
		protected FinAuthenticateResult ChangePin(CardPinControl aPinControl, string sOldPin, string sNewPin)
		{
			return _ProcessVerifyResult(m_aCard.ModifyPin(aPinControl, sOldPin, sNewPin));
		}

		/// <summary>
		/// <b>ChangePinSecure</b> modifies the PIN in secure mode, using the integrated secure card reader.
		/// </summary>
		/// <remarks>This method calls <see cref="CardExpress.ModifyPinSecure"/> and maps the smart card's response
		/// to a <strong>FinAuthenticateResult</strong> value.</remarks>
		protected FinAuthenticateResult ChangePinSecure(CardPinControl aPinControl)
		{
			aPinControl.MustConfirm = true;

			CardResponseAPDU aRespAPDU = m_aCard.ModifyPinSecure(aPinControl);
			if (aRespAPDU == null) return FinAuthenticateResult.Cancelled;

			return _ProcessVerifyResult(aRespAPDU);
		}

		/// <summary>
		/// <b>SelectFile</b> is a helper method for subclasses to select an internal smart card file.
		/// </summary>
		protected void SelectFile(int nFileID)
		{
			CardResponseAPDU aRespAPDU = m_aCard.SelectFile(nFileID);
			if (aRespAPDU.IsError) throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure);
		}

		/// <summary>
		/// <b>ReadBinary</b> is a helper method for subclasses to read a block of data from the smart card.
		/// </summary>
		/// <remarks>The specified offset and length must not exceed the capacity of the smart card.
		/// On success, the helper method returns the requested block of binary data; on failure, it throws an exception.</remarks>
		protected byte[] ReadBinary(int nOffset, int nLength)
		{
			// The length is sent as a single byte, so nLength must be between 0 and 255. A
			// response shorter than requested is treated as a failure.
			CardResponseAPDU aRespAPDU = m_aCard.ReadBinary(nOffset, (byte)nLength);
			if (aRespAPDU.IsError || aRespAPDU.Lr < nLength) throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure);
			return aRespAPDU.GetData();
		}

		/// <summary>
		/// <b>UpdateBinary</b> is a helper method for subclasses to write a block of data to the smart card.
		/// </summary>
		/// <remarks>The specified offset and length must not exceed the capacity of the smart card.</remarks>
		protected void UpdateBinary(int nOffset, byte[] vbData)
		{
			CardResponseAPDU aRespAPDU = m_aCard.UpdateBinary(nOffset, vbData);
			if (aRespAPDU.IsError) throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure);
		}

		/// <summary>
		/// <b>ReadByte</b> is a helper method for subclasses to read a single byte from the smart card.
		/// </summary>
		/// <remarks>The specified offset must not exceed the capacity of the smart card.
		/// On success, the helper method returns the requested byte value; on failure, it throws an exception.</remarks>
		protected byte ReadByte(int nOffset)
		{
			CardResponseAPDU aRespAPDU = m_aCard.ReadBinary(nOffset, 1);
			if (aRespAPDU.IsError || aRespAPDU.Lr != 1) throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure);
			return aRespAPDU.GetData()[0];
		}

		/// <summary>
		/// <b>UpdateByte</b> is a helper method for subclasses to write a single byte to the smart card.
		/// </summary>
		/// <remarks>The specified offset must not exceed the capacity of the smart card.</remarks>
		protected void UpdateByte(int nOffset, byte nByte)
		{
			byte[] vbData = new byte[1];
			vbData[0] = nByte;

			CardResponseAPDU aRespAPDU = m_aCard.UpdateBinary(nOffset, vbData);
			if (aRespAPDU.IsError) throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure);
		}

		/// <summary>
		/// <b>ReadRecord</b> is a helper method for subclasses to read a block of data from the card's record-structured database file.
		/// </summary>
		/// <remarks>The specified record number and length must not exceed the capacity of the smart card.
		/// On success, the helper method returns the requested record; on failure, it throws an exception.</remarks>
		protected byte[] ReadRecord(int nRecNo, int nLength)
		{
			CardResponseAPDU aRespAPDU = m_aCard.ReadRecord((byte)nRecNo, (byte)nLength);
			// A length of 0 accepts a record of any length. Otherwise the record must have exactly
			// nLength bytes.
			if (aRespAPDU.IsError || (nLength != 0) && (aRespAPDU.Lr != nLength))
				throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure);
			return aRespAPDU.GetData();
		}

		/// <summary>
		/// <b>UpdateRecord</b> is a helper method for subclasses to write a block of data to the card's record-structured database file.
		/// </summary>
		/// <remarks>The specified record number and length must not exceed the capacity of the smart card.</remarks>
		protected void UpdateRecord(int nRecNo, byte[] vbData)
		{
			CardResponseAPDU aRespAPDU = m_aCard.UpdateRecord((byte)nRecNo, vbData);
			if (aRespAPDU.IsError) throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure);
		}

		/// <summary>
		/// <b>ExtractField</b> is a helper method for subclasses to extract a text value from the given smart card data.
		/// </summary>
		/// <remarks>The method converts the binary data in the specified buffer to a text string,
		/// and trims trailing space, zero and 0xFF characters.
		/// It returns null if nothing remains.</remarks>
		protected string ExtractField(byte[] vbData, int nOffset, int nLength)
		{
			// Trailing spaces, NULs and 0xFF padding are removed, so a field that is blank or
			// erased comes back as null rather than as an empty string.
			string sValue = m_aEncoding.GetString(vbData, nOffset, nLength);
			sValue = sValue.TrimEnd(new char[] {' ', '\0', '\xff'});
			return (sValue.Length > 0) ? sValue : null;
		}

		/// <summary>
		/// <b>InsertField</b> is a helper method for subclasses to insert a text value into the given smart card data buffer.
		/// </summary>
		/// <remarks>The method fills the field with spaces, converts the specified managed text string into smart card binary data,
		/// and copies it to the specified offset of the buffer.</remarks>
		protected void InsertField(byte[] vbData, int nOffset, int nLength, string sValue)
		{
			// The field is first filled with spaces, then overwritten with at most nLength encoded
			// bytes. Longer text is cut off without notice. For example, "ABCDEF" in a 4-byte
			// field stores "ABCD", and "AB" stores "AB  ".
			for (int i = 0; i < nLength; i++)
			{
				vbData[nOffset + i] = (byte)' ';
			}
			if (sValue != null)
			{
				byte[] vbBytes = m_aEncoding.GetBytes(sValue);
				nLength = Math.Min(nLength, vbBytes.Length);
				for (int i = 0; i < nLength; i++)
				{
					vbData[nOffset + i] = vbBytes[i];
				}
			}
		}

		/// <summary>
		/// <b>ExtractInteger</b> is a helper method for subclasses to extract a decimal integer numeric from smart card data.
		/// </summary>
		protected int ExtractInteger(byte[] vbData, int nOffset, int nLength)
		{
			string s = ExtractField(vbData, nOffset, nLength);

			// A blank or non-numeric field yields 0, so 0 cannot be told apart from a missing
			// value.
			int n = 0;
			if (s != null)
			{
				try
				{
					n = Int32.Parse(s);
				}
				catch
				{
				}
			}

			return n;
		}

		/// <summary>
		/// <b>InsertInteger</b> is a helper method for subclasses to insert a decimal integer numeric into smart card data.
		/// </summary>
		protected void InsertInteger(byte[] vbData, int nOffset, int nLength, int nValue)
		{
			string s = nValue.ToString();
			int m = s.Length;
			// Values are zero-padded on the left to fill the field exactly. For example, 42 in 5
			// bytes becomes "00042". A value with more digits than the field throws.
			if (m > nLength) throw new ArgumentException();
			if (m < nLength)
			{
				s = new String('0', nLength-m) + s;
			}
			for (int i = 0; i < nLength; i++)
			{
				vbData[nOffset + i] = (byte)s[i];
			}
		}

		/// <summary>
		/// <b>IsBlank</b> is a helper method for subclasses to test whether a data block is blank i.e. filled with all the same value.
		/// </summary>
		protected bool IsBlank(byte[] vbData)
		{
			bool bBlank = true;
			// vbData must hold at least one byte. A single byte always counts as blank.
			byte nByte = vbData[0];
			for (int i = 1; i < vbData.Length; i++)
			{
				if (vbData[i] != nByte)
				{
					bBlank = false;
					break;
				}
			}
			return bBlank;
		}

		/// <summary>
		/// <strong>CardEncoding</strong> gets or sets the managed text encoding object to be used to convert managed .NET strings to binary smart card data.
		/// </summary>
		/// <remarks>The encoding defaults to Windows code page 1252.
		/// Only change it if your card requires a different encoding.</remarks>
		protected Encoding CardEncoding
		{
			get { return m_aEncoding; }
			set { m_aEncoding = value; }
		}

		#endregion


		/////////////////////////////////////////////////////////////////////
		// Private Implementation

		// Creates a card resource manager for an application
		private static SCardResourceManager _GetCardResourceManager()
		{
			SCardResourceManager hMaster = new SCardResourceManager();
			try
			{
				// Any failure gives null instead of an exception, and callers rely on that null
				// check.
				if (!hMaster.EstablishContext(SCardContextScope.User))
				{
					hMaster.Dispose();
					hMaster = null;
				}
			}
			catch
			{
				hMaster.Dispose();
				hMaster = null;
			}
			return hMaster;
		}

		// Internal method to connect to the card in the named reader and select it
		private string _SelectCard(SCardResourceManager aCardResourceManager, string sReaderName)
		{
			// Connect to named smart card reader
			CardExpress aCard = new CardExpress(aCardResourceManager);
			bool bConnect = false;
			try
			{
				// Exclusive access keeps other applications away from the card while it is probed
				// or in use. A connect exception counts as an empty reader.
				bConnect = aCard.Connect(sReaderName, SCardAccessMode.Exclusive, SCardProtocolIdentifiers.T0 | SCardProtocolIdentifiers.T1);
			}
			catch
			{
			}
			if (!bConnect)
			{
				aCard.Dispose();
				aCard = null;
				return null; // no smart card in reader
			}

			string sSecMediaID = _SelectCard(aCard);
			if (sSecMediaID == null)
			{
				aCard.Disconnect(SCardDisposition.Unpower);
				aCard.Dispose();
				aCard = null;
			}
			return sSecMediaID;
		}

		// Internal method to select a connected card and remember its ID
		private string _SelectCard(CardExpress aCard)
		{
			byte[] vbID = null;
			try
			{
				// A subclass that throws while probing is treated as not supporting the card.
				vbID = OnSelectCard(aCard);
			}
			catch
			{
			}
			if (vbID != null)
			{
				m_aCard = aCard;
				m_vbID = vbID;
				return CardHex.FromByteArray(m_vbID);
			}
			else
			{
				return null;
			}
		}

		// Internal method to release and disconnect the selected card
		private void _ReleaseCard(SCardDisposition nDisposition)
		{
			try
			{
				// Every step is attempted in order and any failure is ignored, because the card
				// may already be removed. The card fields are cleared in any case.
				OnReleaseCard(m_aCard);
				m_aCard.Disconnect(nDisposition);
				m_aCard.Dispose();
			}
			catch
			{
			}

			m_aCard = null;
			m_vbID = null;
		}
		
		// Internal method to check if a PIN string is valid
		private bool _CheckPin(string sPin)
		{
			// Both length bounds are inclusive. The digit check applies only when the media
			// declares numeric passphrases.
			if ((sPin.Length < OnGetPassphraseMinLength()) ||
				(sPin.Length > OnGetPassphraseMaxLength())) return false;
			if ( ((OnGetPassphraseFlags() & FinSecurityMediaPassphraseFlags.Numeric) != 0) &&
				 (!SwiftCharset.IsNumeric(sPin))) return false;
			return true;
		}

		// Internal method to process the results of card commands
		private static FinAuthenticateResult _ProcessVerifyResult(CardResponseAPDU aRespAPDU)
		{
			if (aRespAPDU.IsSuccessful)
			{
				return FinAuthenticateResult.Success;
			}
			switch (aRespAPDU.SW)
			{
				// The card's status word is mapped one to one to a retry count: 0x63C0 to 0x63C3
				// give none, one, two and three tries left.
				case 0x63C0:
					return FinAuthenticateResult.WrongPassphraseNoTriesLeft;
				case 0x63C1:
					return FinAuthenticateResult.WrongPassphraseOneTryLeft;
				case 0x63C2:
					return FinAuthenticateResult.WrongPassphraseTwoTriesLeft;
				case 0x63C3:
					return FinAuthenticateResult.WrongPassphraseThreeTriesLeft;
				case 0x6985:
					return FinAuthenticateResult.NoPassphrase;
				case 0x6983:
					return FinAuthenticateResult.MediaBlocked;
				default:
					if (aRespAPDU.SW1 == 0x63)
					{
						return FinAuthenticateResult.WrongPassphrase;
					}
					else
					{
						throw new FinSecurityException(FinSecurityExceptionCode.SmartCardFailure);
					}
			}
		}

		// Internal method to find a (possibly pre-loaded) key
		private FinSecureKey _FindKey(string sCountryCode, string sBankCode, string sUserID, FinSecureKeyType nKeyType,
			int nKeyNumber, int nKeyVersion)
		{
			foreach (FinSecureKey aKey in m_vKeys)
			{
				// UserID is compared only for user keys. Bank keys match any user of the same
				// country and bank code. A requested number or version of 999 matches any value.
				if ((aKey.KeyType != nKeyType) ||
					(aKey.CountryCode != sCountryCode) || (aKey.BankCode != sBankCode)) continue;
				if ((nKeyNumber != 999) && (nKeyNumber != aKey.KeyNumber)) continue;
				if ((nKeyVersion != 999) && (nKeyVersion != aKey.KeyVersion)) continue;
				if ((nKeyType != FinSecureKeyType.BankAuthenticationKey) &&
					(nKeyType != FinSecureKeyType.BankCipheringKey) &&
					(aKey.UserID != sUserID)) continue;

				return aKey;
			}
			return null;
		}

		// Internal method to remove a (possibly pre-loaded) key
		private void _RemoveKey(string sCountryCode, string sBankCode, string sUserID, FinSecureKeyType nKeyType)
		{
			// With 999 for both number and version, this removes the first cached key of the type
			// for the contact, whatever its number.
			FinSecureKey aKey = _FindKey(sCountryCode, sBankCode, sUserID, nKeyType, 999, 999);
			if (aKey != null)
			{
				m_vKeys.Remove(aKey);
			}
		}

		// Internal method to remove a (possibly pre-loaded) key
		private void _RemoveKey(FinSecureKey aKey)
		{
			FinSecureKey aKey2 = _FindKey(aKey.CountryCode, aKey.BankCode, aKey.UserID,
				aKey.KeyType, aKey.KeyNumber, aKey.KeyVersion);
			if (aKey2 != null)
			{
				m_vKeys.Remove(aKey2);
			}
		}

		// Internal method to set the internal contact information index number (required by subclasses)
		private void _SetContactIndex(FinContact aContact, int nContactIndex)
		{
			aContact["ContactIndex"] = nContactIndex.ToString();
		}


	}
}
