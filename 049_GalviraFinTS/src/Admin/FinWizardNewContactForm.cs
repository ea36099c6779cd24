using System;
using System.Windows.Forms;
using Galvira.FinTS;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Assistant zum Anlegen eines neuen Bankzugangs.
	/// </summary>
	internal class FinWizardNewContactForm : FinWizardForm
	{
		/// <summary>
		/// Set by the key-file selection page before this form runs; used as the file to create or
		/// open and for guessing a user name.
		/// </summary>
		internal string         KeyFileName;          // Pfad zur ausgewählten Schlüsseldatei.
		internal string         UserName;             // Name des Benutzers auf dem ausgewählten Sicherheitsmedium.
		internal bool           EnableSecurePinEntry; // TAN-Verfahren mit sicherer PIN-Eingabe erlauben?
		internal int            ContactIndex;         // Index des ausgewählten Zugangs.
		internal bool           ContactChanged;       // Ist der Bankzugang verändert worden?
		internal bool           IniWait;              // Auf Initialisierung am Kartenlesegerät warten?
		internal bool           ExpertMode;           // Experten-Modus?

		/// <summary>
		/// Konstruktor. Parameter: Administrationsobjekt
		/// </summary>
		internal FinWizardNewContactForm(FinAdmin aAdmin)
			: base(aAdmin, "Neuer HBCI/FinTS Bankzugang...")
		{
		}

		/// <summary>
		/// Zeigt den Dialog an.
		/// </summary>
		internal new DialogResult ShowDialog()
		{
			// Fields are reset on every show so that a reused form instance starts without state
			// from an earlier run.
			KeyFileName = null;
			UserName = null;
			EnableSecurePinEntry = false;
			// -1 means a fresh contact created on the medium rather than an existing slot; it is
			// passed as the slot to StoreContact.
			ContactIndex = -1;
			ContactChanged = false;
			IniWait = false;
			ExpertMode = false;
			return base.ShowDialog();
		}

		/// <summary>
		/// Erzeugt ein FinWizardPanel für den gegebenen Dialogzustand.
		/// </summary>
		protected override FinWizardPanel OnCreateWizardPanel(int nState)
		{
			// States without a case, including Null, yield null, so the base form must only ask
			// for states this switch covers.
			FinWizardPanel aPanel = null;

			switch ((FinWizardState)nState)
			{
				case FinWizardState.SelectSecurityMedia:
					aPanel = new FinWizardSelectSecurityMedia();
					break;

				case FinWizardState.SelectSmartCard:
					aPanel = new FinWizardSelectSmartCard();
					break;

				case FinWizardState.SelectKeyFile:
					aPanel = new FinWizardSelectKeyFile();
					break;

				case FinWizardState.Passphrase:
					aPanel = new FinWizardPassphrase();
					break;

				case FinWizardState.SelectContactIndex:
					aPanel = new FinWizardSelectContactIndex();
					break;

				case FinWizardState.SelectBankCode:
					aPanel = new FinWizardSelectBankCode();
					break;

				case FinWizardState.SelectUser:
					aPanel = new FinWizardSelectUser();
					break;

				case FinWizardState.SelectCommAddress:
					aPanel = new FinWizardSelectCommAddress();
					break;

				case FinWizardState.SelectVersion:
					aPanel = new FinWizardSelectVersion();
					break;

				case FinWizardState.SelectTanProc:
					aPanel = new FinWizardSelectTanProc();
					break;

				case FinWizardState.InitBankKeys:
					aPanel = new FinWizardInitBankKeys();
					break;

				case FinWizardState.InitUserKeys:
					aPanel = new FinWizardInitUserKeys();
					break;

				case FinWizardState.Finish:
					aPanel = new FinWizardFinish();
					break;
			}
			return aPanel;
		}

		/// <summary>
		/// Liefert den Folgezustand.
		/// </summary>
		protected override int OnDetermineNextState(int nState, ref bool fNeverComeBack)
		{
			// Null is returned after Finish, which ends the state sequence.
			FinWizardState nNext = FinWizardState.Null;

			switch ((FinWizardState)nState)
			{
				case FinWizardState.Null:
					nNext = FinWizardState.SelectSecurityMedia;
					break;
				
				case FinWizardState.SelectKeyFile:
					nNext = FinWizardState.Passphrase;
					break;
				
				case FinWizardState.SelectSmartCard:
				case FinWizardState.Passphrase:
					// A medium holding several contacts lets the user pick a slot; with one slot
					// it is taken directly, with none a new contact is created and prefilled.
					int n = SecMedia.ContactCapacity;
					if (n > 1)
						nNext = FinWizardState.SelectContactIndex;
					else
					{
						if (n == 1)
						{
							ContactIndex = 0;
							Contact = SecMedia.ObtainContact(0);
							ContactChanged = false;
						}
						else
						{
							ContactIndex = -1;
							Contact = SecMedia.CreateContact(); // legt neuen Bankzugang an
							Contact["UserName"] = UserName;     // und belegt UserName vor
							// ContactChanged stays false here; only the later address and version
							// checks set it when they actually fill in values.
							ContactChanged = false;             // noch nicht als verändert markieren, weil noch zu prüfen
						}
						nNext = FinWizardState.SelectBankCode;
					}
					break;
				
				case FinWizardState.SelectContactIndex:
					nNext = FinWizardState.SelectBankCode;
					break;
				
				case FinWizardState.SelectBankCode:
					nNext = FinWizardState.SelectUser;
					break;
				
				case FinWizardState.SelectUser:
					// When no address question is needed, control falls through to the address
					// case so the version decision is made in the same call.
					if (_ShallDoCommAddress())
						nNext = FinWizardState.SelectCommAddress;
					else
						goto case FinWizardState.SelectCommAddress;
					break;
				
				case FinWizardState.SelectCommAddress:
					// The same fall-through pattern: skipping the version page goes straight into
					// the store and profile decision below.
					if (_ShallDoVersion())
						nNext = FinWizardState.SelectVersion;
					else
						goto case FinWizardState.SelectVersion;
					break;
				
				case FinWizardState.SelectVersion:
					// Values filled in automatically by the address and version checks are written
					// back before key exchange, and only if the medium can store contacts.
					if (ContactChanged && SecMedia != null && (SecMedia.Capabilities & FinSecurityMediaCaps.CanStoreContact) != 0)
					{
						// A store failure is ignored and the flag is cleared anyway, so the wizard
						// continues with the in-memory contact.
						try { SecMedia.StoreContact(ContactIndex, Contact); }
						catch (FinSecurityException) { }
						ContactChanged = false;
					}
					if (Contact.IsRDH)
					{
						if (_ShallDoBankKeys())
							nNext = FinWizardState.InitBankKeys;
						else if (_ShallDoUserKeys())
						{
							nNext = FinWizardState.InitUserKeys;
							// Once user keys are being submitted, going back would repeat a key
							// exchange, so the Back step is blocked.
							fNeverComeBack = true;
						}
						else
							nNext = FinWizardState.Finish;
					}
					else if (Contact.IsPinTan)
					{
						if (_ShallDoTanProc())
							nNext = FinWizardState.SelectTanProc;
						else
							nNext = FinWizardState.Finish;
					}
					else
						nNext = FinWizardState.Finish;
					break;
				
				case FinWizardState.SelectTanProc:
					nNext = FinWizardState.Finish;
					break;
				
				case FinWizardState.InitBankKeys:
					// A PIN/TAN contact only needs the bank keys, so it never goes on to user
					// keys.
					if (Contact.IsPinTan)
						nNext = FinWizardState.Finish;
					else if (_ShallDoUserKeys())
					{
						nNext = FinWizardState.InitUserKeys;
						fNeverComeBack = true;
					}
					else
						nNext = FinWizardState.Finish;
					break;

				case FinWizardState.InitUserKeys:
					nNext = FinWizardState.Finish;
					break;

				case FinWizardState.Finish:
					break;
			}

			return (int)nNext;
		}

		/// <summary>
		/// Liefert true gdw. FinWizardSelectCommAddress auszuführen ist.
		/// </summary>
		private bool _ShallDoCommAddress()
		{
			// In expert mode, or without server data from the bank directory, the user is always
			// asked for the address.
			if (ExpertMode || ServerInfo == null)
				return true;

			FinCommService nCommService = Contact.CommService;
			string sCommAddress = Contact.CommAddress;
			string sFilterFunction = Contact.FilterFunction;

			FinCommService nPreferredCommService;
			string sPreferredCommAddress;
			string sPreferredFilterFunction;
			if (Contact.IsPinTan)
			{
				// Bei PIN/TAN-Zugang nach Möglichkeit TLS/HTTP benutzen:
				nPreferredCommService = FinCommService.Https;
				sPreferredCommAddress = ServerInfo.HttpCommAddress;
				sPreferredFilterFunction = "MIM";
			}
			else
			{
				// In allen anderen Fällen TCP/IP benutzen:
				nPreferredCommService = FinCommService.TcpIp;
				sPreferredCommAddress = ServerInfo.TcpCommAddress;
				sPreferredFilterFunction = null;
			}

			// Empty service or address: if the server offers a preferred address it is set
			// silently and marked as changed; otherwise the page must ask.
			if (nCommService == FinCommService.Null || sCommAddress == null || sCommAddress == string.Empty)
			{
				// Keine Adresse eingestellt => Versuche sie vom Server zu beziehen:
				if (sPreferredCommAddress == null || sPreferredCommAddress == string.Empty)
					// Auch leeres BPD => Adresse explizit abfragen:
					return true;

				// Versuche bevorzugte Adresse einzustellen:
				Contact.SetCommService(nPreferredCommService, sPreferredCommAddress, null);
				Contact.SetFilterFunction(sPreferredFilterFunction);
				ContactChanged = true;
				return false;
			}

			if (sPreferredCommAddress == null || sPreferredCommAddress == string.Empty)
				// Keine bevorzugte Adresse vom Server angeboten => Frage einfach bestätigen:
				return false;

			// Any mismatch in service, address or filter function makes the page ask; e.g. an
			// existing TCP/IP entry on a PIN/TAN contact whose server prefers HTTPS with MIM.
			if ((nCommService != nPreferredCommService
				|| sCommAddress != sPreferredCommAddress
				|| sFilterFunction != sPreferredFilterFunction))
				// Es liegt eine bevorzugte Adresse von Server vor, die von der eingestellten
				// Adresse abweicht => Frage ab, ob stattdessen von Server bevorzugte
				// Adresse eingestellt werden soll:
				return true;

			// Die verwendete Adresse ist bereits identisch mit der bevorzugten Adresse
			// vom Server:
			return false;
		}

		/// <summary>
		/// Liefert true gdw. FinWizardSelectVersion auszuführen ist.
		/// </summary>
		private bool _ShallDoVersion()
		{
			// Outside expert mode this method never shows the page; it only fills missing versions
			// from the server data and marks the contact changed.
			if (ExpertMode || ServerInfo == null)
				return true;

			if (!Contact.HaveFinTSVersion)
			{
				Contact.FinTSVersion = ServerInfo.Version;
				ContactChanged = true;
			}

			if (!Contact.HaveSecurityProcVersion)
			{
				if (Contact.IsRDH)
					Contact.SecurityProcVersion = FinAdminUtil.ChooseRdhVersion(Contact, Contact.FinTSVersion, SecMedia, ServerInfo);
				else if (Contact.IsDDV)
					Contact.SecurityProcVersion = 1;
				// Marked changed even when the contact is neither RDH nor DDV and no version was
				// assigned.
				ContactChanged = true;
			}

			return false;
		}

		/// <summary>
		/// Liefert true gdw. FinWizardSelectTanProc auszuführen ist.
		/// </summary>
		private bool _ShallDoTanProc()
		{
			// Any selected security medium skips the TAN page; TAN methods are only chosen for
			// contacts without one.
			if (SecMedia != null)
				return false;

			if (ServerInfo == null)
				return false;

			if ((ServerInfo.Flags & Galvira.FinTS.Banks.FinBanksServerFlags.PIN2) == 0)
			{
				// PIN2-Verfahren wird von dieser Bank nicht unterstützt.
				return false;
			}

			// Candidate count = PIN1 (0 or 1) plus the server's TAN methods; e.g. PIN1 with 2 TAN
			// methods gives 3, so the user must choose.
			int n = ((ServerInfo.Flags & Galvira.FinTS.Banks.FinBanksServerFlags.PIN1) == 0) ? 0 : 1;
			n += ServerInfo.TanProcCount;
			if (n > 1)
				return true;

			// n == 0 : Server gibt weder PIN1-Verfahren noch TAN-Verfahren her:
			if (n == 0 || (ServerInfo.Flags & Galvira.FinTS.Banks.FinBanksServerFlags.PIN1) != 0)
			{
				// In beiden Fällen ist kein spezifisches TAN-Verfahren anzugeben,
				// sondern PIN1-Verfahren benutzen. Wenn n == 0 gegeben, dann sollte
				// das auch ohne Fehlermeldung für FinTS V3.0 funktionieren, denn laut
				// Spezifikation darf der Kunde ein beliebiges vom Server unterstütztes
				// Sicherheitsverfahren wählen.
				Contact.TanProcedure = null;
				return false;
			}

			// n == 1 und Server gibt das zugehörige TAN-Verfahren an:
			// Prüfe, ob TANs an diesem Zugang einzeln an Medien zugeordnet
			// werden müssen:
			FinTanProcInfo aTanProcInfo = ServerInfo.GetTanProcInfos(Contact.BankCode)[0];
			Contact.TanProcedure = aTanProcInfo.TechnicalIdentification;
			return aTanProcInfo.TanMediaNameReqd;
		}

		/// <summary>
		/// Liefert true gdw. die Kreditinstitutsschlüssel bei der Bank noch einzureichen sind.
		/// </summary>
		private bool _ShallDoBankKeys()
		{
			FinSecureKey aBankKey = Contact.GetBankKey(FinSecureKeyType.BankCipheringKey);
			FinSecureKey aBankAuthKey = Contact.GetBankKey(FinSecureKeyType.BankAuthenticationKey);

			// Bank keys must be fetched when the ciphering key is missing or inactive, its number
			// differs from the security profile version, or an existing authentication key is
			// inactive.
			if (aBankKey == null
				|| aBankKey.KeyState != FinSecureKeyState.Active
				|| aBankKey.KeyNumber != Contact.SecurityProcVersion
				|| (aBankAuthKey != null && aBankAuthKey.KeyState != FinSecureKeyState.Active))
				return true;

			return false;
		}

		/// <summary>
		/// Liefert true gdw. die Benutzerschlüssel an der Bank noch einzureichen sind.
		/// </summary>
		private bool _ShallDoUserKeys()
		{
			if (SecMedia == null)
				return false;

			if ((SecMedia.Capabilities & FinSecurityMediaCaps.CanUpdateUserKeys) == 0)
				return false;

			// 999 is passed for both numbers, as in SuggestFinTSVersion.
			FinSecureKey aUserKey = SecMedia.ObtainKey(Contact, FinSecureKeyType.UserCipheringKey, 999, 999);
			FinSecureKey aUserAuthKey = SecMedia.ObtainKey(Contact, FinSecureKeyType.UserAuthenticationKey, 999, 999);

			if (aUserKey == null || aUserKey.KeyState != FinSecureKeyState.Active
				|| aUserAuthKey == null || aUserAuthKey.KeyState != FinSecureKeyState.Active)
				return true;

			return false;
		}

		/// <summary>
		/// Liefert die am wahrscheinlichsten zu verwendende FinTS-Version ohne zu fragen.
		/// </summary>
		internal int SuggestFinTSVersion()
		{
			if (SecMedia != null)
			{
				FinSecureKey k = SecMedia.ObtainKey(Contact, FinSecureKeyType.UserCipheringKey, 999, 999);
				// A user ciphering key of at least 128 in KeyLength suggests version 300 over the
				// server's value.
				if (k != null && k.KeyLength >= 128)
					return 300;
			}
			if (ServerInfo != null)
				// Vom Server angegebene Version:
				return ServerInfo.Version;
			// Rückfall auf Version 2.2:
			return 220;
		}

		/// <summary>
		/// Liefert die am wahrscheinlichsten zu verwendende Security-Profil-Version ohne zu fragen.
		/// </summary>
		internal int SuggestSecProcVersion(int nFinTSVersion)
		{
			if (Contact.IsPinTan)
				return 0;
			if (Contact.IsDDV)
				return 1;
			if (Contact.IsRDH)
				return FinAdminUtil.ChooseRdhVersion(Contact, nFinTSVersion, SecMedia, ServerInfo);
			// 0 for PIN/TAN and for unknown contact types.
			return 0;
		}
	}


}
