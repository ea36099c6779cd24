using System;
using System.IO;
using System.Xml;
using System.Collections.Generic;
using System.Reflection;

using Galvira.Crypto;



namespace Galvira.FinTS
	{
	/// <summary>
	/// This is the FinTS Online Banking client's main class. It represents an
	/// account for the FinTS operations to operate on.
	/// </summary>
	//-------------------------------------------------------------------------
	public sealed class FinContact : FinPersist
		{
		/// <summary>
		/// Constructs an empty FinContact instance with a new contact GUID.
		/// </summary>
		public FinContact()
					: base("FinContact")
			{
			// Only the GUID is set here; every other field keeps its field default until ReadXml
			// or a setter fills it. CustSysStat starts at 1 and SignatureID at the seconds since
			// 2012-01-01 UTC.
			m_tContactGuid = CryUtil.GenerateGuid();

			}									// FinContact()
		
		

		/// <summary>
		/// Constructs a FinContact instance that uses one of the transaction security
		/// functions for multi-factor authentication.
		/// </summary>
		/// <param name="sCommAddress">The bank's URL where to send HTTPS requests to (ref.)</param>
		/// <param name="nFinTSVersion">The FinTS protocol version to use (2xx or 3xx)</param>
		/// <param name="sTanProcedure">The TAN procedure (ref.)</param>
		/// <param name="sBankCode">The bank's 8-digit "Bankleitzahl" code (ref.)</param>
		/// <param name="sUserID">The "Zugangsnummer" or "Anmeldename" (ref.)</param>
		/// <remarks>
		/// Note that after creating a FinContact instance by using this constructor,
		/// it is still required to synchronise with the bank's service to obtain
		/// the bank parameter data and the customer system ID.
		/// </remarks>
		public FinContact (string sCommAddress, int nFinTSVersion, string sTanProcedure,
						   string sBankCode, string sUserID)
					: base("FinContact")
			{
			// Null is checked before empty or length, so a null argument raises
			// ArgumentNullException and never reaches the length tests. A null sTanProcedure is
			// accepted.
			if (sCommAddress == null || sBankCode == null || sUserID == null)
				throw new ArgumentNullException();
			// Bank code and user ID must each be 1 to 30 characters, the same range the BankCode
			// and UserID setters enforce.
			if (sCommAddress == "" || sBankCode == "" || sBankCode.Length > 30
					|| sUserID == "" || sUserID.Length > 30)
				throw new ArgumentException();
			if (nFinTSVersion < 0 || nFinTSVersion > 999)
				throw new ArgumentOutOfRangeException();

			// The fields are assigned directly rather than through the setters, so no
			// _ResetContact or Update runs while the object is still being built.
			m_tContactGuid = CryUtil.GenerateGuid();

			m_sCountryCode = "280";
			m_sBankCode = sBankCode;
			m_sUserID = sUserID;
			m_nFinTSVersion = nFinTSVersion;

			m_sTanProcedure = sTanProcedure;

			// This runs after the identifiers are set. The base64 filter "MIM" is selected by
			// default, so CreateFilter returns a FinFilterBase64 for contacts built this way.
			SetCommService(FinCommService.Https, sCommAddress, null);
			SetFilterFunction("MIM");
			}									// FinContact()
		
		

		/// <summary>
		/// Constructs a FinContact instance that uses the <see cref="IFinSecurityMedia"/>
		/// interface to interact with a security token such as e.g. a HBCI smart card
		/// or a key file.
		/// </summary>
		/// <param name="aSecurityMedia">The <see cref="IFinSecurityMedia"/> implementation
		/// instance to interact with, or <b>null</b> if no security media is used (ref.)</param>
		public FinContact (IFinSecurityMedia aSecurityMedia)
					: base("FinContact")
			{
			if (aSecurityMedia == null)
				{
				// A null media is replaced by a void media bound to this contact, so
				// m_aSecurityMedia is never null after this constructor.
				aSecurityMedia = new FinSecurityMediaVoid(this);
				}

			m_tContactGuid = CryUtil.GenerateGuid();

			Type tMediaType = aSecurityMedia.GetType();
			Assembly aMediaAssembly = tMediaType.Assembly;

			m_aSecurityMedia = aSecurityMedia;
			m_nSecurityMediaType = aSecurityMedia.SecurityMediaType;
			m_sSecurityMediaID = aSecurityMedia.SecurityMediaID;
			// The assembly path is recorded only for media types outside this assembly. If it
			// stays null, _Create loads the class from the executing assembly on reconnect.
			if (aMediaAssembly != Assembly.GetExecutingAssembly())
				{
				// Remember the assembly name to reconnect later:
				string sAssemblyName = aMediaAssembly.Location;
				// Location is a file path, and _Create later passes it to Assembly.LoadFrom.
				// Moving or renaming that file breaks the reconnect after a reload.
				m_sSecurityMediaAssemblyName = sAssemblyName;
				}
			m_sSecurityMediaClassName = tMediaType.FullName;

			m_sSecurityProcCode = aSecurityMedia.SecurityProcCode;
			// DDV runs without a customer system ID (status 0); every other procedure code needs
			// one (status 1), which makes NeedCustSysID true until one is obtained.
			m_nCustSysStat = (m_sSecurityProcCode == "DDV") ? 0 : 1;
			}									// FinContact()
		
		

		/// <summary>
		/// The FinTS client's unique Contact GUID.
		/// </summary>
		//---------------------------------------------------------------------
		public Guid ContactGuid
			{
			get
				{
				return m_tContactGuid;
				}									// get
			}									// ContactGuid
		
		

		/// <summary>
		/// The FinTS client's account name (optional, may be <b>null</b>).
		/// </summary>
		//---------------------------------------------------------------------
		public string ContactName
			{
			get
				{
				return m_sContactName;
				}									// get ContactName

			set
				{
				// Null clears the name, but an empty string is rejected. The indexer setter maps
				// "" to null before it reaches this property.
				if (value == "")
					throw new ArgumentException();

				if (m_sContactName != value)
					{
					m_sContactName = value;
					// Renaming only persists the contact. Unlike the bank identity setters, it
					// does not reset the synchronised state.
					Update();
					}
				}									// set ContactName
			}									// ContactName

		
		
		/// <summary>
		/// Country code to where the bank resides - defaults to "280" = Germany.
		/// </summary>
		//---------------------------------------------------------------------
		public string CountryCode
			{
			get
				{
				// A null country code reads as "280", but WriteXml writes only the stored field,
				// so the default is never persisted.
				return (m_sCountryCode != null) ? m_sCountryCode : "280";
				}									// get CountryCode
			
			set
				{
				if (value != null)
					{
					// The code must be exactly three ASCII digits; for example "280" passes, while
					// "28" and "2a0" throw.
					if (value.Length != 3 ||
						value[0] < '0' || value[0] > '9' ||
						value[1] < '0' || value[1] > '9' ||
						value[2] < '0' || value[2] > '9')
						{
						throw new ArgumentOutOfRangeException();
						}
					}

				if (value != m_sCountryCode)
					{
					m_sCountryCode = value;
					// Any change of country, bank code, user ID or FinTS version invalidates the
					// customer system ID, the BPD and UPD, and the signature counter, because
					// these belong to the old bank identity.
					_ResetContact();
					}
				}									// set CountryCode
			}									// CountryCode
		
		

		/// <summary>
		/// The FinTS client's bank code ("Bankleitzahl").
		/// </summary>
		/// <remarks>
		/// Country code <see cref="CountryCode"/> defaults to "280" = "Germany".
		/// </remarks>
		//---------------------------------------------------------------------
		public string BankCode
			{
			get
				{
				return m_sBankCode;
				}									// get BankCode
			
			set
				{
				if (value != null)
					{
					// Null is allowed and clears the bank code; otherwise the value must be 1 to
					// 30 characters long.
					if (value.Length == 0 || value.Length > 30)
						{
						throw new ArgumentOutOfRangeException();
						}
					}

				if (value != m_sBankCode)
					{
					m_sBankCode = value;
					_ResetContact();
					}
				}									// set BankCode
			}									// Bankcode
		
		

		/// <summary>
		/// Returns true if this contact's bank is a German Sparkasse.
		/// Pattern is "DDDD5DDD" with "D" = any digit and "5" = Sparkasse.
		/// </summary>
		internal bool IsSparkasse
			{
			get
				{
				// An example that passes is "12345678": eight digits with '5' at index 3. The
				// single excluded code matches the pattern but is deliberately treated as not a
				// Sparkasse.
				return m_sBankCode != null && m_sBankCode.Length == 8 &&
					   FinUtil.IsDigits(m_sBankCode) &&
					   m_sBankCode[3] == '5' && m_sBankCode != "60050101";
				}									// get IsSparkasse
			}									// IsSparkasse
		
		

		/// <summary>
		/// The FinTS client's user ID ("Anmeldename" or "Zugangsnummer").
		/// </summary>
		//---------------------------------------------------------------------
		public string UserID
			{
			get
				{
				return m_sUserID;
				}									// get UserID
			
			set
				{
				if (value != null)
					{
					// Null is allowed; otherwise the value must be 1 to 30 characters long.
					if (value.Length == 0 || value.Length > 30)
						{
						throw new ArgumentOutOfRangeException();
						}
					}

				if (value != m_sUserID)
					{
					m_sUserID = value;
					_ResetContact();
					}
				}									// set UserID
			}									// UserID


		/// <summary>
		/// The FinTS client's default customer ID, or <b>null</b> (optional).
		/// This value is used if <see cref="FinMessageBuilder.CustID"/> is <b>null</b>.
		/// </summary>
		/// <remarks>
		/// Changing the value of this property does <i>not</i> reset the contact.
		/// </remarks>
		//---------------------------------------------------------------------
		public string DefaultCustID
			{
			get
				{
				return m_sDefaultCustID;
				}									// get DefaultCustID

			set
				{
				if (value != null)
					{
					// Null is allowed; otherwise the value must be 1 to 30 characters long.
					if (value.Length == 0 || value.Length > 30)
						{
						throw new ArgumentOutOfRangeException();
						}
					}

				if (value != m_sDefaultCustID)
					{
					m_sDefaultCustID = value;
					// This calls Update instead of _ResetContact, so the BPD, UPD and customer
					// system ID survive the change.
					Update();
					}
				}									// set DefaultCustID
			}									// set DefaultCustID


		/// <summary>
		/// Sets the user ID and default customer ID without resetting the contact.
		/// </summary>
		internal void InternalSetUserID (string sUserID, string sDefaultCustID = null)
			{
			// No validation and no reset happen here, so callers must supply values that already
			// satisfy the 1 to 30 length rule of the public setters.
			m_sUserID = sUserID;
			m_sDefaultCustID = sDefaultCustID;
			Update();
			}									// InternalSetUser

		
		/// <summary>
		/// The FinTS protocol version to use with this contact, example: 300,
		/// which would be version "3.00".
		/// </summary>
		//---------------------------------------------------------------------
		public int FinTSVersion
			{
			get
				{
				// Zero means "not set" and reads as DEFAULTFINTSVERSION (220), while zero is still
				// what gets persisted. HaveFinTSVersion tells the two apart.
				return (m_nFinTSVersion != 0) ? m_nFinTSVersion : DEFAULTFINTSVERSION;
				}									// get FinTSVersion

			set
				{
				// Zero is accepted and returns the contact to the default version.
				if (value < 0 || value > 999)
					throw new ArgumentOutOfRangeException();

				if (value != m_nFinTSVersion)
					{
					m_nFinTSVersion = value;
					_ResetContact();
					}
				}									// set FinTSVersion
			}									// FinTSVersion
		
		

		/// <summary>
		/// Returns <b>true</b> if the <see cref="FinTSVersion"/> has been defined in this FinContact.
		/// </summary>
		//---------------------------------------------------------------------
		public bool HaveFinTSVersion
			{
			get
				{
				return m_nFinTSVersion != 0;
				}									// get HaveFinTSVersion
			}									// HaveFinTSVersion
		
		

		/// <summary>
		/// Allows you to control whether a card reader can be used without requiring the user
		/// to enter their PIN on their computer keyboard. Card readers typically have a PIN pad
		/// where the PIN can be entered.
		/// Default value is true, i.e. allows secure PIN entry.
		/// </summary>
		//---------------------------------------------------------------------
		public bool EnableSecurePinEntry
			{
			get
				{
				// A missing element means true, so secure PIN entry is allowed unless it is
				// switched off explicitly.
				bool fEnable = true;
				string sValue = _GetElement("EnableSecurePinEntry");
				if (sValue != null)
					fEnable = System.Xml.XmlConvert.ToBoolean(sValue);
				return fEnable;
				}

			set
				{
				_SetElement("EnableSecurePinEntry", XmlConvert.ToString(value));
				Update();
				}
			}										// EnableSecurePinEntry
		
		

		/// <summary>
		/// Gets the security media used by this contact. If it is not yet connected,
		/// it is created from the stored security media class and assembly names.
		/// </summary>
		//---------------------------------------------------------------------
		public IFinSecurityMedia SecurityMedia
			{
			get
				{
				// The media is created lazily. Type None means no media, and the getter then
				// returns null.
				if (m_aSecurityMedia == null && m_nSecurityMediaType != FinSecurityMediaType.None)
					{
					if (m_nSecurityMediaType == FinSecurityMediaType.Void)
						{
						m_aSecurityMedia = new FinSecurityMediaVoid(this);
						}
					else
						{
						if (m_sSecurityMediaClassName == null)
							{
							throw new InvalidOperationException ("FinContact: Required SecurityMediaClassName is not defined!");
							}
						// The media is re-created by reflection from the stored class and assembly
						// names, for example after the contact was read from XML. _Create throws
						// if the class cannot be found.
						m_aSecurityMedia = (IFinSecurityMedia)_Create(m_sSecurityMediaClassName, m_sSecurityMediaAssemblyName);
						}
					}
				return m_aSecurityMedia;
				}									// get SecurityMedia
			}									// SecurityMedia
		

		
		/// <summary>
		/// Gets the security media type. This specifies which security media type
		/// the customer has initially chosen for client authentication.
		/// </summary>
		//---------------------------------------------------------------------
		public FinSecurityMediaType SecurityMediaType
			{
			get
				{
				return m_nSecurityMediaType;
				}									// get SecurityMediaType
			}									// SecurityMediaType
		
		

		/// <summary>
		/// Contains the security media device identifier or <b>null</b>.
		/// </summary>
		/// <remarks>
		/// If the value is <b>null</b>, <see cref="Authenticate"/> tries to detect the
		/// device by calling <see cref="DetectSecurityMedia"/>.
		/// </remarks>
		//---------------------------------------------------------------------
		public string SecurityMediaID
			{
			get
				{
				return m_sSecurityMediaID;
				}									// get SecurityMediaID

			set
				{
				if (value != m_sSecurityMediaID)
					{
					m_sSecurityMediaID = value;
					Update();
					}
				}									// set SecurityMediaID
			}									// SecurityMediaID
		
		

		/// <summary>
		/// Returns the name of the <see cref="IFinSecurityMedia"/> proxy class assembly,
		/// or <b>null</b>.
		/// </summary>
		//---------------------------------------------------------------------
		public string SecurityMediaAssemblyName
			{
			get
				{
				return m_sSecurityMediaAssemblyName;
				}									// get SecurityMediaAssemblyName
			}									// SecurityMediaAssemblyName
		
		

		/// <summary>
		/// Returns the fully qualified class name of the <see cref="IFinSecurityMedia"/> proxy class,
		/// or <b>null</b>.
		/// </summary>
		//---------------------------------------------------------------------
		public string SecurityMediaClassName
			{
			get
				{
				return m_sSecurityMediaClassName;
				}									// get SecurityMediaClassName
			}									// SecurityMediaClassName
		
		

		/// <summary>
		/// Sets a specific security media type to be used to encode this contact's
		/// user authentication. The security media instance is created later from
		/// the given assembly and class names.
		/// </summary>
		/// <param name="nSecurityMediaType">The security media type (ref.)</param>
		/// <param name="sSecurityMediaAssemblyName">The assembly implementing the
		/// <see cref="IFinSecurityMedia"/> interface for the chosen
		/// <paramref name="nSecurityMediaType"/></param>
		/// <param name="sSecurityMediaClassName">The fully qualified class name
		/// implementing the <see cref="IFinSecurityMedia"/> interface for the chosen
		/// <paramref name="nSecurityMediaType"/></param>
		//---------------------------------------------------------------------
		public void SetSecurityMedia (FinSecurityMediaType nSecurityMediaType,
									  string sSecurityMediaAssemblyName,
									  string sSecurityMediaClassName)
			{
			// Dropping the live instance forces the SecurityMedia getter to build the new type on
			// its next access. The old instance is not released here.
			m_aSecurityMedia = null;		// FinContact.SecurityMedia will reconnect later
			m_nSecurityMediaType = nSecurityMediaType;
			m_sSecurityMediaAssemblyName = sSecurityMediaAssemblyName;
			m_sSecurityMediaClassName = sSecurityMediaClassName;
			Update();
			}										// SetSecurityMedia
		

		
		/// <summary>
		/// Instructs the <see cref="IFinSecurityMedia"/> object to select the
		/// media device given by <see cref="FinContact.SecurityMediaID"/>.
		/// </summary>
		/// <returns>
		/// <b>FinAuthenticateResult.Success</b> if the device was selected or no
		/// security media is used, or the result of the selection otherwise.
		/// </returns>
		//---------------------------------------------------------------------
		public FinAuthenticateResult SelectSecurityMedia()
			{
			FinAuthenticateResult nResult = FinAuthenticateResult.Success;

			// With no security media there is nothing to select, so Success is returned. With a
			// null SecurityMediaID, the overload called next throws ArgumentNullException.
			if (m_nSecurityMediaType != FinSecurityMediaType.None)
				nResult = SelectSecurityMedia (m_sSecurityMediaID);

			return nResult;
			}									// SelectSecurityMedia()


		/// <summary>
		/// Instructs the <see cref="IFinSecurityMedia"/> object to select the
		/// media device given by the specified ID string.
		/// </summary>
		/// <param name="sSecurityMediaID">Specifies the device ID to let the
		/// <see cref="IFinSecurityMedia"/> object connect with the corresponding
		/// medium. The ID must not be <b>null</b> or empty.</param>
		/// <returns>
		/// <b>FinAuthenticateResult.Success</b> if the requested
		/// device was successfully connected, or one of the other
		/// <b>FinAuthenticateResult</b> constants otherwise.
		/// </returns>
		//---------------------------------------------------------------------
		public FinAuthenticateResult SelectSecurityMedia (string sSecurityMediaID)
			{
			if (sSecurityMediaID == null)
				throw new ArgumentNullException();
			if (sSecurityMediaID == "")
				throw new ArgumentException();
			if (m_nSecurityMediaType == FinSecurityMediaType.None)
				throw new InvalidOperationException();

			FinAuthenticateResult nResult = FinAuthenticateResult.Success;

			IFinSecurityMedia aSecurityMedia = this.SecurityMedia;
			// Select is called only from Null or Error; a media that is already selected or
			// authenticated is left as it is, and the method reports Success.
			if (aSecurityMedia.State == FinSecurityMediaState.Null ||
				aSecurityMedia.State == FinSecurityMediaState.Error)
				{
				nResult = aSecurityMedia.Select(sSecurityMediaID);
				}

			return nResult;
			}									// SelectSecurityMedia()



		/// <summary>
		/// Instructs the <see cref="IFinSecurityMedia"/> object to detect the appropriate
		/// media device identifier. Once this method returns
		/// <see cref="FinAuthenticateResult.Success"/>, the value of 
		/// <see cref="FinContact.SecurityMediaID"/> contains the device ID string.
		/// </summary>
		/// <returns>
		/// <b>FinAuthenticateResult.Success</b> if detection
		/// was successful. If no unique media device was found, then the return
		/// value is <b>FinAuthenticateResult.NoSecurityMedia</b>.
		/// </returns>
		/// <remarks>
		/// Call this method only if the app does <i>not</i> know the device ID
		/// and the device can be detected dynamically.
		/// </remarks>
		//---------------------------------------------------------------------
		public FinAuthenticateResult DetectSecurityMedia()
			{
			FinAuthenticateResult nResult = FinAuthenticateResult.NoSecurityMedia;

			if (m_nSecurityMediaType != FinSecurityMediaType.None)
				{
				IFinSecurityMedia aSecurityMedia = this.SecurityMedia;
				if (aSecurityMedia.State == FinSecurityMediaState.Null)
					{
					string[] vsDevices = aSecurityMedia.Detect();
					if (vsDevices != null && vsDevices.Length == 1)
						{
						// The detected ID is persisted, so later calls skip detection.
						m_sSecurityMediaID = vsDevices[0];
						Update();
						nResult = FinAuthenticateResult.Success;
						}
					}
				}

			return nResult;
			}									// DetectSecurityMedia()


		/// <summary>
		/// Authenticates the client with the security media. The underlying
		/// authentication protocol depends on the value of 
		/// <see cref="FinContact.SecurityMediaType"/>.
		/// </summary>
		/// <param name="sPassphrase">The end-user authentication data to use (ref.),
		/// currently either PIN or key file password/pass-phrase.</param>
		/// <returns>
		/// <b>FinAuthenticateResult.Success</b> if the authentication was successful,
		/// or one of the other <b>FinAuthenticateResult</b> constants.
		/// </returns>
		/// <remarks>
		/// If the media device has not been detected or set before, this method
		/// tries to detect it by calling <see cref="FinContact.DetectSecurityMedia()"/>.
		/// </remarks>
		//---------------------------------------------------------------------
		public FinAuthenticateResult Authenticate (string sPassphrase)
			{
			if (sPassphrase == null)
				{
				throw new ArgumentNullException();
				}

			if (m_nSecurityMediaType == FinSecurityMediaType.None)
				{
				// The passphrase is ignored when no security media is in use, but a null
				// passphrase still throws before this check.
				return FinAuthenticateResult.Success;
				}

			FinAuthenticateResult nResult = FinAuthenticateResult.Success;

			IFinSecurityMedia aSecurityMedia = this.SecurityMedia;

			// Security Media detected?
			if (m_sSecurityMediaID == null)
				{
				DetectSecurityMedia();
				}
			if (m_sSecurityMediaID == null)
				{
				return FinAuthenticateResult.NoSecurityMedia;
				}

			// An Error state is retried by selecting again rather than failing immediately.
			if (aSecurityMedia.State == FinSecurityMediaState.Null ||
				aSecurityMedia.State == FinSecurityMediaState.Error)
				{
				nResult = aSecurityMedia.Select (m_sSecurityMediaID);
				if (nResult != FinAuthenticateResult.Success)
					{
					return nResult;
					}
				}

			// If the media is already Authenticated, this step is skipped, and nResult stays
			// Success from the select step.
			if (aSecurityMedia.State == FinSecurityMediaState.Selected)
				{
				// The user name comes from the free-form element store, not from UserID, and may
				// be null.
				string sUserName = _GetElement("UserName");
				nResult = aSecurityMedia.Authenticate (sUserName, sPassphrase);
				if (nResult != FinAuthenticateResult.Success)
					{
					return nResult;
					}
				}

			// For RDH the public user key is fetched once after the first successful
			// authentication and cached. A non-null fingerprint marks the key as known; 999 is
			// passed for both key number and version.
			if (IsRDH && m_vbPublicUserKeyFingerprint == null)
				{
				FinSecureKey aUserKey = aSecurityMedia.ObtainKey (this, FinSecureKeyType.UserAuthenticationKey, 999, 999);
				if (aUserKey != null)
					{
					UpdatePublicUserKey(aUserKey);
					}
				}

			return nResult;
			}										// Authenticate()
		

		
		/// <summary>
		/// Checks whether secure PIN entry can be used based on the security media
		/// capabilities. Returns <b>true</b> if <see cref="FinContact.AuthenticateSecure"/> 
		/// may be used.
		/// </summary>
		//---------------------------------------------------------------------
		public bool CanAuthenticateSecure()
			{
			// The order matters: the user setting is checked first, so a disabled setting returns
			// false without touching the media or creating it by reflection.
			if (!EnableSecurePinEntry)
				{
				return false;
				}
			// Only smart cards support secure PIN entry, and the PIN is typed on the reader's pad.
			if (m_nSecurityMediaType != FinSecurityMediaType.SmartCard)
				{
				return false;
				}

			IFinSecurityMedia aSecurityMedia = this.SecurityMedia;
			if (aSecurityMedia == null)
				{
				return false;
				}

			return aSecurityMedia.CanAuthenticateSecure();
			}									// CanAuthenticateSecure()
		
		

		/// <summary>
		/// Uses secure PIN entry to authenticate the client with the security media. The
		/// PIN is provided using the security media's input device.
		/// </summary>
		/// <returns>
		/// <b>FinAuthenticateResult.Success</b> if the authentication was successful,
		/// or one of the other <b>FinAuthenticateResult</b> constants.
		/// </returns>
		/// <remarks>
		/// If the media device has not been detected or set before, this method
		/// tries to detect it by calling <see cref="FinContact.DetectSecurityMedia()"/>.
		/// </remarks>
		//---------------------------------------------------------------------
		public FinAuthenticateResult AuthenticateSecure()
			{
			FinAuthenticateResult nResult = FinAuthenticateResult.Success;

			// The return value differs from CanAuthenticateSecure: with secure entry disabled,
			// AuthenticateSecureNotSupported is returned even when no media is used.
			if (!EnableSecurePinEntry)
				{
				return FinAuthenticateResult.AuthenticateSecureNotSupported;
				}

			if (m_nSecurityMediaType == FinSecurityMediaType.None)
				{
				return FinAuthenticateResult.Success;
				}
			if (m_nSecurityMediaType != FinSecurityMediaType.SmartCard)
				{
				return FinAuthenticateResult.AuthenticateSecureNotSupported;
				}

			IFinSecurityMedia aSecurityMedia = this.SecurityMedia;
			if (m_sSecurityMediaID == null)
				{
				DetectSecurityMedia();
				}
			if (m_sSecurityMediaID == null)
				{
				return FinAuthenticateResult.NoSecurityMedia;
				}

			if (aSecurityMedia.State == FinSecurityMediaState.Null ||
				aSecurityMedia.State == FinSecurityMediaState.Error)
				{
				nResult = aSecurityMedia.Select (m_sSecurityMediaID);
				if (nResult != FinAuthenticateResult.Success)
					{
					return nResult;
					}
				}

			if (aSecurityMedia.State == FinSecurityMediaState.Selected)
				{
				nResult = aSecurityMedia.AuthenticateSecure();
				}

			// Unlike Authenticate, which has already returned on failure, this path must test
			// nResult explicitly before fetching the key.
			if (nResult == FinAuthenticateResult.Success && IsRDH && m_vbPublicUserKeyFingerprint == null)
				{
				FinSecureKey aUserKey = aSecurityMedia.ObtainKey (this, FinSecureKeyType.UserAuthenticationKey, 999, 999);
				if (aUserKey != null)
					{
					UpdatePublicUserKey(aUserKey);
					}
				}

			return nResult;
			}										// AuthenticateSecure()
		

		
		/// <summary>
		/// Creates a key file of the version corresponding to the security procedure version
		/// of this contact, by exporting the keys found on the security media through the
		/// <see cref="IFinSecurityMedia"/> interface.
		/// </summary>
		/// <param name="sFilename">The key file name to create. If the file already exists, it 
		/// will be overwritten.</param>
		/// <param name="sPassword">The password to encrypt the key file with (ref.). Must not be null.</param>
		//---------------------------------------------------------------------
		public FinAuthenticateResult ExportKeys (string sFilename, string sPassword)
			{
			if (sFilename == null || sPassword == null)
				{
				throw new ArgumentNullException();
				}
			if (sFilename == "")
				{
				throw new ArgumentException();
				}
			// Only key-file and void media are accepted as export sources.
			if (m_nSecurityMediaType != FinSecurityMediaType.Void && m_nSecurityMediaType != FinSecurityMediaType.KeyFile)
				{
				throw new InvalidOperationException();
				}
			if (!IsRDH)
				{
				throw new InvalidOperationException();
				}

			IFinSecurityMedia aSecurityMediaSource = null;
			FinSecurityMediaRDH2 aSecurityMediaRDH2 = null;
			try
				{
				aSecurityMediaSource = this.SecurityMedia;
				if (aSecurityMediaSource == null)
					{
					return FinAuthenticateResult.NoSecurityMedia;
					}

				// The password serves both to unlock the source media and to encrypt the new file,
				// so both must share one password.
				FinAuthenticateResult nResult = this.Authenticate (sPassword);
				if (nResult != FinAuthenticateResult.Success)
					{
					return nResult;
					}

				// Security procedure versions above 2 get the newer RDH-10 file format; versions 1
				// and 2 get RDH-2.
				aSecurityMediaRDH2 = new FinSecurityMediaRDH2 ((this.SecurityProcVersion > 2) ? FinSecurityMediaKeyFileFormat.RDH10 : FinSecurityMediaKeyFileFormat.RDH2);
				aSecurityMediaRDH2.Create (sFilename, null, sPassword);
				// The contact is written first, in slot 0, and the keys after it; each key that
				// the source media cannot provide is silently left out of the file.
				aSecurityMediaRDH2.StoreContact (0, this);

				FinSecureKey aUserCipheringKey = aSecurityMediaSource.ObtainKey(this, FinSecureKeyType.UserCipheringKey, 999, 999);
				if (aUserCipheringKey != null)
					{
					aSecurityMediaRDH2.StoreKey(this, aUserCipheringKey);
					}

				FinSecureKey aUserAuthenticationKey = aSecurityMediaSource.ObtainKey(this, FinSecureKeyType.UserAuthenticationKey, 999, 999);
				if (aUserAuthenticationKey != null)
					{
					aSecurityMediaRDH2.StoreKey(this, aUserAuthenticationKey);
					}

				FinSecureKey aBankCipheringKey = aSecurityMediaSource.ObtainKey(this, FinSecureKeyType.BankCipheringKey, 999, 999);
				if (aBankCipheringKey != null)
					{
					aSecurityMediaRDH2.StoreKey(this, aBankCipheringKey);
					}

				FinSecureKey aBankAuthenticationKey = aSecurityMediaSource.ObtainKey(this, FinSecureKeyType.BankAuthenticationKey, 999, 999);
				if (aBankAuthenticationKey != null)
					{
					aSecurityMediaRDH2.StoreKey(this, aBankAuthenticationKey);
					}
				}
			finally
				{
				// The new file and this contact's media are released on every path, including
				// early returns after a failed authentication.
				if (aSecurityMediaRDH2 != null)
					{
					aSecurityMediaRDH2.Release();
					}
				// This releases the source media too, so the caller must authenticate again before
				// further signed operations.
				this.Release();
				}

			return FinAuthenticateResult.Success;
			}										// ExportKeys()

		
		
		/// <summary>
		/// Releases the security media, i.e. usually the card reader's connection -
		/// call this when you don't need the reader anymore.
		/// </summary>
		/// <remarks>
		/// This should be called at the end of a business transaction that requires user
		/// authentication, or at the end of using a key file.
		/// </remarks>
		public void Release()
			{
			if (m_aSecurityMedia != null)
				{
				m_aSecurityMedia.Release();
				}

			}										// Release()
		
		
		
		/// <summary>
		/// Specifies the security procedure code. Valid values are "PIN", "OTP", "RDH" and "DDV".
		/// </summary>
		/// <remarks>
		/// Defaults to "PIN"!
		/// </remarks>
		//---------------------------------------------------------------------
		public string SecurityProcCode
			{
			get
				{
				// A null code reads as "PIN", but IsRDH, IsDDV and the SecurityProcVersion switch
				// test the raw field, where null falls into the PIN/TAN branch.
				return (m_sSecurityProcCode != null) ? m_sSecurityProcCode : "PIN";
				}									// get SecurityProcCode

			set
				{
				if (value == null)
					{
					throw new ArgumentNullException();
					}
				// Only the length is enforced here; any three-character code is accepted.
				if (value.Length != 3)
					{
					throw new ArgumentException();
					}

				if (value != m_sSecurityProcCode)
					{
					m_sSecurityProcCode = value;
					// The derived security function depends on the procedure code, so the cache is
					// cleared to recompute it on next read.
					m_nDynSecurityFunction = 0;
					Update();
					}
				}									// set SecurityProcCode
			}									// SecurityProcCode
		
		

		/// <summary>
		/// Returns the security procedure version number. If not set explicitly, this is
		/// 2 for PIN/TAN with a two-step security function (900 to 997), and 1 otherwise.
		/// </summary>
		//---------------------------------------------------------------------
		public int SecurityProcVersion
			{
			get
				{
				// A nonzero stored version wins. Otherwise the version is derived: for example,
				// PIN/TAN with security function 921 gives 2, and one-step function 999 gives 1.
				if (m_nSecurityProcVersion != 0)
					{
					return m_nSecurityProcVersion;
					}

				int nVersion = 0;

				switch (m_sSecurityProcCode)
					{
					case "RDH":
					case "DDV":
						nVersion = 1;
						break;

					default:
						{
						// This reads SecurityFunction, which may build the TanBuilder and look up
						// the BPD.
						int nFunction = this.SecurityFunction;
						if (nFunction >= 900 && nFunction <= 997)
							{
							nVersion = 2;
							}
						else
							{
							nVersion = 1;
							}
						break;
						}
					}

				return nVersion;
				}									// get SecurityProcVersion

			set
				{
				if (value < 0 || value > 999)
					throw new ArgumentOutOfRangeException();

				if (value != m_nSecurityProcVersion)
					{
					m_nSecurityProcVersion = value;
					// The dynamic function is cleared even though the derivation does not read the
					// version; the next read recomputes it.
					m_nDynSecurityFunction = 0;
					Update();
					}
				}									// set SecurityProcVersion
			}									// SecurityProcVersion
		
		

		/// <summary>
		/// Returns <b>true</b> if the <see cref="SecurityProcVersion"/> has been defined in this FinContact.
		/// </summary>
		//---------------------------------------------------------------------
		public bool HaveSecurityProcVersion
			{
			get
				{
				return m_nSecurityProcVersion != 0;
				}									// get HaveSecurityProcVersion
			}									// HaveSecurityProcVersion



		/// <summary>
		/// Gets a <see cref="FinSecurityProfile"/> that has the
		/// same values as the <see cref="SecurityProcCode"/>
		/// and <see cref="SecurityProcVersion"/> properties.
		/// </summary>
		public FinSecurityProfile SecurityProfile
			{
			get
				{
				return new FinSecurityProfile(this.SecurityProcCode, this.SecurityProcVersion);
				}									// get SecurityProfile
			}									// SecurityProfile
		
		

		/// <summary>
		/// Returns <b>true</b> if <see cref="SecurityProcCode"/> has the value "RDH".
		/// </summary>
		//---------------------------------------------------------------------
		public bool IsRDH
			{
			get
				{
				return m_sSecurityProcCode == "RDH";
				}									// get IsRDH
			}									// IsRDH
		
		

		/// <summary>
		/// Returns <b>true</b> if <see cref="SecurityProcCode"/> has the value "DDV".
		/// </summary>
		//---------------------------------------------------------------------
		public bool IsDDV
			{
			get
				{
				return m_sSecurityProcCode == "DDV";
				}									// get IsDDV
			}									// IsDDV
		
		

		/// <summary>
		/// Returns <b>true</b> if <see cref="SecurityProcCode"/> has the value
		/// "PIN" or "OTP", or has not been defined.
		/// </summary>
		//---------------------------------------------------------------------
		public bool IsPinTan
			{
			get
				{
				return m_sSecurityProcCode == null ||
					   m_sSecurityProcCode == "PIN" ||
					   m_sSecurityProcCode == "OTP";
				}									// get IsPinTan
			}									// IsPinTan
		
		

		/// <summary>
		/// The security function to use. If not set explicitly, it is derived from the
		/// security procedure code, or from the <see cref="TanProcedure"/> for PIN/TAN.
		/// </summary>
		/// <remarks>
		/// Setting a value that is different from the current security function will
		/// clear the <see cref="TanProcedure"/>.
		/// </remarks>
		//---------------------------------------------------------------------
		public int SecurityFunction	
			{
			get
				{
				// An explicit function wins over the derived one.
				if (m_nSecurityFunction != 0)
					{
					return m_nSecurityFunction;
					}

				if (m_nDynSecurityFunction == 0)
					{
					// The derived value is cached in m_nDynSecurityFunction, and zero means
					// "recompute". PIN/TAN starts at 999 (one-step) and stays there unless a TAN
					// procedure matches the BPD.
					m_nDynSecurityFunction = 999;
					switch (m_sSecurityProcCode)
						{
						case "RDH": 
							m_nDynSecurityFunction = 1; 
							break;
						
						case "DDV": 
							m_nDynSecurityFunction = 2; 
							break;
						
						default: 
							{
							FinTanBuilder aTanBuilder = this.TanBuilder;
							// Without a loaded BPD or a TAN procedure the result stays 999. Every
							// path that changes the BPD also clears the cache, so the value gets
							// re-derived.
							if (aTanBuilder != null && aTanBuilder.IsSupported &&
								m_sTanProcedure != null && m_sTanProcedure != "")
								{
								// The TAN procedure is looked up by its technical identification
								// in the bank's TAN process parameters; the meaning of the second
								// argument is defined by FinTanBuilder.
								FinTanProcessParameters aTanProcessParms = aTanBuilder.FindTanProcessParameters(m_sTanProcedure, true);
								if (aTanProcessParms != null)
									{
									m_nDynSecurityFunction = aTanProcessParms.SecurityFunction;
									}
								}
							break;
							}
						}
					}

				return m_nDynSecurityFunction;
				}									// get SecurityFunction

			set
				{
				if (value < 0 || value > 999)
					throw new ArgumentOutOfRangeException();

				if (value != m_nSecurityFunction)
					{
					// The explicit function and the TAN procedure are mutually exclusive: setting
					// one clears the other, so they cannot contradict each other.
					m_sTanProcedure = null;

					m_nSecurityFunction = value;
					m_nDynSecurityFunction = 0;
					Update();
					}
				}									// set SecurityFunction
			}									// SecurityFunction
		
		
		
		/// <summary>
		/// The TAN procedure to use. If not set explicitly and a two-step security
		/// function is set, the technical identification of the matching TAN process
		/// parameters is returned.
		/// </summary>
		/// <remarks>
		/// Setting a value that is different from the current TAN procedure will
		/// clear the <see cref="SecurityFunction"/>.
		/// </remarks>
		//---------------------------------------------------------------------
		public string TanProcedure
			{
			get
				{
				// Only two-step functions from 900 to 997 map to a TAN procedure. The name is
				// derived on each read and never written to the field, so WriteXml does not
				// persist it.
				if (m_sTanProcedure == null && m_nSecurityFunction >= 900 && m_nSecurityFunction <= 997)
					{
					FinTanBuilder aTanBuilder = this.TanBuilder;
					if (aTanBuilder != null && aTanBuilder.IsSupported)
						{
						FinTanProcessParameters aTanProcessParms = aTanBuilder.FindTanProcessParameters(m_nSecurityFunction);
						if (aTanProcessParms != null)
							{
							return aTanProcessParms.TechnicalIdentification;
							}
						}
					}

				return m_sTanProcedure;
				}									// get TanProcedure

			set
				{
				if (value != m_sTanProcedure)
					{
					m_sTanProcedure = value;

					// Clearing the explicit function lets SecurityFunction derive it again from
					// this procedure.
					m_nSecurityFunction = 0;
					m_nDynSecurityFunction = 0;
					Update();
					}
				}									// set TanProcedure
			}									// TanProcedure
		
		
		
		/// <summary>
		/// Returns the current TAN media name (Medienbezeichnung), if any.
		/// </summary>
		//---------------------------------------------------------------------
		public string TanMediaName
			{
			get
				{
				return _GetElement("TanMediaName");
				}									// get TanMediaName

			set
				{
				_SetElement("TanMediaName", value);
				Update();
				}									// set TanMediaName
			}									// TanMediaName



		/// <summary>
		/// Returns the minimum number of characters required for a valid PIN.
		/// For PIN/TAN this is taken from the bank parameter data, or 1 if unknown.
		/// Otherwise returns the value of the <see cref="IFinSecurityMedia"/>'s <see cref="IFinSecurityMedia.PassphraseMinLength"/>,
		/// or zero if there is no security media.
		/// </summary>
		//---------------------------------------------------------------------
		public int PassphraseMinLength
			{
			get
				{
				if (IsPinTan)
					{
					// This single bank code is given fixed limits of 1 to 99 characters, which
					// take precedence over its BPD values.
					if (m_sBankCode == "70020270")
						{
						return 1;
						}

					if (m_aBPD != null)
						{
						// The minimum comes from the bank's parameter data once synchronised;
						// before that, any non-empty PIN is accepted.
						return m_aBPD.MinLenPin;
						}

					return 1;
					}
				else
					{
					// Only an already-connected media is consulted here; this getter does not
					// create one from the stored class name.
					if (m_aSecurityMedia != null)
						{
						return m_aSecurityMedia.PassphraseMinLength;
						}
					}

				return 0;
				}									// get PassphraseMinLength
			}									// PassphraseMinLength
		
		
		
		/// <summary>
		/// Returns the maximum number of characters supported for the PIN.
		/// For PIN/TAN this depends on the bank, or is taken from the bank parameter data,
		/// or is 99 if unknown.
		/// Otherwise returns the value of the <see cref="IFinSecurityMedia"/> object's
		/// <see cref="IFinSecurityMedia.PassphraseMaxLength"/>,
		/// or 256 if there is no security media.
		/// </summary>
		//---------------------------------------------------------------------
		public int PassphraseMaxLength
			{
			get
				{
				if (IsPinTan)
					{
					bool fIsBankingOnline = false;
					bool fIsNetbankMoney = false;
					bool fIsIngDiBa = false;

					string sCommAddress = this.CommAddress;
					if (sCommAddress != null)
						{
						// Limits inferred from the server address take precedence over the BPD: 5
						// for addresses containing ".s-fints-pt-", 6 for the two listed gateways,
						// and 10 for the ING-DiBa prefix.
						fIsBankingOnline = sCommAddress.Contains(".s-fints-pt-");
						fIsNetbankMoney = sCommAddress == "https://fints.bankingonline.de/fints/FinTs30PinTanHttpGate" ||
										  sCommAddress == "https://fints.netbank-money.de/fints/FinTs30PinTanHttpGate";
						fIsIngDiBa = sCommAddress.StartsWith("https://fints.ing-diba.de/fints");
						}

					// The bank-code rule is checked before the address rules, so it wins even if
					// the address also matches one of them.
					if (m_sBankCode == "70020270")
						{
						return 99;
						}

					if (fIsBankingOnline)
						{
						return 5;
						}
					if (fIsNetbankMoney)
						{
						return 6;
						}
					if (fIsIngDiBa)
						{
						return 10;
						}

					if (m_aBPD != null)
						{
						return m_aBPD.MaxLenPin;
						}

					return 99;
					}
				else
					{
					if (m_aSecurityMedia != null)
						{
						return m_aSecurityMedia.PassphraseMaxLength;
						}
					}

				return 256;
				}									// get PassphraseMaxLength
			}									// PassphraseMaxLength
		
		
		
		/// <summary>
		/// Indicates whether or not only decimal digit '0'...'9' characters are used for the PIN.
		/// </summary>
		//---------------------------------------------------------------------
		public bool PassphraseNumeric
			{
			get
				{
				// This is false whenever the media is not connected yet, including for PIN/TAN
				// contacts, which normally have none.
				return m_aSecurityMedia != null && ((m_aSecurityMedia.PassphraseFlags & FinSecurityMediaPassphraseFlags.Numeric) != 0);
				}									// get PassphraseNumeric
			}									// PassphraseNumeric

		

		/// <summary>
		/// Gets the number of the user's public RSA key.
		/// </summary>
		public int PublicUserKeyNumber
			{
			get
				{
				return m_nPublicUserKeyNumber;
				}									// get PublicUserKeyNumber
			}									// PublicUserKeyNumber
		

		
		/// <summary>
		/// Gets the version of the user's public RSA key.
		/// </summary>
		public int PublicUserKeyVersion
			{
			get
				{
				return m_nPublicUserKeyVersion;
				}									// get PublicUserKeyVersion
			}									// PublicUserKeyVersion
		
		

		/// <summary>
		/// Gets the exponent of the user's public RSA key.
		/// </summary>
		public byte[] PublicUserKeyExponent
			{
			get
				{
				return m_vbPublicUserKeyExponent;
				}									// get PublicUserKeyExponent
			}									// PublicUserKeyExponent
		
		

		/// <summary>
		/// Gets the modulus of the user's public RSA key.
		/// </summary>
		public byte[] PublicUserKeyModulus
			{
			get
				{
				return m_vbPublicUserKeyModulus;
				}									// get PublicUserKeyModulus
			}									// PublicUserKeyModulus
		
		

		/// <summary>
		/// Gets the fingerprint of the user's public RSA key.
		/// </summary>
		public byte[] PublicUserKeyFingerprint
			{
			get
				{
				return m_vbPublicUserKeyFingerprint;
				}									// get PublicUserKeyFingerprint
			}									// PublicUserKeyFingerprint
		

		
		/// <summary>
		/// Stores the number, version, exponent, modulus and fingerprint of the
		/// user's public RSA key.
		/// </summary>
		//---------------------------------------------------------------------
		internal void UpdatePublicUserKey (FinSecureKey aKey)
			{
			m_nPublicUserKeyNumber = aKey.KeyNumber;
			m_nPublicUserKeyVersion = aKey.KeyVersion;
			m_vbPublicUserKeyExponent = aKey.GetPublicExponent();
			m_vbPublicUserKeyModulus = aKey.GetPublicModulus();
			// The fingerprint is computed with the current FingerprintHashAlgorithm. Changing that
			// algorithm afterwards does not recompute the stored fingerprint.
			m_vbPublicUserKeyFingerprint = aKey.ComputeFingerprint(this.FingerprintHashAlgorithm);
			Update();
			}										// UpdatePublicUserKey()
		


		/// <summary>
		/// Gets or sets the hash algorithm used to compute the public user key fingerprints.
		/// </summary>
		/// <remarks>
		/// Our default value is the value of <see cref="SecurityProfile.FingerprintHashAlgorithm"/>,
		/// however if a different hash algorithm has been stored, then this property will
		/// return that value instead.
		/// </remarks>
		public FinHash FingerprintHashAlgorithm
			{
			get
				{
				// The default follows the security profile, which depends on the procedure code
				// and version. A stored, parsable "BankKeyHashAlg" overrides it; an unparsable
				// value falls back to the default.
				FinHash nHashAlgorithm = this.SecurityProfile.FingerprintHashAlgorithm;
				string sValue = _GetElement("BankKeyHashAlg");
				if (sValue != null)
					{
					nHashAlgorithm = (FinHash)FinUtil.TryParseInt32(sValue, (int)nHashAlgorithm);
					}
				return nHashAlgorithm;
				}									// get FingerprintHashAlgorithm

			set
				{
				_SetElement("BankKeyHashAlg", ((int)value).ToString());
				Update();
				}									// set FingerprintHashAlgorithm
			}									// FingerprintHashAlgorithm

		
		
		/// <summary>
		/// Gets or sets the user-defined bank key fingerprint.
		/// </summary>
		/// <remarks>
		/// This value may be <b>null</b> if no fingerprint has been stored
		/// or the value could not be decoded.
		/// </remarks>
		public byte[] BankKeyFingerprint
			{
			get
				{
				return _GetBinaryElement("BankKeyHash");
				}									// get BankKeyFingerprint

			set
				{
				_SetBinaryElement("BankKeyHash", value);
				Update();
				}									// set BankKeyFingerprint
			}									// BankKeyFingerprint

		
		
		/// <summary>
		/// Returns the bank's cipher key or the bank's authentication key,
		/// depending on the value of the <i>nKeyType</i> parameter.
		/// </summary>
		//---------------------------------------------------------------------
		public FinSecureKey GetBankKey (FinSecureKeyType nKeyType)
			{
			switch (nKeyType)
				{
				case FinSecureKeyType.BankCipheringKey:
					// The key is fetched by ref so the loaded key is cached in the field; later
					// calls return it without asking the media again.
					_GetBankKey (ref m_aBankCipheringKey, nKeyType);
					return m_aBankCipheringKey;

				case FinSecureKeyType.BankAuthenticationKey:
					_GetBankKey (ref m_aBankAuthenticationKey, nKeyType);
					return m_aBankAuthenticationKey;
				
				default:
					throw new ArgumentException();
				}
			}										// GetBankKey()
		
		

		/// <summary>
		/// Returns the bank's encryption key, or null.
		/// </summary>
		//---------------------------------------------------------------------
		internal FinSecureKey BankCipheringKey
			{
			get
				{
				return m_aBankCipheringKey;
				}									// get BankCipheringKey
			}									// BankCipheringKey
		
		

		/// <summary>
		/// Returns the bank's signing key, or null.
		/// </summary>
		//---------------------------------------------------------------------
		internal FinSecureKey BankAuthenticationKey
			{
			get
				{
				return m_aBankAuthenticationKey;
				}									// get BankAuthenticationKey
			}									// BankAuthenticationKey
		
		

		//-------------------------------------------------------------------------
		private void _GetBankKey (ref FinSecureKey aBankKey, FinSecureKeyType nKeyType)
			{
			// The media is asked for the key only while it is authenticated; otherwise the cached
			// value, possibly null, is returned.
			if (aBankKey == null && m_aSecurityMedia != null &&
				m_aSecurityMedia.State == FinSecurityMediaState.Authenticated)
				{
				aBankKey = m_aSecurityMedia.ObtainKey (this, nKeyType, 999, 999);
				if (aBankKey != null)
					{
					// Update is called even though the key is held only in memory; WriteXml later
					// persists it when it is an RSA key.
					Update();
					}
				}
			}										// _GetBankKey()
		
		

		/// <summary>
		/// Stores a copy of the bank's public key into the contact.
		/// </summary>
		/// <remarks>
		/// If the security media is authenticated and can store bank keys, the key
		/// is also stored on the security media.
		/// </remarks>
		//---------------------------------------------------------------------
		public void PutBankKey (FinSecureKey aBankKey)
			{
			if (aBankKey == null)
				throw new ArgumentNullException();

			switch (aBankKey.KeyType)
				{
				case FinSecureKeyType.BankCipheringKey:
					m_aBankCipheringKey = aBankKey;
					break;

				case FinSecureKeyType.BankAuthenticationKey:
					m_aBankAuthenticationKey = aBankKey;
					break;
				
				default:
					throw new ArgumentException();
				}

			// The contact is persisted before the media write is attempted, so the key stays in
			// the contact even if the media rejects it.
			Update();

			if (m_aSecurityMedia != null && m_aSecurityMedia.State == FinSecurityMediaState.Authenticated &&
				(m_aSecurityMedia.Capabilities & FinSecurityMediaCaps.CanStoreBankKeys) != 0)
				{
				try
					{
					// A media that cannot store keys is tolerated through NotSupportedException;
					// any other exception propagates to the caller after the contact was already
					// updated.
					m_aSecurityMedia.StoreKey(this, aBankKey);
					}
				catch (NotSupportedException)
					{
					}
				}
			}										// PutBankKey()

		
		
		/// <summary>
		/// Activates both bank keys, both in the contact and on the security media
		/// if it is authenticated and able to store bank keys.
		/// </summary>
		//---------------------------------------------------------------------
		public void ActivateBankKeys()
			{
			// fContactDirty looks only at the in-memory keys. Media errors are swallowed, so the
			// contact is marked active even when the media could not elevate the keys.
			bool fContactDirty = false;

			if (m_aBankCipheringKey != null && m_aBankCipheringKey.KeyState != FinSecureKeyState.Active)
				{
				fContactDirty = true;
				}
			if (m_aBankAuthenticationKey != null && m_aBankAuthenticationKey.KeyState != FinSecureKeyState.Active)
				{
				fContactDirty = true;
				}

			if (m_aSecurityMedia != null && m_aSecurityMedia.State == FinSecurityMediaState.Authenticated &&
				(m_aSecurityMedia.Capabilities & FinSecurityMediaCaps.CanStoreBankKeys) != 0)
				{
				try
					{
					if (m_aBankCipheringKey != null)
						{
						m_aSecurityMedia.ElevateKey (this, m_aBankCipheringKey, FinSecureKeyState.Active);
						}
					if (m_aBankAuthenticationKey != null)
						{
						m_aSecurityMedia.ElevateKey (this, m_aBankAuthenticationKey, FinSecureKeyState.Active);
						}
					}
				catch
					{
					}
				}

			if (fContactDirty)
				{
				if (m_aBankCipheringKey != null)
					{
					// Both keys are set active whenever either was inactive; a key that was
					// already active is set again with no effect.
					m_aBankCipheringKey.KeyState = FinSecureKeyState.Active;;
					}
				if (m_aBankAuthenticationKey != null)
					{
					m_aBankAuthenticationKey.KeyState = FinSecureKeyState.Active;;
					}

				Update();
				}
			}										// ActivateBankKeys()

		
		
		/// <summary>
		/// Erases the bank keys in memory and on the security token if able.
		/// </summary>
		//---------------------------------------------------------------------
		public void DeleteBankKeys()
			{
			// The media copies are erased first and all exceptions swallowed, so the in-memory
			// keys below are always cleared, whatever the media does.
			if (m_aSecurityMedia != null && m_aSecurityMedia.State == FinSecurityMediaState.Authenticated &&
				(m_aSecurityMedia.Capabilities & FinSecurityMediaCaps.CanStoreBankKeys) != 0)
				{
				try
					{
					FinSecureKey aBankCipheringKey = m_aSecurityMedia.ObtainKey (this, FinSecureKeyType.BankCipheringKey, 999, 999);
					if (aBankCipheringKey != null)
						{
						m_aSecurityMedia.EraseKey(this, aBankCipheringKey);
						}
					FinSecureKey aBankAuthenticationKey = m_aSecurityMedia.ObtainKey (this, FinSecureKeyType.BankAuthenticationKey, 999, 999);
					if (aBankAuthenticationKey != null)
						{
						m_aSecurityMedia.EraseKey(this, aBankAuthenticationKey);
						}
					}
				catch
					{
					}
				}

			bool fKeyDeleted = false;

			if (m_aBankCipheringKey != null)
				{
				m_aBankCipheringKey = null;
				fKeyDeleted = true;
				}

			if (m_aBankAuthenticationKey != null)
				{
				m_aBankAuthenticationKey = null;
				fKeyDeleted = true;
				}

			// Update runs only when something was actually removed.
			if (fKeyDeleted)
				{
				Update();
				}
			}										// DeleteBankKeys()

		
		
		
		/// <summary>
		/// Stores (or clears) the PIN.
		/// </summary>
		/// <remarks>
		/// <b>WARNING</b>: Setting this value is highly discouraged because the PIN must
		/// remain <i>secret</i>. The property getter is internal and cannot be
		/// accessed by FinTS clients.
		/// </remarks>
		//---------------------------------------------------------------------
		public string PIN
			{
			internal get
				{
				return m_sPIN;
				}									// get PIN

			set
				{
				// The PIN is held only in memory: it is never written to XML and causes no Update.
				m_sPIN = value;
				}									// set PIN
			}									// PIN
		
		

		/// <summary>
		/// The customer system status. The value 1 means that a customer system ID
		/// is used, the value 0 means that no customer system ID is used.
		/// </summary>
		//---------------------------------------------------------------------
		public int CustSysStat
			{
			get
				{
				return m_nCustSysStat;
				}									// get CustSysStat

			set
				{
				// Only 0 and 1 are valid.
				if (value != 0 && value != 1)
					{
					throw new ArgumentOutOfRangeException();
					}
				if (value != m_nCustSysStat)
					{
					m_nCustSysStat = value;
					Update();
					}
				}									// set CustSysStat
			}									// CustSysStat
		
		

		/// <summary>
		/// The Customer System ID of the FinTS client.
		/// </summary>
		//---------------------------------------------------------------------
		public string CustSysID
			{
			get
				{
				return m_sCustSysID;
				}									// get CustSysID
			
			set
				{
				if (value != null)
					{
					// Null clears the ID; otherwise it must be 1 to 30 characters long.
					if (value.Length == 0 || value.Length > 30)
						{
						throw new ArgumentOutOfRangeException();
						}
					}

				if (value != m_sCustSysID)
					{
					m_sCustSysID = value;
					Update();
					}
				}									// set CustSysID
			}									// CustSysID


		/// <summary>
		/// This property, when 'true', indicates that the customer system ID needs to be
		/// obtained from the bank server.
		/// </summary>
		//---------------------------------------------------------------------
		public bool NeedCustSysID
			{
			get
				{
				// An empty string counts as missing, the same as null.
				return m_nCustSysStat != 0 && string.IsNullOrEmpty(m_sCustSysID);
				}									// get NeedCustSysID
			}									// NeedCustSysID
		


		/// <summary>
		/// Gets the next numeric signature ID.
		/// Initialised with the number of seconds elapsed since 2012-01-01 UTC.
		/// </summary>
		//---------------------------------------------------------------------
		public long SignatureID
			{
			get
				{
				return m_nSignatureID;
				}									// get SignatureID
			}									// SignatureID
		

	
		/// <summary>
		/// Gets a flag which indicates whether or not the FinContact has a customer
		/// system ID (if one is needed) and the bank parameter data (BPD).
		/// </summary>
		//---------------------------------------------------------------------
		public bool IsSynchronised
			{
			get
				{
				// Both conditions must hold: the BPD must be present, and the system ID must be
				// present wherever the status requires one.
				return (!this.NeedCustSysID && m_aBPD != null);
				}									// get IsSynchronised
			}									// IsSynchronised
		
		

		/// <summary>
		/// Increments the next signature ID.
		/// </summary>
		//---------------------------------------------------------------------
		internal void CountSignature()
			{
			long nSignatureID = _NextSignatureID();
			// The ID rises by at least one per signature, even when several signatures fall within
			// the same second or the clock moves backwards. For example, a stored 500 with a clock
			// at 400 gives 501.
			m_nSignatureID = Math.Max(nSignatureID, m_nSignatureID + 1);
			// The contact is persisted only when the counter was loaded from storage; otherwise
			// the clock-based seed could be lost after a reset.
			if (m_fLoadedSignatureID)
				{
				Update();
				}
			}										// CountSignature()
		
		

		/// <summary>
		/// Call this method in order to reset a contact's <see cref="CustSysID"/> and
		/// <see cref="SignatureID"/>.
		/// </summary>
		/// <remarks>
		/// After this call, the customer system ID must be obtained from the bank again.
		/// </remarks>
		public void ResetCustSysID()
			{
			m_sCustSysID = null;
			// The counter is re-seeded from the clock, and m_fLoadedSignatureID is cleared so
			// CountSignature stops persisting each increment.
			m_nSignatureID = _NextSignatureID();
			m_fLoadedSignatureID = false;
			Update();
			}										// ResetCustSysID()
		
		

		/// <summary>
		/// Gets or sets the cached bank parameter data contained in the contact object.
		/// </summary>
		//---------------------------------------------------------------------
		public FinBankParamData BPD
			{
			get
				{
				return m_aBPD;
				}									// get BPD

			set
				{
				// _SetBPD also discards the TAN and SEPA builders and the derived security
				// function, which all depend on the BPD.
				_SetBPD(value);
				Update();
				}									// set BPD
			}									// BPD
		
		
		
		/// <summary>
		/// Gets the version number of the bank's parameter data for this contact. If no BPD
		/// is present, this value is zero.
		/// </summary>
		//---------------------------------------------------------------------
		public int BPDVersion
			{
			get
				{
				// An empty BPD counts as absent.
				return (m_aBPD == null || m_aBPD.IsEmpty) ? 0 : m_aBPD.Version;
				}									// get BPDVersion
			}									// BPDVersion
		
		
		
		/// <summary>
		/// Returns the cached user parameter data contained in the contact object.
		/// </summary>
		//---------------------------------------------------------------------
		public FinUserParamData UPD
			{
			get
				{
				return m_aUPD;
				}									// get UPD

			set
				{
				_SetUPD(value);
				Update();
				}									// set UPD
			}									// UPD
		
		

		/// <summary>
		/// Gets the version number of the bank's user data for this contact. If no UPD
		/// is present, this value is zero.
		/// </summary>
		//---------------------------------------------------------------------
		public int UPDVersion
			{
			get
				{
				return (m_aUPD == null || m_aUPD.IsEmpty) ? 0 : m_aUPD.Version;
				}									// get UPDVersion
			}									// UPDVersion
		
		

		/// <summary>
		/// The list of security functions that are allowed for this contact,
		/// or <b>null</b> if all are allowed.
		/// </summary>
		//---------------------------------------------------------------------
		public string[] AllowedSecurityFunctions
			{
			get
				{
				return m_vsAllowedSecurityFunctions;
				}									// AllowedSecurityFunctions

			set
				{
				// This is a reference comparison first. A different array with the same contents
				// causes no Update; a same-length array that differs is stored at its first
				// mismatch.
				if (value != m_vsAllowedSecurityFunctions)
					{
					if (value != null && m_vsAllowedSecurityFunctions != null && value.Length == m_vsAllowedSecurityFunctions.Length)
						{
						for (int i = 0; i < value.Length; ++i)
							{
							if (value[i] != m_vsAllowedSecurityFunctions[i])
								{
								m_vsAllowedSecurityFunctions = value;
								Update();
								break;
								}
							}
						}
					else
						{
						m_vsAllowedSecurityFunctions = value;
						Update();
						}
					}
				}									// set AllowedSecurityFunctions
			}									// AllowedSecurityFunctions
		
		

		/// <summary>
		/// Convenience method for checking if a given security function is allowed.
		/// If the AllowedSecurityFunctions property is null, success (true) is returned,
		/// otherwise the return value indicates if the given security function is
		/// listed in the AllowedSecurityFunctions array.
		/// </summary>
		//---------------------------------------------------------------------
		public bool IsAllowedSecurityFunction (int nSecurityFunction)
			{
			if (m_vsAllowedSecurityFunctions == null)
				return true;

			for (int i = 0; i < m_vsAllowedSecurityFunctions.Length; ++i)
				{
				// Entries are stored as strings; an entry that cannot be parsed becomes -1 and
				// matches no valid function, which must lie in 0..999.
				if (FinUtil.TryParseInt32(m_vsAllowedSecurityFunctions[i], -1) == nSecurityFunction)
					{
					return true;
					}
				}

			return false;
			}									// IsAllowedSecurityFunction()



		/// <summary>
		/// Gets the <see cref="FinTanBuilder"/> object for this contact.
		/// If the BPD object is not yet loaded, this property will return null.
		/// </summary>
		//---------------------------------------------------------------------
		public FinTanBuilder TanBuilder
			{
			get
				{
				if (m_aTanBuilder == null)
					{
					// The builder is created only after the BPD exists and cached until the BPD
					// changes or the contact is reset.
					if (m_aBPD != null)
						{
						m_aTanBuilder = new FinTanBuilder (this);
						}
					}

				return m_aTanBuilder;
				}									// get TanBuilder
			}									// TanBuilder

		
		
		/// <summary>
		/// Returns the FinSepaAcctInfoBuilder instance for this contact,
		/// or <b>null</b> if the BPD object is not yet loaded.
		/// </summary>
		//---------------------------------------------------------------------
		public FinSepaAcctInfoBuilder SepaAcctInfoBuilder
			{
			get
				{
				if (m_aSepaAcctInfoBuilder == null)
					{
					if (m_aBPD != null)
						{
						m_aSepaAcctInfoBuilder = new FinSepaAcctInfoBuilder (this);
						}
					}

				return m_aSepaAcctInfoBuilder;
				}									// get SepaAcctInfoBuilder
			}									// SepaAcctInfoBuilder
		
		

		/// <summary>
		/// Gets or sets the <see cref="IFinContactFolder"/> object that is notified
		/// whenever this contact changes.
		/// </summary>
		//---------------------------------------------------------------------
		public IFinContactFolder ContactFolder
			{
			get
				{
				return m_aContactFolder;
				}

			set
				{
				m_aContactFolder = value;
				}
			}										// ContactFolder
		
		

		/// <summary>
		/// Sets the communication service and address. If they differ from the
		/// current values, the contact is reset.
		/// </summary>
		//---------------------------------------------------------------------
		public void SetCommService (FinCommService nCommService, string sCommAddress, string sCommAddressSuffix)
			{
			// Avoid resetting Contact unnecessarily:
			if (nCommService == this.CommService &&
				sCommAddress == this.CommAddress &&
				this.CommServiceClassName == null &&
				this.CommServiceAssemblyName == null)
				{
				// A changed address suffix alone never triggers a reset. Any custom comm class
				// also forces the reset, because it is cleared below.
				return;
				}
			
			// The suffix is always cleared, and the suffix getter always returns null.
			_SetElement("CommService", ((int)nCommService).ToString());
			_SetElement("CommAddress", sCommAddress);
			_SetElement("CommAddressSuffix", null);

			_SetElement("CommServiceClassName", null);
			_SetElement("CommServiceAssemblyName", null);

			// Changing the transport or address invalidates everything learned from the old
			// server.
			_ResetContact();
			}										// SetCommService()
		
		

		/// <summary>
		/// Gets the kind of client/server transport to be used for communication
		/// with the bank. Defaults to <see cref="FinCommService.Https"/>.
		/// </summary>
		//---------------------------------------------------------------------
		public FinCommService CommService
			{
			get
				{
				FinCommService nCommService = FinCommService.Https;
				string			   sValue = _GetElement("CommService");
				if (sValue != null)
					nCommService = (FinCommService)FinUtil.TryParseInt32(sValue, 3);
				return nCommService;
				}                                   // get CommService
			}									// CommService
		

		
		/// <summary>
		/// Gets the address of the bank to connect to.
		/// </summary>
		//---------------------------------------------------------------------
		public string CommAddress
			{
			get
				{
				return _GetElement("CommAddress");
				}									// CommAddress
			}									// CommAddress


		/// <summary>
		/// Flag that remembers whether the newest bank access data has been obtained.
		/// </summary>
		internal bool NewestBankAccessData
			{
			get
				{
				return m_fNewestBankAccessData;
				}									// get NewestBankAccessData

			set
				{
				m_fNewestBankAccessData = value;
				}									// set NewestBankAccessData
			}									// NewestBankAccessData



		/// <summary>
		/// Gets or sets a flag which indicates that the account access data of this
		/// contact shall not be updated automatically.
		/// </summary>
		//---------------------------------------------------------------------
		public bool NoAutoUpdateAccessData
			{
			get
				{
				bool fNoAutoUpdateAccessData = false;
				string sValue = _GetElement("NoAutoUpdateAccessData");
				if (sValue != null)
					fNoAutoUpdateAccessData = XmlConvert.ToBoolean(sValue);
				return fNoAutoUpdateAccessData;
				}									// get NoAutoUpdateAccessData

			set
				{
				_SetElement("NoAutoUpdateAccessData", XmlConvert.ToString(value));
				Update();
				}									// set NoAutoUpdateAccessData
			}									// set NoAutoUpdateAccessData



		//---------------------------------------------------------------------
		public string CommAddressSuffix
			{
			get
				{
				return null;
				}									// get CommAddressSuffix
			}									// CommAddressSuffix
		
		

		/// <summary>
		/// Gets or sets the name of the class object of the <see cref="IFinCommService"/> 
		/// implementation to be used with this contact.
		/// </summary>
		//---------------------------------------------------------------------
		public string CommServiceClassName
			{
			get
				{
				return _GetElement("CommServiceClassName");
				}									// get CommServiceClassName

			set
				{
				_SetElement("CommServiceClassName", value);
				Update();
				}									// set CommServiceClassName
			}									// CommServiceClassName
		
		

		/// <summary>
		/// Gets or sets the name of the assembly containing the implementation of an
		/// <see cref="IFinCommService"/> object to be used with this contact. If the value
		/// is null, then the executing assembly will be used.
		/// </summary>
		//---------------------------------------------------------------------
		public string CommServiceAssemblyName
			{
			get
				{
				return _GetElement("CommServiceAssemblyName");
				}									// get CommServiceAssemblyName

			set
				{
				_SetElement("CommServiceAssemblyName", value);
				Update();
				}									// set CommServiceAssemblyName
			}									// CommServiceAssemblyName
		
		

		/// <summary>
		/// Creates an <see cref="IFinCommService"/> object to be used for communication
		/// with the indicated bank as described in this <see cref="FinContact"/> object.
		/// </summary>
		//---------------------------------------------------------------------
		public IFinCommService CreateCommService()
			{
			string sCommServiceClassName = this.CommServiceClassName;
			string sCommServiceAssemblyName = this.CommServiceAssemblyName;

			if (sCommServiceClassName != null)
				{
				// A custom class takes precedence over the CommService enum.
				return (IFinCommService)_Create (sCommServiceClassName, sCommServiceAssemblyName);
				}

			switch (this.CommService)
				{
				case FinCommService.TcpIp:
					return new FinCommServiceTcp();
				
				case FinCommService.Https:
					return new FinCommServiceHttp();
				
				
				default:
					// For any transport other than TCP or HTTPS, null is returned, and the caller
					// must handle it.
					return null;
				}
			}										// CreateCommService()
		
		

		/// <summary>
		/// Sets the filter function to be used with this contact and clears any
		/// custom filter class.
		/// </summary>
		//---------------------------------------------------------------------
		public void SetFilterFunction (string sFilterFunction)
			{
			if (sFilterFunction != null)
				{
				_SetElement("FilterFunction", sFilterFunction);
				// The version is always reset to 1 when a function is set.
				_SetElement("FilterFunctionVersion", "1");
				}
			else
				{
				_SetElement("FilterFunction", null);
				_SetElement("FilterFunctionVersion", null);
				}

			// Custom filter classes are cleared, so the built-in filter for this function is used.
			_SetElement("FilterClassName", null);
			_SetElement("FilterAssemblyName", null);

			Update();
			}										// SetFilterFunction()
		
		

		/// <summary>
		/// Gets the filter function being used with this contact, or the value <b>null</b>
		/// if no filtering is used.
		/// </summary>
		//---------------------------------------------------------------------
		public string FilterFunction
			{
			get
				{
				return _GetElement("FilterFunction");
				}									// get FilterFunction
			}									// FilterFunction
		
		

		/// <summary>
		/// Returns the filter function version, which defaults to 1.
		/// </summary>
		//---------------------------------------------------------------------
		public int FilterFunctionVersion
			{
			get
				{
				int nFilterFunctionVersion = 1;
				string sValue = _GetElement("FilterFunctionVersion");
				if (sValue != null)
					nFilterFunctionVersion = FinUtil.TryParseInt32(sValue, 1);
				return nFilterFunctionVersion;
				}									// get FilterFunctionVersion
			}									// FilterFunctionVersion
		
		

		/// <summary>
		/// Creates an <see cref="IFinFilter"/> object to be used for communication
		/// with the indicated bank as described in this <see cref="FinContact"/> object.
		/// </summary>
		//---------------------------------------------------------------------
		public IFinFilter CreateFilter()
			{
			string sFilterClassName = _GetElement("FilterClassName");
			string sFilterAssemblyName = _GetElement("FilterAssemblyName");
			if (sFilterClassName != null)
				{
				// A custom filter class stored in the element store takes precedence over
				// FilterFunction.
				return (IFinFilter)_Create (sFilterClassName, sFilterAssemblyName);
				}

			string sFilterFunction = this.FilterFunction;
			if (sFilterFunction != null)
				{
				switch (sFilterFunction)
					{
					case "MIM":
						return new FinFilterBase64();

					default:
						// Unknown filter function: Ignore.
						break;
					}
				}

			return null;
			}										// CreateFilter()
		
		

		/// <summary>
		/// Gets or sets the string value of an element in the contact data.
		/// </summary>
		/// <param name="sElementName">The element name (ref.)</param>
		/// <returns>The value of the named element. Returns the value <b>null</b>
		/// if the element is not recognised, or it is recognised but the value
		/// has not been defined.</returns>
		/// <remarks>
		/// This method is useful for accessing client-specific contact data.
		/// </remarks>
		//---------------------------------------------------------------------
		public string this[string sElementName]
			{
			get
				{
				if (sElementName == null)
					{
					throw new ArgumentNullException();
					}

				switch (sElementName)
					{
					case "ContactGuid":
						// Known names go through the typed properties and so return the effective
						// values, for example FinTSVersion 220 when unset. Unknown names read the
						// free-form store.
						return ContactGuid.ToString();
				
					case "ContactName":
						return ContactName;
				
					case "CountryCode":
						return CountryCode;
				
					case "BankCode":
						return BankCode;
				
					case "UserID":
						return UserID;
				
					case "DefaultCustID":
						return DefaultCustID;
				
					case "FinTSVersion":
						return this.FinTSVersion.ToString();
				
					case "SecurityMediaType":
						return ((int)SecurityMediaType).ToString();
				
					case "SecurityMediaID":
						return SecurityMediaID;
				
					case "SecurityMediaAssemblyName":
						return SecurityMediaAssemblyName;
				
					case "SecurityMediaClassName":
						return SecurityMediaClassName;
				
					case "SecurityProcCode":
						return SecurityProcCode;

					case "SecurityProcVersion":
						return SecurityProcVersion.ToString();

					case "SecurityFunction":
						return SecurityFunction.ToString();
				
					case "TanProcedure":
						return TanProcedure;

					case "CustSysStat":
						return CustSysStat.ToString();
				
					case "CustSysID":
						return CustSysID;

					case "SignatureID":
						return SignatureID.ToString();

					default:
						return _GetElement(sElementName);
					}
				}									// get Element

			set
				{
				if (sElementName == null)
					throw new ArgumentNullException();

				// The GUID is the contact's identity and cannot be changed through the indexer.
				if (sElementName == "ContactGuid")
					throw new ArgumentException();

				string sValue = value;
				// Empty becomes null, so the string setters clear the value instead of rejecting
				// "".
				if (sValue == "")
					sValue = null;

				try
					{
					switch (sElementName)
						{
						case "ContactName":
							this.ContactName = sValue;
							break;
				
						case "CountryCode":
							this.CountryCode = sValue;
							break;
				
						case "BankCode":
							this.BankCode = sValue;
							break;
				
						case "UserID":
							this.UserID = sValue;
							break;
				
						case "DefaultCustID":
							this.DefaultCustID = sValue;
							break;
				
						case "FinTSVersion":
							// A missing or unparsable value falls back to the parse default (220,
							// 1, 999, 1) instead of throwing.
							this.FinTSVersion = FinUtil.TryParseInt32(sValue, DEFAULTFINTSVERSION);
							break;
				
						case "SecurityMediaID":
							this.SecurityMediaID = sValue;
							break;
				
						case "SecurityProcCode":
							this.SecurityProcCode = sValue;
							break;

						case "SecurityProcVersion":
							this.SecurityProcVersion = FinUtil.TryParseInt32(sValue, 1);
							break;

						case "SecurityFunction":
							this.SecurityFunction = FinUtil.TryParseInt32(sValue, 999);
							break;
				
						case "TanProcedure":
							this.TanProcedure = sValue;
							break;

						case "CustSysStat":
							this.CustSysStat = FinUtil.TryParseInt32(sValue, 1);
							break;
				
						case "CustSysID":
							this.CustSysID = sValue;
							break;

						default:
							{
							string sPrevious = _GetElement(sElementName);
							if (sValue != sPrevious)
								{
								_SetElement(sElementName, sValue);
								Update();
								}
							break;
							}
						}
					}
				catch (FormatException)
					{
					// Parse errors are mapped to ArgumentOutOfRangeException so callers catch one
					// exception type.
					throw new ArgumentOutOfRangeException();
					}
				catch (OverflowException)
					{
					throw new ArgumentOutOfRangeException();
					}
				}									// set Element
			}									// Element
		
		

		/// <summary>
		/// Gets a contact element value as an int.
		/// </summary>
		/// <param name="sElementName">The element name (ref.)</param>
		/// <param name="nDefaultValue">The value to return if the element name is
		/// not recognised or the value is undefined.</param>
		/// <returns>The value of the named element converted to an integer.</returns>
		//---------------------------------------------------------------------
		public int GetInteger (string sElementName, int nDefaultValue)
			{
			if (sElementName == null)
				{
				throw new ArgumentNullException();
				}

			return FinUtil.TryParseInt32(this[sElementName], nDefaultValue);
			}									// GetInteger()

		

		/// <summary>
		/// Sets a contact element value as an int.
		/// </summary>
		/// <param name="sElementName">The element name (ref.)</param>
		/// <param name="nValue">The value to set.</param>
		//---------------------------------------------------------------------
		public void SetInteger (string sElementName, int nValue)
			{
			if (sElementName == null)
				{
				throw new ArgumentNullException();
				}
			// The value round-trips through the indexer, so the validation and reset rules of the
			// named property apply.
			this[sElementName] = nValue.ToString();
			}									// SetInteger()

		

		/// <summary>
		/// Writes the object contents into the <see cref="System.Xml.XmlWriter"/>.
		/// </summary>
		/// <exception cref="System.Xml.XmlException"></exception>
		//---------------------------------------------------------------------
		public override void WriteXml (XmlWriter aXmlWriter)
			{
			if (aXmlWriter == null)
				{
				throw new ArgumentNullException();
				}
			
			aXmlWriter.WriteElementString("ContactGuid", m_tContactGuid.ToString());
			
			if (m_sContactName != null)
				{
				aXmlWriter.WriteElementString("ContactName", m_sContactName);
				}
			if (m_sCountryCode != null)
				{
				aXmlWriter.WriteElementString("CountryCode", m_sCountryCode);
				}
			if (m_sBankCode != null)
				{
				aXmlWriter.WriteElementString("BankCode", m_sBankCode);
				}
			if (m_sUserID != null)
				{
				aXmlWriter.WriteElementString("UserID", m_sUserID);
				}
			if (m_sDefaultCustID != null)
				{
				aXmlWriter.WriteElementString("DefaultCustID", m_sDefaultCustID);
				}

			// These four are always written, even when zero or null, so a reload restores zero as
			// "unset" and the signature counter.
			aXmlWriter.WriteElementString("FinTSVersion", m_nFinTSVersion.ToString());
			aXmlWriter.WriteElementString("CustSysStat", m_nCustSysStat.ToString());
			// A null CustSysID is written as an empty element, which ReadXml reads back as null.
			aXmlWriter.WriteElementString("CustSysID", m_sCustSysID);
			aXmlWriter.WriteElementString("SignatureID", m_nSignatureID.ToString());

			if (m_nSecurityFunction != 0)
				{
				aXmlWriter.WriteElementString("SecurityFunction", m_nSecurityFunction.ToString());
				}
			if (m_sTanProcedure != null)
				{
				aXmlWriter.WriteElementString("TanProcedure", m_sTanProcedure);
				}

			if (m_vsAllowedSecurityFunctions != null)
				{
				for (int i = 0; i < m_vsAllowedSecurityFunctions.Length; ++i)
					{
					// Each allowed function is written as its own repeated element; ReadXml
					// collects them back into an array.
					aXmlWriter.WriteElementString("AllowedSecurityFunction", m_vsAllowedSecurityFunctions[i]);
					}
				}

			if (m_sSecurityProcCode != null)
				{
				aXmlWriter.WriteElementString("SecurityProcCode", m_sSecurityProcCode);
				}
			aXmlWriter.WriteElementString("SecurityProcVersion", m_nSecurityProcVersion.ToString());

			aXmlWriter.WriteElementString("SecurityMediaType", ((int)m_nSecurityMediaType).ToString());
			if (m_sSecurityMediaID != null)
				{
				aXmlWriter.WriteElementString("SecurityMediaID", m_sSecurityMediaID);
				}
			if (m_sSecurityMediaAssemblyName != null)
				{
				aXmlWriter.WriteElementString("SecurityMediaAssemblyName", m_sSecurityMediaAssemblyName);
				}

			if (m_sSecurityMediaClassName != null)
				{
				aXmlWriter.WriteElementString("SecurityMediaClassName", m_sSecurityMediaClassName);
				}

			// In RDH mode, store the bank authentication key:
			if (m_aBankAuthenticationKey != null && m_aBankAuthenticationKey.IsRSA)
				{
				// Only RSA bank keys are persisted, serialised as a key segment and encoded as
				// Base64.
				FinSegment aINKEY = m_aBankAuthenticationKey.GenerateINKEY(FinOperationMode.None);
				aXmlWriter.WriteElementString("BankAuthenticationKey", _SegmentToBase64(aINKEY));
				}

			// In RDH mode, store the bank encipherment key:
			if (m_aBankCipheringKey != null && m_aBankCipheringKey.IsRSA)
				{
				FinSegment aINKEY = m_aBankCipheringKey.GenerateINKEY(FinOperationMode.None);
				aXmlWriter.WriteElementString("BankCipheringKey", _SegmentToBase64(aINKEY));
				}

			// Store the public user key data, if known:
			if (m_vbPublicUserKeyFingerprint != null)
				{
				aXmlWriter.WriteElementString("PublicUserKeyNumber", m_nPublicUserKeyNumber.ToString());
				aXmlWriter.WriteElementString("PublicUserKeyVersion", m_nPublicUserKeyVersion.ToString());
				
				if (m_vbPublicUserKeyExponent != null)
					aXmlWriter.WriteElementString("PublicUserKeyExponent", Convert.ToBase64String(m_vbPublicUserKeyExponent));
				if (m_vbPublicUserKeyModulus != null)
					aXmlWriter.WriteElementString("PublicUserKeyModulus", Convert.ToBase64String(m_vbPublicUserKeyModulus));

				aXmlWriter.WriteElementString("PublicUserKeyFingerprint", Convert.ToBase64String(m_vbPublicUserKeyFingerprint));
				}

			// The free-form elements are written after the typed fields. Elements named like a
			// typed field would be loaded into that field on read.
			foreach (KeyValuePair<string, string> pair in m_aElements)
				{
				aXmlWriter.WriteElementString(pair.Key, pair.Value);
				}

			// Cached bank parameter data:
			if (m_aBPD != null && !m_aBPD.IsEmpty)
				{
				aXmlWriter.WriteElementString("BankParamData", _GetBPDElement());
				}
			// Cached user parameter data:
			if (m_aUPD != null && !m_aUPD.IsEmpty)
				{
				aXmlWriter.WriteElementString("UserParamData", _GetUPDElement());
				}
			}									// WriteXml()
		
		

		/// <summary>
		/// Reads the object contents from the <see cref="System.Xml.XmlReader"/>.
		/// </summary>
		/// <exception cref="System.Xml.XmlException"></exception>
		//---------------------------------------------------------------------
		public override void ReadXml (XmlReader aXmlReader)
			{
			try
				{
				// The GUID must be the first element; if it is missing, a new GUID is generated,
				// giving the contact a new identity.
				if (aXmlReader.IsStartElement("ContactGuid"))
					m_tContactGuid = new Guid (aXmlReader.ReadElementString());
				else
					m_tContactGuid = CryUtil.GenerateGuid();

				List<string> aAllowedSecurityFunctions = new List<string>();

				// The loop reads sibling elements until the parent's end tag, which the caller
				// consumes.
				while (aXmlReader.NodeType != XmlNodeType.EndElement)
					{
					string sElementName = aXmlReader.Name;
					string sElementValue = null;
	
					// Empty elements are skipped entirely, so a field written as empty keeps its
					// in-memory default.
					if (aXmlReader.IsEmptyElement)
						aXmlReader.Read();
					else
						{
						sElementValue = aXmlReader.ReadElementString();
						if (sElementValue == "")
							sElementValue = null;

						if (sElementName == "AllowedSecurityFunction")
							{
							aAllowedSecurityFunctions.Add(sElementValue);
							}
						else
							{
							_LoadElement(sElementName, sElementValue);
							}
						}
					}

				// An absent list leaves the field null, which means all functions are allowed.
				if (aAllowedSecurityFunctions.Count > 0)
					m_vsAllowedSecurityFunctions = aAllowedSecurityFunctions.ToArray();
				}
			catch (ArgumentException e)
				{
				// Only ArgumentException is wrapped. The FormatException that Int64.Parse or
				// Base64 decoding throw is not an ArgumentException and escapes unwrapped.
				throw new XmlException (null, e);
				}
			}									// ReadXml()
		
		
		
		/// <summary>
		/// Used by ReadXml.
		/// </summary>
		//---------------------------------------------------------------------
		private void _LoadElement (string sElementName, string sElementValue)
			{
			FinSegment aINKEY;

			switch (sElementName)
				{
				case "ContactName":
					m_sContactName = sElementValue;
					break;
				
				case "CountryCode":
					m_sCountryCode = sElementValue;
					break;
				
				case "BankCode":
					m_sBankCode = sElementValue;
					break;
				
				case "UserID":
					m_sUserID = sElementValue;
					break;
				
				case "DefaultCustID":
					m_sDefaultCustID = sElementValue;
					break;
				
				case "FinTSVersion":
					// Unlike the constructors and setters, these loaders store the values without
					// range checks and without calling Update.
					m_nFinTSVersion = FinUtil.TryParseInt32(sElementValue, DEFAULTFINTSVERSION);
					break;

				case "SecurityMediaType":
					m_nSecurityMediaType = (FinSecurityMediaType)FinUtil.TryParseInt32(sElementValue, 0);
					break;
				
				case "SecurityMediaID":
					m_sSecurityMediaID = sElementValue;
					break;
				
				case "SecurityMediaAssemblyName":
					m_sSecurityMediaAssemblyName = sElementValue;
					break;
				
				case "SecurityMediaClassName":
					m_sSecurityMediaClassName = sElementValue;
					break;
				
				case "SecurityProcCode":
					m_sSecurityProcCode = sElementValue;
					break;
				
				case "SecurityProcVersion":
					m_nSecurityProcVersion = FinUtil.TryParseInt32(sElementValue, 1);
					break;
				
				case "SecurityFunction":
					m_nSecurityFunction = FinUtil.TryParseInt32(sElementValue, 999);
					break;
				
				case "TanProcedure":
					m_sTanProcedure = sElementValue;
					break;

				case "CustSysStat":
					m_nCustSysStat = FinUtil.TryParseInt32(sElementValue, 1);
					break;

				case "CustSysID":
					m_sCustSysID = sElementValue;
					break;

				case "SignatureID":
					{
					// A missing or non-numeric SignatureID throws here. Only a value above the
					// clock-based seed is taken, so a stale stored counter can never move the ID
					// backwards.
					long nSignatureID = Int64.Parse(sElementValue);
					if (nSignatureID > m_nSignatureID)
						{
						m_nSignatureID = nSignatureID;
						m_fLoadedSignatureID = true;
						}
					break;
					}

				case "BankParamData":
					_SetBPDElement(sElementValue);
					break;

				case "UserParamData":
					_SetUPDElement(sElementValue);
					break;

				case "PublicUserKeyNumber":
					m_nPublicUserKeyNumber = FinUtil.TryParseInt32(sElementValue, 0);
					break;

				case "PublicUserKeyVersion":
					m_nPublicUserKeyVersion = FinUtil.TryParseInt32(sElementValue, 0);
					break;

				case "PublicUserKeyExponent":
					m_vbPublicUserKeyExponent = _Base64ToBytes(sElementValue);
					break;

				case "PublicUserKeyModulus":
					m_vbPublicUserKeyModulus = _Base64ToBytes(sElementValue);
					break;

				case "PublicUserKeyFingerprint":
					m_vbPublicUserKeyFingerprint = _Base64ToBytes(sElementValue);
					break;

				case "BankCipheringKey":
					aINKEY = _Base64ToSegment(sElementValue);
					// A key stored as a HIISA segment is parsed and forced to Active; a key stored
					// in INKEY form keeps the state parsed from it.
					if (aINKEY.Type == "HIISA")
						{
						m_aBankCipheringKey = FinSecureKey.ParseHIISA(aINKEY);
						m_aBankCipheringKey.KeyState = FinSecureKeyState.Active;
						}
					else
						{
						m_aBankCipheringKey = FinSecureKey.ParseINKEY(aINKEY);
						}
					break;

				case "BankAuthenticationKey":
					aINKEY = _Base64ToSegment(sElementValue);
					if (aINKEY.Type == "HIISA")
						{
						m_aBankAuthenticationKey = FinSecureKey.ParseHIISA(aINKEY);
						m_aBankAuthenticationKey.KeyState = FinSecureKeyState.Active;
						}
					else
						{
						m_aBankAuthenticationKey = FinSecureKey.ParseINKEY(aINKEY);
						}
					break;
				
					
				default:
					// Unknown names go to the free-form element store and are written back by
					// WriteXml, so client-specific data survives a load and save.
					_SetElement(sElementName, sElementValue);
					break;
				}
			}									// _LoadElement()
		
		

		/// <summary>
		/// Returns a string representation of this <see cref="FinContact"/>.
		/// </summary>
		/// <returns>The value of the <see cref="ContactName"/> property if it is
		/// specified, otherwise a value that consists of the bank code
		/// followed by a colon and the user ID.</returns>
		//---------------------------------------------------------------------
		public override string ToString()
			{
			if (m_sContactName != null)
				{
				return m_sContactName;
				}

			// Without a name, for example bank code 12345678 and user "anna", this gives
			// "12345678:anna".
			return m_sBankCode + ":" + m_sUserID;
			}										// ToString()



		/// <summary>
		/// Perform an update on the <see cref="FinContact"/> object if
		/// a <see cref="IFinContactFolder"/> object is being used to
		/// maintain this object's state in persistent store.
		/// </summary>
		//---------------------------------------------------------------------
		internal void Update()
			{
			if (m_aContactFolder != null)
				{
				// The folder decides how the contact is persisted; without a folder, changes stay
				// in memory only.
				m_aContactFolder.Update (this);
				}
			}										// Update()

		
		
		/// <summary>
		/// Gets a named element of the extended contact information, or <b>null</b>
		/// if it is not defined or empty.
		/// </summary>
		//---------------------------------------------------------------------
		private string _GetElement (string sFieldName)
			{
			string sFieldValue = null;
			m_aElements.TryGetValue(sFieldName, out sFieldValue);
			// Empty values are reported as null, the same as missing ones.
			if (!string.IsNullOrEmpty(sFieldValue))
				{
				return sFieldValue;
				}

			return null;
			}										// _GetElement()



		/// <summary>
		/// Sets a named element of the extended contact information. A <b>null</b>
		/// or empty value removes the element.
		/// </summary>
		//---------------------------------------------------------------------
		private void _SetElement (string sFieldName, string sFieldValue)
			{
			if (!string.IsNullOrEmpty(sFieldValue))
				{
				if (m_aElements.ContainsKey(sFieldName))
					{
					m_aElements[sFieldName] = sFieldValue;
					}
				else
					{
					m_aElements.Add(sFieldName, sFieldValue);
					}
				}
			else
				{
				// Removing rather than storing null keeps WriteXml from emitting empty elements.
				m_aElements.Remove(sFieldName);
				}
			}										// _SetElement()



		/// <summary>
		/// Converts the cached bank parameter data into an RFC 1521 Base64 encoded
		/// string value.
		/// </summary>
		//---------------------------------------------------------------------
		private string _GetBPDElement()
			{
			if (m_aBPD == null)
				{
				return null;
				}

			MemoryStream aMemoryStream = new MemoryStream();
			m_aBPD.Write (aMemoryStream);
			byte[] vbPayload = aMemoryStream.ToArray();

			return Convert.ToBase64String(vbPayload, 0, vbPayload.Length);
			}										// _GetBPDElement()

		

		/// <summary>
		/// Converts the cached RFC 1521 Base64 encoded string into a
		/// cached bank parameter data instance.
		/// </summary>
		//---------------------------------------------------------------------
		private void _SetBPDElement (string sBase64Data)
			{
			MemoryStream aMemoryStream = new MemoryStream (Convert.FromBase64String(sBase64Data));
			// _SetBPD clears the TAN and SEPA builders and the derived security function, so stale
			// data does not outlive the replaced BPD.
			_SetBPD(FinBankParamData.Read(aMemoryStream));
			}										// _SetBPDElement()



		/// <summary>
		/// Sets the bank parameter data and discards the objects derived from it.
		/// </summary>
		/// <param name="aBPD">The new bank parameter data object (ref.)</param>
		//---------------------------------------------------------------------
		private void _SetBPD (FinBankParamData aBPD)
			{
			m_aBPD = aBPD;
			m_aTanBuilder = null;
			m_aSepaAcctInfoBuilder = null;
			// The derived function depends on the TAN parameters in the BPD, so it is cleared here
			// for recompute.
			m_nDynSecurityFunction = 0;
			}										// _SetBPD()
		
		

		/// <summary>
		/// Converts the cached user parameter data into an RFC 1521 Base64 encoded
		/// string value.
		/// </summary>
		//---------------------------------------------------------------------
		private string _GetUPDElement()
			{
			if (m_aUPD == null)
				{
				return null;
				}

			MemoryStream aMemoryStream = new MemoryStream();
			m_aUPD.Write (aMemoryStream);
			byte[] vbPayload = aMemoryStream.ToArray();

			return Convert.ToBase64String(vbPayload, 0, vbPayload.Length);
			}										// _GetUPDElement()

		

		/// <summary>
		/// Converts the cached RFC 1521 Base64 encoded string into a
		/// cached user parameter data instance.
		/// </summary>
		//---------------------------------------------------------------------
		private void _SetUPDElement (string sBase64Data)
			{
			MemoryStream aMemoryStream = new MemoryStream (Convert.FromBase64String(sBase64Data));
			_SetUPD(FinUserParamData.Read(aMemoryStream));
			}										// _SetUPDElement()



		/// <summary>
		/// Sets the user parameter data.
		/// </summary>
		/// <param name="aUPD">The new user parameter data object (ref.)</param>
		//---------------------------------------------------------------------
		private void _SetUPD (FinUserParamData aUPD)
			{
			m_aUPD = aUPD;
			}										// _SetUPD()



		/// <summary>
		/// Returns a Base64 encoded string of the FinSegment data.
		/// </summary>
		//---------------------------------------------------------------------
		private static string _SegmentToBase64 (FinSegment aSegment)
			{
			FinSegmentBuffer aBuffer = aSegment.GenerateBytes();
			return Convert.ToBase64String (aBuffer.Bytes, aBuffer.Offset, aBuffer.Length);
			}										// _SegmentToBase64()
		


		/// <summary>
		/// Converts a RFC 1521 Base64 encoded string to a <see cref="FinSegment"/>.
		/// </summary>
		/// <param name="sBase64Data">The Base64 data (ref.)</param>
		//---------------------------------------------------------------------
		private static FinSegment _Base64ToSegment (string sBase64Data)
			{
			byte[] vbSegment = Convert.FromBase64String(sBase64Data);
			FinSegment aSegment = new FinSegment();
			aSegment.ParseBytes (vbSegment, 0, vbSegment.Length);
			return aSegment;
			}										// _Base64ToSegment()

		
		
		/// <summary>
		/// Returns a byte array derived from the Base64 string.
		/// Returns null if the input string is empty or invalid.
		/// </summary>
		/// <param name="sBase64">The Base64 string (ref.)</param>
		//---------------------------------------------------------------------
		private static byte[] _Base64ToBytes (string sBase64)
			{
			byte[] vbBytes = null;
			if (!string.IsNullOrEmpty(sBase64))
				{
				try
					{
					// Invalid Base64 yields null instead of an exception.
					vbBytes = Convert.FromBase64String (sBase64);
					}
				catch
					{
					}
				}
			
			return vbBytes;
			}										// _Base64ToBytes()
		

		
		/// <summary>
		/// Returns a copy of the byte array value of the indicated contact element.
		/// </summary>
		//---------------------------------------------------------------------
		private byte[] _GetBinaryElement (string sElementName)
			{
			return _Base64ToBytes (_GetElement(sElementName));
			}										// _GetBinaryElement()
		
		

		/// <summary>
		/// Stores the byte array Base64 encoded in the indicated contact element.
		/// </summary>
		//---------------------------------------------------------------------
		private void _SetBinaryElement (string sElementName, byte[] vb)
			{
			if (vb != null)
				{
				_SetElement (sElementName,
							 Convert.ToBase64String (vb, 0, vb.Length));
				}
			else
				{
				_SetElement (sElementName, null);
				}
			}										// _SetBinaryElement()

		
		
		/// <summary>
		/// Creates an instance of the indicated class object from the given assembly,
		/// or from the currently executing assembly. Used by the plugin infrastructure.
		/// </summary>
		/// <param name="sClassName">The fully qualified class name of the object to 
		/// instantiate (ref.)</param>
		/// <param name="sAssemblyName">The assembly name, or null if the class is 
		/// resident in the currently executing assembly (ref.)</param>
		/// <returns>The plugin object instance.</returns>
		//---------------------------------------------------------------------
		private object _Create (string sClassName, string sAssemblyName)
			{
			Assembly aAssembly;
			if (sAssemblyName != null)
				{
				// LoadFrom takes a file path, which matches the Location stored in the media
				// constructor.
				aAssembly = Assembly.LoadFrom (sAssemblyName);
				}
			else
				{
				aAssembly = Assembly.GetExecutingAssembly();
				}

			object oPlugInObject = aAssembly.CreateInstance (sClassName);

			if (oPlugInObject == null)
				{
				// CreateInstance returns null for an unknown type name, so the failure is made
				// explicit here.
				throw new Exception ("Class " + sClassName + " not found!");
				}

			return oPlugInObject;
			}										// _Create()
		


		/// <summary>
		/// Called to reset the state of the FinContact instance after changing
		/// a contact parameter, such as the Bank code.
		/// </summary>
		//---------------------------------------------------------------------
		private void _ResetContact()
			{
			m_sCustSysID = null;
			// The counter is re-seeded from the clock, so it keeps rising after a reset without
			// any stored history.
			m_nSignatureID = _NextSignatureID();
			m_fLoadedSignatureID = false;
			m_aBPD = null;
			m_aUPD = null;
			m_nDynSecurityFunction = 0;
			m_vsAllowedSecurityFunctions = null;
			m_aTanBuilder = null;
			m_aSepaAcctInfoBuilder = null;
			Update();
			}										// _ResetContact()


		/// <summary>
		/// Returns the number of seconds elapsed since 2012-01-01 UTC, which
		/// serves as a monotonically increasing signature ID.
		/// </summary>
		//---------------------------------------------------------------------
		private static long _NextSignatureID()
			{
			DateTime tBase = new DateTime (2012, 1, 1, 0, 0, 0, DateTimeKind.Utc);
			// Whole seconds since 2012-01-01 UTC; for example, one day after that base this
			// returns 86400.
			return (long)(DateTime.UtcNow - tBase).TotalSeconds;
			}										// _NextSignatureID()



		public const int DEFAULTFINTSVERSION = 220;         // FinTS 2.20

        public const long MAXSIGNATUREID = 9999999999999999;
		
        
		
		
		private Guid m_tContactGuid;

		private string m_sContactName;
		private string m_sCountryCode;
		private string m_sBankCode;
		private string m_sUserID;
		private string m_sDefaultCustID;

		private int m_nFinTSVersion;
		private int m_nCustSysStat = 1;
		/// <summary>
		/// This seed applies before ReadXml runs, which then keeps only larger stored values.
		/// </summary>
		private long m_nSignatureID = _NextSignatureID();

		private FinBankParamData m_aBPD;
		private FinUserParamData m_aUPD;

		private string[] m_vsAllowedSecurityFunctions;
		private FinTanBuilder m_aTanBuilder;
		private FinSepaAcctInfoBuilder m_aSepaAcctInfoBuilder;

		private string m_sCustSysID;
		private bool m_fLoadedSignatureID;
		private IFinSecurityMedia m_aSecurityMedia;
		private FinSecurityMediaType m_nSecurityMediaType;
		private string m_sSecurityMediaID;
		private string m_sSecurityMediaAssemblyName;
		private string m_sSecurityMediaClassName;
		private string m_sSecurityProcCode;
		private int m_nSecurityProcVersion;
		private int m_nSecurityFunction;
		private int m_nDynSecurityFunction;
		private string m_sTanProcedure;

		private int m_nPublicUserKeyNumber;
		private int m_nPublicUserKeyVersion;
		private byte[] m_vbPublicUserKeyExponent;
		private byte[] m_vbPublicUserKeyModulus;
		private byte[] m_vbPublicUserKeyFingerprint;
		private FinSecureKey m_aBankCipheringKey;
		private FinSecureKey m_aBankAuthenticationKey;
		private string m_sPIN;
		private IFinContactFolder m_aContactFolder;
		private bool m_fNewestBankAccessData;

		private Dictionary<string,string> m_aElements = new Dictionary<string,string>();
		}										// FinContact
	}											// FinTS
