/*
 * Reads a DDBAC user file from the user's application data folder and turns each section into a
 * contact in the target folder. A section starts with a bracketed [country:bank:user] header and
 * holds key=value lines. ImportDDBACContacts builds a contact for a header only when
 * _ContactExists finds no match in the folder. It hands each finished section to _AddBACContact
 * when the next header or the end of file is reached. _AddBACContact adds the contact only when
 * its security media type and communications service are both supported, and the returned count
 * includes only added contacts.
 */
using System;
using System.IO;
using System.Collections.Specialized;
using Microsoft.Win32;
using Galvira.FinTS;

namespace Galvira.FinTS.Admin
	{
	/// <summary>
	/// Imports contacts into a contact folder.
	/// </summary>
	public sealed class FinAdminImporter
		{
		/// <summary>
		/// Set once by the constructor and never null; every duplicate lookup and every add goes
		/// through it.
		/// </summary>
		private IFinContactFolder m_aContactFolder;

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="aContactFolder">The target contact folder</param>
		public FinAdminImporter (IFinContactFolder aContactFolder)
			{
			// Rejecting null here lets _ContactExists and _AddBACContact enumerate and add without
			// their own checks.
			if (aContactFolder == null)
				throw new ArgumentNullException();
			m_aContactFolder = aContactFolder;
			}

		/// <summary>
		/// Returns the target contact folder for the importer.
		/// </summary>
		public IFinContactFolder ContactFolder
			{
			get { return m_aContactFolder; }
			}

		//
		// DDBAC file methods
		//

		/// <summary>
		/// Imports contacts from a DDBAC contact file.
		/// </summary>
		/// <returns>The count of imported contacts.</returns>
		public int ImportDDBACContacts()
			{
			string sLocalAppData = Environment.GetFolderPath (
				Environment.SpecialFolder.ApplicationData);
			string sDataDir = Path.Combine (sLocalAppData, "DataDesign" + Path.DirectorySeparatorChar + "DDBAC");
			string sDDBACFilePath = Path.Combine (sDataDir, "ddusers.dat");
			// A missing file is not an error; the import simply reports 0 contacts.
			if (!File.Exists (sDDBACFilePath))
				return 0;

			System.Text.Encoding aFileEnc = System.Text.Encoding.Default;
			// Null means the current section is being skipped (bad header or existing contact), so
			// its key lines are ignored.
			FinContact aContact = null;
			// Holds the key/value pairs of the current section only; it is cleared after each
			// flush so values never leak into the next contact.
			NameValueCollection vBACContactData = new NameValueCollection();
			int nContactCount = 0;
			using (StreamReader aFileReader = new StreamReader (sDDBACFilePath, aFileEnc))
				{
				while (true)
					{
					string sLine = aFileReader.ReadLine();

					// Reached EOF?
					if (sLine == null)
						{
						// Process last parsed contact
						if (aContact != null)
							{
							// The last section has no following header, so it must be flushed here
							// or it would be lost.
							if (this._AddBACContact (aContact, vBACContactData))
								nContactCount++;
							aContact = null;
							vBACContactData.Clear();
							}
						break;
						}

					// Trim white space
					sLine = sLine.Trim();
					if (sLine == "")
						continue;

					// If the line begins with a semicolon it's a comment
					if (sLine.StartsWith (";"))
						continue;

					// [CountryCode:BankCode:UserId]
					if (sLine.StartsWith ("[") && sLine.EndsWith ("]"))
						{
						// Process old parsed contact
						if (aContact != null)
							{
							// A new header closes the previous section, which is submitted before
							// the new one starts.
							if (this._AddBACContact (aContact, vBACContactData))
								nContactCount++;
							aContact = null;
							vBACContactData.Clear();
							}

						// Strips the brackets and splits, e.g. "[X:100:u7]" gives country "X",
						// bank "100", user "u7".
						sLine = sLine.Substring (1, sLine.Length - 2).Trim();
						string[] vaParams = sLine.Split (':');
						// Any part count other than three, e.g. "[X:100]", leaves no current
						// contact, so the whole section is ignored.
						if (vaParams == null || vaParams.Length != 3)
							{
							aContact = null;
							vBACContactData.Clear();
							continue;
							}

						string sCountryCode = vaParams[0];
						string sBankCode = vaParams[1];
						string sUserID = vaParams[2];
						// When the same triple already exists, aContact stays null and the
						// section's lines are dropped, so no duplicate is created.
						if (!_ContactExists (sCountryCode, sBankCode, sUserID))
							{
							aContact = new FinContact();
							aContact.CountryCode = sCountryCode;
							aContact.BankCode = sBankCode;
							aContact.UserID = sUserID;
							}
						}

					// If we have a current contact, look for a key value pair
					else if (aContact != null)
						{
						// Splits at the first '=' only, so "SecurityMediaID=k?UserName=b" gives
						// the value "k?UserName=b".
						int iAssignOp = sLine.IndexOf ('=');
						if (iAssignOp >= 0)
							{
							string sKey = sLine.Substring (0, iAssignOp).Trim();
							string sValue = sLine.Substring (iAssignOp + 1).Trim();
							// Pairs with an empty side are dropped, so later lookups of that key
							// return null.
							if (sKey == "" || sValue == "")
								continue;
							// NameValueCollection keeps repeated keys, and its indexer then
							// returns the values joined by commas.
							vBACContactData.Add (sKey, sValue);
							}
						}
					}
				}

			return nContactCount;
			}
		private bool _AddBACContact (FinContact aContact, NameValueCollection vBACContactData)
			{
			// A key missing from the section yields null, so these contact fields may be set to
			// null.
			aContact.ContactName = vBACContactData["Contact"];
			aContact["FinTSVersion"] = vBACContactData["HBCIVersion"];
			aContact["DefaultCustID"] = vBACContactData["CustomerID"];
			string sSecurityProgID = vBACContactData["SecurityProgID"];
			string sSecurityMediaID = vBACContactData["SecurityMediaID"];
			string sSecurityMediaType = vBACContactData["SecurityMediaType"];
			string sSecurityMediaDetailID = vBACContactData["SecurityMediaDetailID"];

			// Determine the security media type
			if (sSecurityMediaType == "0") // Key file
				{
				aContact.SecurityProcCode = "RDH"; // Keyfiles can only be RDH
				string sCustomerSystemStatus = vBACContactData["CustomerSystemStatus"];
				if (sCustomerSystemStatus == "2")
					aContact.SecurityProcVersion = 2;

				// May have options appended to SecurityMediaID
				int iQuesMarkIndex = sSecurityMediaID != null ? sSecurityMediaID.IndexOf ("?") : -1;
				// Options follow '?' and are separated by '&', e.g. "k.key?UserName=bob&x=1" gives
				// media ID "k.key" and UserName "bob"; scanning stops at the first UserName.
				if (iQuesMarkIndex >= 0)
					{
					string sBiosOptions = sSecurityMediaID.Substring (iQuesMarkIndex + 1);
					sSecurityMediaID = sSecurityMediaID.Substring (0, iQuesMarkIndex);
					string[] vaOptions = sBiosOptions.Split ('&');
					foreach (string sOption in vaOptions)
						{
						int nEquals = sOption.IndexOf ('=');
						if (nEquals > 0)
							{
							string sTypeKey = sOption.Substring (0, nEquals);
							string sValue = sOption.Substring (nEquals + 1);
							if (sTypeKey == "UserName")
								{
								aContact["UserName"] = sValue;
								break;
								}
							}
						}
					}

				// Select the key file
				IFinSecurityMedia aMedia = FinSecurityMediaKeyFile.SelectKeyFile (sSecurityMediaID);
				// The contact is rejected if the key file cannot be selected; otherwise only the
				// media's type name is kept and the media is released.
				if (aMedia != null)
					{
					aContact.SetSecurityMedia (FinSecurityMediaType.KeyFile, null, aMedia.GetType().FullName);
					aContact.SecurityMediaID = sSecurityMediaID;
					aMedia.Release();
					}
				else
					return false;
				}
			else if (sSecurityMediaType == "1") // Smart card
				{
				// For smart cards, the terminal is indicated by an index
				if (sSecurityMediaID != null && sSecurityMediaID != "")
					{
					// The file's terminal slot number is stored zero-based, e.g. "2" becomes
					// ContactIndex "1"; a value of 0 or one that cannot be parsed leaves
					// ContactIndex unset.
					int iTermSlotNum = FinUtil.TryParseInt32 (sSecurityMediaID, 0);
					if (iTermSlotNum > 0)
						aContact["ContactIndex"] = (--iTermSlotNum).ToString();
					}

				// If security program ID indicates a supported security type
				Type aSecurityClass = null;
				// An unknown program ID or card detail ID returns false, so aSecurityClass is
				// non-null when SetSecurityMedia is reached.
				switch (sSecurityProgID)
					{
					case "DataDesign.BACSecurityICC": // Generic ICC
						switch (sSecurityMediaDetailID)
							{
							case "Chipkarte.DDV.Type0":
							case "Chipkarte.DDV.Type1":
								aSecurityClass = typeof (FinSecurityMediaDDV);
								aContact.SecurityProcCode = "DDV";
								aContact.CustSysStat = 0;
								break;
							case "Chipkarte.RDH.ZKA":
								aSecurityClass = typeof (FinSecurityMediaZKA);
								aContact.SecurityProcCode = "RDH";
								// Falls back to version 1 when the key is missing or not numeric.
								aContact.SecurityProcVersion = FinUtil.TryParseInt32 (vBACContactData["SecurityProcedureVersion"], 1);
								break;
							case "Chipkarte.RDH.GD":
								aSecurityClass = typeof (FinSecurityMediaGDM);
								aContact.SecurityProcCode = "RDH";
								break;
							default: // Unsupported smart card
								return false;
							}
						break;
					case "DataDesign.BACSecurityDDV": // DDV
						aSecurityClass = typeof (FinSecurityMediaDDV);
						aContact.SecurityProcCode = "DDV";
						aContact.CustSysStat = 0;
						break;
					case "DataDesign.BACSecurityGDM": // GDM
						aSecurityClass = typeof (FinSecurityMediaGDM);
						aContact.SecurityProcCode = "RDH";
						break;
					default: // Unsupported security ID
						return false;
					}
				aContact.SetSecurityMedia (FinSecurityMediaType.SmartCard, null,
					aSecurityClass.FullName);
				}
			else if (sSecurityMediaType == "3" || sSecurityMediaType == "4")
				{
				// Types 3 and 4 set no security media; the function number is taken unless it is
				// empty or "999".
				string sSecurityFunc = vBACContactData["Sicherheitsfunktion"];
				if (sSecurityFunc != null && sSecurityFunc != "" && sSecurityFunc != "999")
					aContact.SecurityFunction = FinUtil.TryParseInt32 (sSecurityFunc, 0);
				}
			else // Unsupported contact
				return false;

			// Communication service and address
			string sCommunicationsService = vBACContactData["CommunicationsService"];
			string sCommunicationsAddress = vBACContactData["CommunicationsAddress"];
			// "2" maps to TCP/IP without a filter, "3" to "5" map to HTTPS with the "MIM" filter,
			// and anything else, including a missing value, rejects the contact.
			switch (sCommunicationsService)
				{
				case "2":
					aContact.SetCommService (FinCommService.TcpIp, sCommunicationsAddress, null);
					aContact.SetFilterFunction (null);
					break;
				case "3":
				case "4":
				case "5":
					aContact.SetCommService (FinCommService.Https, sCommunicationsAddress, null);
					aContact.SetFilterFunction ("MIM");
					break;
				default: // Unsupported communications service
					return false;
				}
			// Reached only after both the media and the service checks pass, so rejected contacts
			// are never added.
			m_aContactFolder.Add (aContact);
			return true;
			}
		private bool _ContactExists (string sCountryCode, string sBankCode, string sUserID)
			{
			// Linear scan with exact, case-sensitive comparison of all three fields.
			foreach (FinContact aContact in m_aContactFolder)
				{
				if (aContact.CountryCode == sCountryCode &&
					aContact.BankCode == sBankCode &&
					aContact.UserID == sUserID)
					return true;
				}
			return false;
			}
		}
	}
