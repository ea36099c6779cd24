/*
 * Maps a FinTS security medium onto a ZKA signature smart card through one ZkaSigApi instance that
 * every card operation goes through. Contacts live in card notepad records. Writing builds a TLV
 * tree with bank (E1), address (E2) and user (E3) groups and stores it at record slot+1. Reading
 * parses that tree back onto the contact and caches the parsed root per slot until the card is
 * released. Key reads combine public key data from the card with key numbers, versions and status
 * kept as ZKA_ integers on the contact, and PIN calls check lengths locally and translate card
 * status words through _AuthResFromSW.
 */
using System;
using System.Text;
using Galvira.Crypto;
using Galvira.SmartCard;

namespace Galvira.FinTS
{
	/// <summary>
	/// Implementation of FinSecurityMedia for ZKA smart cards.
	/// </summary>
	public class FinSecurityMediaZKA : FinSecurityMediaSmartCard
	{
		/// <summary>
		/// Number of contact slots; it sizes the notepad cache and is reported as the contact
		/// capacity. Slot n maps to notepad record n+1 on the card.
		/// </summary>
		private const int MAXCONTACTCAPACITY = 5;

		/// <summary>
		/// Card session object: OnSelectCard initialises it, OnReleaseCard finalises it, and every
		/// read, write, sign and PIN call in between goes through it.
		/// </summary>
		private ZkaSigApi		m_aSigApi;
		/// <summary>
		/// Parsed notepad roots per contact slot. OnReadContact and OnWriteContact fill them, erase
		/// clears one slot and card release clears them all, so repeated reads in a session skip
		/// the card.
		/// </summary>
		private CardDataObject[]		m_vaNotepadRecords;
					 
		/// <summary>
		/// Creates the card API object and an empty cache sized to the slot count; nothing touches
		/// the card until OnSelectCard.
		/// </summary>
		public FinSecurityMediaZKA()
			: base()
		{
			m_aSigApi = new ZkaSigApi();
			m_vaNotepadRecords = new CardDataObject[MAXCONTACTCAPACITY];
		}

		/// <summary>
		/// Starts from 0x1FC and narrows it with AND masks. The SECCOS version picks 0xBC (below 6)
		/// or 0x1E0, then a readable authentication key narrows it by length and certificate type.
		/// Example: version 5 with a key under 192 bits and no type 3 certificate gives 0x1FC &amp;
		/// 0xBC &amp; 0x1C &amp; 0x190 = 0x10.
		/// </summary>
		protected override int OnGetSecurityProcVersionSet( FinContact aContact )
		{
			int		responseBitSet = 0x1FC;
			byte[]	vbEFID = m_aSigApi.EFID;
			
			responseBitSet &= ( m_aSigApi.SeccosVersion < 0x06 ) ? 0xBC : 0x1E0;

			if( aContact != null )
			{
				// The key number and version passed here are not consulted by OnReadKey, which
				// reads the card's key by type only. A null key leaves the version-based mask
				// unchanged.
				FinSecureKey	aKey = OnReadKey( aContact, FinSecureKeyType.UserAuthenticationKey, 999, 999 );

				if( aKey != null )
				{
					if( aKey.KeyLength < 192 )
						responseBitSet &= 0x1C;
					if( aKey.KeyLength > RDH9 )
						responseBitSet &= 0x1E0;
					// Type 3 is set by _ReadPublicKey only when a certificate longer than 128
					// bytes was read for the contact in slot 0.
					if( aKey.CertificateType == 3 )
						responseBitSet &= 0x6C;
					else
						responseBitSet &= 0x190;
				}
			}

			return responseBitSet;
		}

		protected override int OnGetContactCapacity()
		{
			return MAXCONTACTCAPACITY;
		}
		
		protected override FinSecurityMediaCaps OnGetCapabilities()
		{
			return FinSecurityMediaCaps.CanStoreContact
			     | FinSecurityMediaCaps.CanUpdateUserKeys
				 | FinSecurityMediaCaps.CanVerifyEncrypt;
		}

		/// <summary>
		/// These bounds of 4 to 8 match the length checks in OnVerifyPin and the old-PIN check in
		/// OnChangePin.
		/// </summary>
		protected override int OnGetPassphraseMinLength()
		{
			return 4;
		}

		protected override int OnGetPassphraseMaxLength()
		{
			return 8;
		}

		protected override FinSecurityMediaPassphraseFlags OnGetPassphraseFlags()
		{
			return FinSecurityMediaPassphraseFlags.CanChange;
		}

		protected override int OnGetMaxKeyLength()
		{
			return 500;
		}

		// operational override methods

		protected override byte[] OnSelectCard( CardExpress aCard )
		{
			// On success the card's EFID serves as the card identifier. Null signals that the
			// signature application could not be initialised.
			if( m_aSigApi.ZkaInitSignatureApplication( aCard ) == true )
				return m_aSigApi.EFID;
			return null;
		}

		protected override void OnReleaseCard( CardExpress aCard )
		{
			m_aSigApi.ZkaFiniSignatureApplication();

			// Dropping every cached tree forces the next OnReadContact to read the notepad again,
			// so a card inserted later never shows the previous card's contacts.
			for( int i = 0; i < MAXCONTACTCAPACITY; i++ )
			{
				m_vaNotepadRecords[i] = null;
			}
		}

		/// <summary>
		/// Lengths outside 4 to 8 are rejected without touching the card. A 4- or 5-character PIN
		/// is reported as needing a change, matching OnChangePin's 6-character minimum for new
		/// PINs. The PIN is sent only after the card's password change state also passes.
		/// </summary>
		protected override FinAuthenticateResult OnVerifyPin( string sPin )
		{
			if( sPin.Length < 4 || sPin.Length > 8 )
				return FinAuthenticateResult.BadPassphrase;

			if( sPin.Length >= 4 && sPin.Length < 6 )
				return FinAuthenticateResult.MustChangePassphrase;

			if( m_aSigApi.ZkaGetCsaPasswordChangeState() == false )
				return FinAuthenticateResult.MustChangePassphrase;

			return _AuthResFromSW( m_aSigApi.ZkaVerifyCsaPassword( sPin ) );
		}

		/// <summary>
		/// The change state is checked before reader capability, so an unchanged initial PIN
		/// reports MustChangePassphrase even on a reader without PIN entry.
		/// </summary>
		protected override FinAuthenticateResult OnVerifyPinSecure()
		{
			if( m_aSigApi.ZkaGetCsaPasswordChangeState() == false )
				return FinAuthenticateResult.MustChangePassphrase;

			if( m_aSigApi.CardHandle.CanVerifyPinSecure == false )
				return FinAuthenticateResult.AuthenticateSecureNotSupported;

			return _AuthResFromSW( m_aSigApi.ZkaVerifyCsaPasswordSecure() );
		}

		/// <summary>
		/// The old PIN may have 4 to 8 characters, but the new one must have 6 to 8, the range
		/// OnVerifyPin accepts without demanding a change.
		/// </summary>
		protected override FinAuthenticateResult OnChangePin( string sOldPin, string sNewPin )
		{
			if( sOldPin.Length < 4 || sOldPin.Length > 8 )
				return FinAuthenticateResult.BadPassphrase;

			if( sNewPin.Length < 6 || sNewPin.Length > 8 )
				return FinAuthenticateResult.BadPassphrase;

			// change password
			int		responseCode = m_aSigApi.ZkaChangeCsaPassword( sOldPin, sNewPin );

			// verify new password whether it's correct if change is successful
			if( responseCode == 0x9000 )
				responseCode = m_aSigApi.ZkaVerifyCsaPassword( sNewPin );

			// A failed change returns the change status word. A successful one returns the verify
			// status word, so Success means the new PIN is both set and verified.
			return _AuthResFromSW( responseCode );
		}

		/// <summary>
		/// The PINs are entered on the reader, so no length checks apply here; the reader must
		/// support secure PIN modification.
		/// </summary>
		protected override FinAuthenticateResult OnChangePinSecure()
		{
			if( m_aSigApi.CardHandle.CanModifyPinSecure == false )
				return FinAuthenticateResult.AuthenticateSecureNotSupported;

			return _AuthResFromSW( m_aSigApi.ZkaChangeCsaPasswordSecure() );
		}

		protected override void OnInitContact( FinContact aContact )
		{
			aContact.FinTSVersion = 300;
		}

		/// <summary>
		/// Returns quietly when the record is missing, unused (first byte 0) or unparseable,
		/// leaving the contact almost empty. Only successfully parsed trees are cached, so a
		/// failing record is read from the card again on each call.
		/// </summary>
		protected override void OnReadContact( FinContact aContact, int nContactIndex )
		{
			aContact.FinTSVersion = 300;

			CardDataObject	aRootDO = (CardDataObject) m_vaNotepadRecords[nContactIndex];

			if( aRootDO == null )
			{
				// read notepad
				byte[]		vbNotepad = m_aSigApi.ZkaReadNotepad( nContactIndex + 1 );

				// check tag, 0xF0 - TLV encoded, 0x00 - unused
				if( vbNotepad == null || vbNotepad.Length == 0 || vbNotepad[0] == 0 )
					return;

				// other tag encoding not yet known
				if( vbNotepad[0] != 0xF0 )
				{
					// Marks the slot as occupied by data in a format this class does not parse.
					// The empty case above sets nothing at all.
					aContact[ "Unavailable" ] = "true";
					return;
				}

				// parse FinTS root-DO
				try
				{
					int		nIndex = 0;
					int		nMaxIndex = vbNotepad.Length;

					// nIndex and nMaxIndex bound the parse to the whole buffer. Any exception from
					// malformed TLV is swallowed and nothing is cached.
					aRootDO = CardDataObject.Parse( vbNotepad, ref nIndex, ref nMaxIndex, CardDataObjectEncoding.exTLV );
				}
				catch
				{
					return;
				}

				// cache
				m_vaNotepadRecords[nContactIndex] = aRootDO;
			}

			// parse root
			try
			{
				// Errors while copying fields are ignored. Fields set before the failure stay on
				// the contact, and the tree stays cached.
				_ParseContactDataObject( aRootDO, aContact );
			}
			catch
			{
			}
		}

		/// <summary>
		/// A contact failing any check is skipped silently, leaving both the card record and the
		/// cache unchanged. The checks are a 3-character country code, a bank code of 1–30, a set
		/// comm service, an address of 1–50 and a user ID of 1–30.
		/// </summary>
		protected override void OnWriteContact( FinContact aContact, int nContactIndex )
		{
			if( aContact.CountryCode == null || aContact.CountryCode.Length != 3
				|| aContact.BankCode == null || aContact.BankCode.Length == 0 || aContact.BankCode.Length > 30
				|| aContact.CommService == FinCommService.Null
				|| aContact.CommAddress == null || aContact.CommAddress.Length == 0 || aContact.CommAddress.Length > 50
				|| aContact.UserID == null || aContact.UserID.Length == 0 || aContact.UserID.Length > 30
				)
			{
				return;
			}

			// write notepad
			CardDataObject	aRootDO = _GenerateContactDataObject( aContact );
			// The cache is updated before the card write, so a later read in this session returns
			// the generated tree without reparsing.
			m_vaNotepadRecords[nContactIndex] = aRootDO;
			byte[]			vbNotepad = aRootDO.Generate( CardDataObjectEncoding.exTLV );

			m_aSigApi.ZkaWriteNotepad( nContactIndex + 1, vbNotepad );
		}

		protected override void OnEraseContact( int nContactIndex )
		{
			m_vaNotepadRecords[nContactIndex] = null;

			// we don't use remove notepad command : even through it removes
			// the notepad indeed, when the card is extracted and reinserted,
			// zeros are returned when reading the notepad record, leading to
			// an IndexOutOfRange exception in the address book card view
			// with some cards.  we write one zero-byte instead
			byte[]	vbZeroLengthNotepad = new byte[1];
			// A later OnReadContact sees a first byte of 0 and treats the slot as empty.
			m_aSigApi.ZkaWriteNotepad( nContactIndex + 1, vbZeroLengthNotepad );
		}

		/// <summary>
		/// The key is located by type alone; its number and version come from values stored on the
		/// contact, not from these arguments.
		/// </summary>
		protected override FinSecureKey OnReadKey( FinContact aContact, FinSecureKeyType nKeyType, int nKeyNumber, int nKeyVersion )
		{
			return _ReadPublicKey( aContact, nKeyType );
		}

		/// <summary>
		/// Records key number and version for the key's type on the contact, then rewrites the
		/// whole notepad record so the values survive card reinsertion. KeyStatus is stored only
		/// for the authentication key: 1 for New, 0 for any other state.
		/// </summary>
		protected override void OnUpdateKeyState( FinContact aContact, FinSecureKey aKey )
		{
			switch( aKey.KeyType )
			{
				case FinSecureKeyType.UserAuthenticationKey :
					aContact.SetInteger( "ZKA_KeyStatus",      aKey.KeyState == FinSecureKeyState.New ? 1 : 0 );
					aContact.SetInteger( "ZKA_AutKeyNumber",   aKey.KeyNumber );
					aContact.SetInteger( "ZKA_AutKeyVersion",  aKey.KeyVersion );
					break;
				case FinSecureKeyType.UserCipheringKey :
					aContact.SetInteger( "ZKA_CipKeyNumber",   aKey.KeyNumber );
					aContact.SetInteger( "ZKA_CipKeyVersion",  aKey.KeyVersion );
					break;
				case FinSecureKeyType.UserSignatureKey :
					aContact.SetInteger( "ZKA_SigKeyNumber",   aKey.KeyNumber );
					aContact.SetInteger( "ZKA_SigKeyVersion",  aKey.KeyVersion );
					break;
			}

			// The record is regenerated from every contact field, and OnWriteContact's validation
			// applies. An incomplete contact therefore updates only the in-memory values.
			int		contactIndex = GetContactIndex( aContact );

			OnWriteContact( aContact, contactIndex );
		}

		/// <summary>
		/// The FinHash selects both the card algorithm reference and the digest algorithm for
		/// DigestInfo encoding. Sha256Sha256 uses the plain SHA-256 reference, and vbHash is sent
		/// as passed in. An unsupported hash or mode throws ArgumentException, and any other key
		/// type throws InvalidOperationException.
		/// </summary>
		protected override byte[] OnSignHash( FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, FinHash nHash, byte[] vbHash )
		{
			// get algorithm reference
			ZkaAlgRef		algRef;
			CryDigestAlgorithm	messageDigestAlg;
			ZkaAlgRef		modeRef;
			
			switch( nHash )
			{
				case FinHash.RipeMD160 :
					algRef = ZkaAlgRef.RIPEMD160;
					messageDigestAlg = CryDigestAlgorithm.RipeMD160;
					break;
				case FinHash.Sha1   :
					algRef = ZkaAlgRef.SHA1;
					messageDigestAlg = CryDigestAlgorithm.Sha1;
					break;
				case FinHash.Sha256 :
				case FinHash.Sha256Sha256 :
					algRef = ZkaAlgRef.SHA256;
					messageDigestAlg = CryDigestAlgorithm.Sha256;
					break;
				case FinHash.Sha384 :
					algRef = ZkaAlgRef.SHA384;
					messageDigestAlg = CryDigestAlgorithm.Sha384;
					break;
				case FinHash.Sha512 :
					algRef = ZkaAlgRef.SHA512;
					messageDigestAlg = CryDigestAlgorithm.Sha512;
					break;
				default :
					throw new ArgumentException( "FinHash" );
			}

			// sign
			byte[]		vbSignature = null;

			if( aKey.KeyType == FinSecureKeyType.UserAuthenticationKey )
			{
				// get usage and padding mode
				ZkaAlgRef		usageAlg;
				byte[]			data;

				switch( nOpMode )
				{
					case FinOperationMode.PKCS1 :
						// authentication key only supports digestInfo hashes
						// or pkcs7 signatures.  so we format the digestInfo here
						usageAlg = ZkaAlgRef.AUTH_PKCS1;
						// Sends a full DigestInfo with only the AUTH_PKCS1 reference, without
						// ORing in algRef, since the DigestInfo itself names the hash.
						data = CrySignaturePKCS.GetDigestInfo( vbHash, messageDigestAlg );
						break;
					case FinOperationMode.PSS :
						modeRef = ZkaAlgRef.AUTH_PKCS1_PSS;
						// PSS combines the hash reference and padding mode by OR and sends the raw
						// hash.
						usageAlg = algRef | modeRef;
						data = vbHash;
						break;
					default :
						throw new ArgumentException( "OpMode" );
				}

				vbSignature = m_aSigApi.ZkaCsAuthentication( usageAlg, data );
			}
			else if( aKey.KeyType == FinSecureKeyType.UserSignatureKey )
			{
				// get usage and padding mode
				ZkaAlgRef		usageAlg;
				byte[]			data;

				// For the signature key, all three modes OR algRef with their mode reference and
				// send the raw hash.
				switch( nOpMode )
				{
					case FinOperationMode.PKCS1 :
						// smart-cards do not support digestInfos
						// for signatures
						modeRef = ZkaAlgRef.PKCS1_ENCRYPTED;
						usageAlg = algRef | modeRef;
						data = vbHash;
						break;
					case FinOperationMode.ISO9796_2 :
						modeRef = ZkaAlgRef.IEEE9796_2;
						usageAlg = algRef | modeRef;
						data = vbHash;
						break;
					case FinOperationMode.PSS :
						modeRef = ZkaAlgRef.PKCS1_PSS;
						usageAlg = algRef | modeRef;
						data = vbHash;
						break;
					default :
						throw new ArgumentException( "OpMode" );
				}

				vbSignature = m_aSigApi.ZkaDigitalSignature( usageAlg, data );
			}
			else
			{
				throw new InvalidOperationException();
			}

			// update signature id
			_UpdateSignatureID( aKey );

			return vbSignature;
		}

		/// <summary>
		/// Forwards only the ciphertext to the card's decrypt command and returns the card's result
		/// unchanged.
		/// </summary>
		protected override byte[] OnDecrypt( FinContact aContact, FinSecureKey aKey, FinOperationMode nOpMode, byte[] vbCrypt )
		{
			return m_aSigApi.ZkaDecrypt( vbCrypt );
		}

		// private API
		
		private void _ParseContactDataObject( CardDataObject aRootDO, FinContact aContact )
		{
			// Copies each known child of the root's E1, E2 and E3 groups onto the contact. A
			// missing group or tag leaves the matching contact field untouched, and every string
			// is decoded with the card's encoding.
			CardDataObject	aDataObject, aChild, aChild2;
			Encoding		encoding = CardEncoding;

			// bank-level data
			aDataObject = aRootDO.Find( 0xE1, false );

			if( aDataObject != null )
			{
				// special bank name handling
				aChild = aDataObject.Find( 0xC1, false );

				if( aChild != null )
				{
					aContact[ "BankName" ] = aChild.GetStringValue( encoding );
				}

				// country code
				aChild = aDataObject.Find( 0xC2, false );

				if( aChild != null )
				{
					aContact.CountryCode = aChild.GetStringValue( encoding );
				}

				// bank code
				aChild = aDataObject.Find( 0xC3, false );

				if( aChild != null )
				{
					aContact.BankCode = aChild.GetStringValue( encoding );
				}

				// bank key fingerprint info
				aChild = aDataObject.Find( 0xC4, false );

				if( aChild != null )
				{
					// The C4 length selects its layout. 39 bytes hold a 3-byte key number, a
					// 3-byte version, an algorithm byte at 6 and a right-aligned hash. 27 bytes
					// hold number, version and a 20-byte hash at 7, and 21 bytes hold only a
					// 20-byte hash at 1. Other lengths are ignored.
					if( aChild.Length == 39 )
					{
						// bank key fingerprint
						aContact.SetInteger( "ZKA_BankKeyNumber",  ExtractInteger( aChild.Value, 0, 3 ) );
						aContact.SetInteger( "ZKA_BankKeyVersion", ExtractInteger( aChild.Value, 3, 3 ) );
				
						// The hash is right-aligned, so a 20-byte RIPEMD-160 hash starts at 39 -
						// 20 = 19 and a 32-byte SHA-256 hash at 39 - 32 = 7. Any other algorithm
						// byte leaves the fingerprint unset, though number and version are already
						// stored.
						switch( aChild.Value[6] )
						{
							case 0x02 :
								// hash
								aContact.FingerprintHashAlgorithm = FinHash.RipeMD160;
								aContact.BankKeyFingerprint = FinUtil.CopyBytes( aChild.Value, 19, 20 );
								break;
							case 0x03 :
								aContact.FingerprintHashAlgorithm = FinHash.Sha256;
								aContact.BankKeyFingerprint = FinUtil.CopyBytes( aChild.Value, 7, 32 );
								break;
						}
					}
					else if( aChild.Length == 27 )
					{
						// bank key fingerprint (old)
						aContact.SetInteger( "ZKA_BankKeyNumber",  ExtractInteger( aChild.Value, 0, 3 ) );
						aContact.SetInteger( "ZKA_BankKeyVersion", ExtractInteger( aChild.Value, 3, 3 ) );
						aContact.FingerprintHashAlgorithm = FinHash.RipeMD160;
						aContact.BankKeyFingerprint = FinUtil.CopyBytes( aChild.Value, 7, 20 );
					}
					else if( aChild.Length == 21 )
					{
						// bank key fingerprint (oldest)
						aContact.FingerprintHashAlgorithm = FinHash.RipeMD160;
						aContact.BankKeyFingerprint = FinUtil.CopyBytes( aChild.Value, 1, 20 );
					}
				}

				// key status flags
				aChild = aDataObject.Find( 0xC5, false );

				if( aChild != null && aChild.Length > 0 )
				{
					byte[]			bytes = aChild.Value;
					
					// Only the first byte is kept; _ReadPublicKey later tests its bit 0 for the
					// New state.
					aContact.SetInteger( "ZKA_KeyStatus", bytes[0] );
				}
			}

			// address-level data
			aDataObject = aRootDO.Find( 0xE2, false );

			if( aDataObject != null )
			{
				aChild = aDataObject.Find( 0xC6, false );
				aChild2 = aDataObject.Find( 0xC7, false );

				if( aChild != null && aChild.Length > 0
					&& aChild2 != null && aChild2.Length > 0 )
				{
					// Only the low four bits of C6 select the service, so 0x12 and 0x02 give the
					// same value. Both C6 and C7 must be non-empty, or the comm service stays
					// unset.
					FinCommService	nCommService = (FinCommService)( aChild.Value[0] & 0x0F );

					aContact.SetCommService( nCommService, aChild2.GetStringValue( encoding ), null );
				}
			}

			// user-level data
			aDataObject = aRootDO.Find( 0xE3, false );

			if( aDataObject != null )
			{
				// user id
				aChild = aDataObject.Find( 0xC8, false );

				if( aChild != null )
				{
					aContact.UserID = aChild.GetStringValue( encoding );
				}

				// customer ID
				aChild = aDataObject.Find( 0xC9, false );

				if( aChild != null )
				{
					aContact.DefaultCustID = aChild.GetStringValue( encoding );
				}

				// secure channel information
				aChild = aDataObject.Find( 0xCA, false );

				// CA holds 3-byte fields in order: authentication number and version, then
				// ciphering number and version. Values of at least 18 bytes also hold signature
				// number and version at 12 and 15, and values under 12 bytes are ignored.
				if( aChild != null && aChild.Length >= 12 )
				{
					byte[]	fidl = aChild.Value;
					int		nAutKey = ExtractInteger( fidl,  0, 3 );
					int		nAutVer = ExtractInteger( fidl,  3, 3 );
					int		nCipKey = ExtractInteger( fidl,  6, 3 );
					int		nCipVer = ExtractInteger( fidl,  9, 3 );
					
					// The authentication key number doubles as the security profile: values 3 to
					// 998 set SecurityProcVersion, and any other value leaves it as it was.
					aContact.SetInteger( "ZKA_AutKeyNumber",  nAutKey );
					aContact.SetInteger( "ZKA_AutKeyVersion", nAutVer );
					aContact.SetInteger( "ZKA_CipKeyNumber",  nCipKey );
					aContact.SetInteger( "ZKA_CipKeyVersion", nCipVer );

					if( fidl.Length >= 18 )
					{
						aContact.SetInteger( "ZKA_SigKeyNumber",  ExtractInteger( fidl, 12, 3 ) );
						aContact.SetInteger( "ZKA_SigKeyVersion", ExtractInteger( fidl, 15, 3 ) );
					}

					// retrieve secprofile indicator
					if( nAutKey > 2 && nAutKey < 999 )
						aContact.SecurityProcVersion = nAutKey;
				}
			}
		}

		/// <summary>
		/// Builds the tree in a fixed order: root F0 with a C0 value, then E1 bank data, E2 address
		/// data and E3 user data. Country code, bank code, comm address and user ID are encoded
		/// directly, so OnWriteContact's checks are its precondition. Bank name, fingerprint and
		/// customer ID are added only when present.
		/// </summary>
		private CardDataObject _GenerateContactDataObject( FinContact aContact )
		{
			byte[]				vbBytes;
			CardDataObject		aRootDO, aBankDO, aCommDO, aUserDO;

			// root
			aRootDO = new CardDataObject( 0xF0 );
			aRootDO.List.Add( 0xC0, new byte[]{ 0x30, 0x30, 0x32 } );

			// bank-level data
			aBankDO = new CardDataObject( 0xE1 );
			aRootDO.List.Add( aBankDO );

			// bank name
			String		sBankName = aContact["BankName"];

			if( sBankName != null && sBankName != "" )
			{
				vbBytes = CardEncoding.GetBytes( sBankName );

				// Bank names longer than 20 encoded bytes are cut to their first 20 bytes.
				if( vbBytes.Length > 20 )
				{
					byte[]		vbBytes20 = new byte[20];
					System.Buffer.BlockCopy( vbBytes, 0, vbBytes20, 0, 20 );
					vbBytes = vbBytes20;
				}

				aBankDO.List.Add( 0xC1, vbBytes );
			}

			// country code
			vbBytes = CardEncoding.GetBytes( aContact.CountryCode );
			aBankDO.List.Add( 0xC2, vbBytes );

			// bank code
			vbBytes = CardEncoding.GetBytes( aContact.BankCode );
			aBankDO.List.Add( 0xC3, vbBytes );

			// bank key fingerprint info
			byte[]		vkbyBankKeyFingerprint = aContact.BankKeyFingerprint;

			if( vkbyBankKeyFingerprint != null )
			{
				// Only 20- or 32-byte fingerprints are written, always in the 39-byte layout that
				// _ParseContactDataObject reads. Any other length omits C4 entirely.
				if( vkbyBankKeyFingerprint.Length == 20
					|| vkbyBankKeyFingerprint.Length == 32 )
				{
					// Key number defaults to SecurityProcVersion and version to 1 when nothing is
					// stored. For a 20-byte hash, bytes 7 to 18 stay zero.
					vbBytes = new byte[39];

					// bank key number
					InsertInteger( vbBytes, 0, 3, aContact.GetInteger( "ZKA_BankKeyNumber", aContact.SecurityProcVersion ) );
					// bank key version
					InsertInteger( vbBytes, 3, 3, aContact.GetInteger( "ZKA_BankKeyVersion", 1 ) );
					// hash algorithm
					switch( aContact.FingerprintHashAlgorithm )
					{
						case FinHash.Sha256 :
							vbBytes[6] = 0x03;
							break;
						case FinHash.RipeMD160 :
							vbBytes[6] = 0x02;
							break;
						default :
							// Without a known algorithm the hash length decides: 20 bytes are
							// tagged as RIPEMD-160, 32 bytes as SHA-256.
							if( vkbyBankKeyFingerprint.Length == 20 )
								vbBytes[6] = 0x02;
							else
								vbBytes[6] = 0x03;
							break;
					}
					// right-aligned hash
					System.Buffer.BlockCopy( vkbyBankKeyFingerprint, // src
										0,	// src index
										vbBytes,						// dst
										39 - vkbyBankKeyFingerprint.Length,  // dst index
										vkbyBankKeyFingerprint.Length	// count
										);
					// header
					aBankDO.List.Add( 0xC4, vbBytes );
				}
			}

			// key status flags
			vbBytes    = new byte[1];
			// Defaults to 1 when no status is stored, which _ReadPublicKey reads as a New key. The
			// cast keeps only the low byte.
			vbBytes[0] = (byte) aContact.GetInteger( "ZKA_KeyStatus", 1 );
			aBankDO.List.Add( 0xC5, vbBytes );

			// address-level data
			aCommDO = new CardDataObject( 0xE2 );
			aRootDO.List.Add( aCommDO );

			// comm service
			vbBytes    = new byte[1];
			// The whole enum value is stored as one byte, whereas parsing keeps only its low four
			// bits.
			vbBytes[0] = (byte) aContact.CommService;
			aCommDO.List.Add( 0xC6, vbBytes );

			// comm address
			vbBytes = CardEncoding.GetBytes( aContact.CommAddress );
			aCommDO.List.Add( 0xC7, vbBytes );
			
			// user-level data
			aUserDO = new CardDataObject( 0xE3 );
			aRootDO.List.Add( aUserDO );

			// user id
			vbBytes = CardEncoding.GetBytes( aContact.UserID );
			aUserDO.List.Add( 0xC8, vbBytes );

			// default cust ID
			String		sCustomerID = aContact.DefaultCustID;
			if( sCustomerID != null && sCustomerID != "" )
			{
				vbBytes = CardEncoding.GetBytes( sCustomerID );
				aUserDO.List.Add( 0xC9, vbBytes );
			}

			// secure channel key numbers
			byte[]		fidl = new byte[ aContact["ZKA_SigKeyNumber"] != null ? 18 : 12 ];
			int			nAuteKeyNumber = aContact.GetInteger( "ZKA_AutKeyNumber",  aContact.SecurityProcVersion );
			int			nAuteKeyVersion = aContact.GetInteger( "ZKA_AutKeyVersion", 1 );
			int			nCipherKeyNumber = aContact.GetInteger( "ZKA_CipKeyNumber",  aContact.SecurityProcVersion );
			int			nCipherKeyVersion = aContact.GetInteger( "ZKA_CipKeyVersion", 1 );

			InsertInteger( fidl, 0,  3, nAuteKeyNumber );
			InsertInteger( fidl, 3,  3, nAuteKeyVersion );
			InsertInteger( fidl, 6,  3, nCipherKeyNumber );
			InsertInteger( fidl, 9,  3, nCipherKeyVersion );
			if( fidl.Length >= 18 )
			{
				InsertInteger( fidl, 12, 3, aContact.GetInteger( "ZKA_SigKeyNumber",  0 ) );
				InsertInteger( fidl, 15, 3, aContact.GetInteger( "ZKA_SigKeyVersion", 1 ) );
			}
			// Writing the resolved values back stores any defaults on the contact, so later key
			// lookups see the numbers the card record holds. Signature key values are not written
			// back.
			aContact.SetInteger(    "ZKA_AutKeyNumber",  nAuteKeyNumber );
			aContact.SetInteger(    "ZKA_AutKeyVersion", nAuteKeyVersion );
			aContact.SetInteger(    "ZKA_CipKeyNumber",  nCipherKeyNumber );
			aContact.SetInteger(    "ZKA_CipKeyVersion", nCipherKeyVersion );

			aUserDO.List.Add( 0xCA, fidl );

			// return root data object
			return aRootDO;
		}

		/// <summary>
		/// Reads the public key for the given type from the card and adds contact data to it.
		/// Returns null when the card gives no key data or the type is not one of the three user
		/// key types.
		/// </summary>
		private FinSecureKey _ReadPublicKey( FinContact aContact, FinSecureKeyType nKeyType )
		{
			// read public key data from smartcard
			ZkaKeyID	nUsageAlg = ZkaKeyID.SignatureKeySignaturePrivateKey;

			byte[]		vbPublicKeyData = null;

			switch( nKeyType )
			{
			    case FinSecureKeyType.UserSignatureKey :
	                nUsageAlg       = ZkaKeyID.SignatureKeySignaturePrivateKey;
                    vbPublicKeyData = m_aSigApi.ZkaReadPublicKey( nUsageAlg );
                    break;

			    case FinSecureKeyType.UserAuthenticationKey :
			        nUsageAlg = ZkaKeyID.SignatureKeyAuthenticationPrivateKey;
			        vbPublicKeyData = m_aSigApi.ZkaReadPublicKey( nUsageAlg );
                    break;

			    case FinSecureKeyType.UserCipheringKey :
			        // When the card's KeyFlag is set, a ciphering key request reads the public key
			        // stored under the authentication key identifier.
			        nUsageAlg = m_aSigApi.KeyFlag ? ZkaKeyID.SignatureKeyAuthenticationPrivateKey : ZkaKeyID.SignatureKeyCipherPrivateKey;
			        vbPublicKeyData = m_aSigApi.ZkaReadPublicKey( nUsageAlg );
                    break;
			}

			if( vbPublicKeyData == null )
				return null;

			// parse public key data
			CardDataObjectList		aDOL = new CardDataObjectList();
			// Tag 0x81 holds the modulus and 0x82 the exponent. An exponent longer than the
			// modulus fails with SmartCardFailure before a key object is built.
			aDOL.Parse( vbPublicKeyData );

			CardDataObject			aModulusDO  = aDOL.Find( 0x81, false );
			CardDataObject			aExponentDO = aDOL.Find( 0x82, false );
			byte[]					vbModulus  = aModulusDO.Value;
			byte[]					vbExponent = aExponentDO.Value;

			// check key stength of exponent
			if( vbExponent.Length > vbModulus.Length )
				throw new FinSecurityException( FinSecurityExceptionCode.SmartCardFailure, "Invalid public key data!" );

			FinSecureKey	aKey = new FinSecureKey( vbModulus, vbExponent );
			aKey.KeyType = nKeyType;
			// KeyID keeps the card key identifier used for the read; _UpdateSignatureID passes it
			// back to read the usage counter.
			aKey.KeyID   = (int) nUsageAlg;

			String	sFlag_KeyNumber;
			String	sFlag_KeyVersion;
			// Cards with a SECCOS version below 6 default to key number 5 and others to 9; the
			// default is used only when the contact has no stored number.
			int		nDefaultKeyNumber = m_aSigApi.SeccosVersion < 6 ? 5 : 9;

			switch( nKeyType )
			{
				case FinSecureKeyType.UserAuthenticationKey :
					sFlag_KeyNumber  = "ZKA_AutKeyNumber";
					sFlag_KeyVersion = "ZKA_AutKeyVersion";
					break;
				case FinSecureKeyType.UserCipheringKey :
					sFlag_KeyNumber  = "ZKA_CipKeyNumber";
					sFlag_KeyVersion = "ZKA_CipKeyVersion";
					break;
				case FinSecureKeyType.UserSignatureKey :
					sFlag_KeyNumber  = "ZKA_SigKeyNumber";
					sFlag_KeyVersion = "ZKA_SigKeyVersion";
					break;
				default :
					return null;
			}

			aKey.KeyNumber  = aContact.GetInteger( sFlag_KeyNumber, nDefaultKeyNumber );
			aKey.KeyVersion = aContact.GetInteger( sFlag_KeyVersion, 1 );

			// Certificates are read only for the contact in slot 0, and only values longer than
			// 128 bytes are accepted, marked as type 3.
			if( GetContactIndex( aContact ) == 0 )
			{
				// read X.509V3 certificate from smart-card
				byte[]		vbCertificate = m_aSigApi.ZkaReadCertificate( nUsageAlg );
				
				if( vbCertificate != null && vbCertificate.Length > 128 )
				{
					aKey.Certificate     = vbCertificate;
					aKey.CertificateType = 3;
				}
			}

			Int32	keyStatus = aContact.GetInteger( "ZKA_KeyStatus", 1 );
			// Only bit 0 of the status is used: when it is set the key is New, otherwise it is
			// Active, as OnUpdateKeyState stores 0 for any state but New.
			aKey.KeyState = ( keyStatus & 0x01 ) != 0 ? FinSecureKeyState.New : FinSecureKeyState.Active;

			// Copies the contact's identity fields so the key carries the bank and user it belongs
			// to.
			aKey.CountryCode = aContact.CountryCode;
			aKey.BankCode    = aContact.BankCode;
			aKey.UserID      = aContact.UserID;

			// update signature id
			if( nKeyType == FinSecureKeyType.UserAuthenticationKey
				|| nKeyType == FinSecureKeyType.UserSignatureKey )
			{
				// Ciphering keys get no signature ID; authentication and signature keys get the
				// card's current usage counter.
				_UpdateSignatureID( aKey );
			}

			// assign cid
			aKey.CID = m_aSigApi.EFID;

			return aKey;
		}

		private void _UpdateSignatureID( FinSecureKey aKey )
		{
			// The cast back to ZkaKeyID relies on KeyID having been set by _ReadPublicKey.
			int			nSignatureID = m_aSigApi.ZkaReadKeyUsageCounter( (ZkaKeyID) aKey.KeyID );

			aKey.SignatureID = nSignatureID;
		}

		/// <summary>
		/// 0x9000 is the ISO 7816 success status word, and 0x63Cx carries a retry count. Exact
		/// 0x63C0 to 0x63C3 map to their specific results, the mask turns 0x63C4–0x63CF into
		/// WrongPassphrase and 0x63Dx into MustChangePassphrase. Example: 0x63C7 &amp; 0xFFF0 =
		/// 0x63C0, giving WrongPassphrase. 0 maps to Cancelled, and any other word is returned cast
		/// directly.
		/// </summary>
		private static FinAuthenticateResult _AuthResFromSW( int nSW )
		{
			switch( nSW )
			{
				case 0x0000 : return FinAuthenticateResult.Cancelled;
				case 0x9000 : return FinAuthenticateResult.Success;
				case 0x63C0 : return FinAuthenticateResult.WrongPassphraseNoTriesLeft;
				case 0x63C1 : return FinAuthenticateResult.WrongPassphraseOneTryLeft;
				case 0x63C2 : return FinAuthenticateResult.WrongPassphraseTwoTriesLeft;
				case 0x63C3 : return FinAuthenticateResult.WrongPassphraseThreeTriesLeft;
				case 0x6983 : return FinAuthenticateResult.MediaBlocked;
				default :
					if( (nSW & 0xFFF0) == 0x63C0 )
						return FinAuthenticateResult.WrongPassphrase;
					if( (nSW & 0xFFF0) == 0x63D0 )
						return FinAuthenticateResult.MustChangePassphrase;
					break;
			}

			return (FinAuthenticateResult) nSW;
		}
	}
}
