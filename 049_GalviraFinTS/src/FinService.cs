using System;
using System.Text;
using System.Xml;
using Galvira.Swift;

namespace Galvira.FinTS
{
	/// <summary>
	/// Die Klasse FinService bietet eine vereinfachte Schnittstelle zur Nutzung der
	/// FinTS-Dienste einer Bank für eine einzelne Kontoverbindung.
	/// </summary>
	public class FinService : FinPersist, IDisposable
	{
		/// <summary>
		/// Erzeugt eine neue Instanz der Klasse FinService für eine bestimmte Kontoverbindung.
		/// </summary>
		/// <param name="aContact">Kommunikationsparameter für den FinTS-Server der Bank.</param>
		/// <param name="sAcctBankCode">BLZ (Bankcode) des Kontoverbindung, deren Dienste zu benutzen sind.</param>
		/// <param name="sAcctNo">Kontonummer des Kontoverbindung, deren Dienste zu benutzen sind.</param>
		/// <param name="sAcctCurrency">Währung des Kontos.</param>
		public FinService(FinContact aContact, string sAcctBankCode, string sAcctNo, string sAcctCurrency)
			: this(aContact, null, sAcctBankCode, sAcctNo, sAcctCurrency)
		{
		}

		/// <summary>
		/// Erzeugt eine neue Instanz der Klasse FinService für eine bestimmte Kontoverbindung.
		/// </summary>
		/// <param name="aDialog">Ein beendeter Online-Dialog.</param>
		/// <param name="sAcctBankCode">BLZ (Bankcode) des Kontoverbindung, deren Dienste zu benutzen sind.</param>
		/// <param name="sAcctNo">Kontonummer des Kontoverbindung, deren Dienste zu benutzen sind.</param>
		/// <param name="sAcctCurrency">Währung des Kontos.</param>
		public FinService(FinDialog aDialog, string sAcctBankCode, string sAcctNo, string sAcctCurrency)
			: this(aDialog.Contact, aDialog, sAcctBankCode, sAcctNo, sAcctCurrency)
		{
		}

		/// <summary>
		/// Erzeugt eine leere Instanz der Klasse FinService, z.B. für die De-Serialisierung.
		/// </summary>
		public FinService()
			: base("FinService")
		{
		}

		private FinService(FinContact aContact, FinDialog aDialog,
			string sAcctBankCode, string sAcctNo, string sAcctCurrency)
			: base("FinService")
		{
			if (aContact == null) {
				throw new ArgumentNullException("aContact", "FinService.ctor");
			}
			if (sAcctBankCode != null) {
				// A bank code must be exactly eight digits; null is allowed and leaves the account
				// incomplete.
				if (sAcctBankCode.Length != 8 || !FinUtil.IsDigits(sAcctBankCode)) {
					throw new ArgumentException("FinService.ctor", "sAcctBankCode");
				}
			}
			if (sAcctNo != null) {
				// Account number must be 1 to 30 characters when given.
				if (sAcctNo == "" || sAcctNo.Length > 30) {
					throw new ArgumentException("FinService.ctor", "sAcctNo");
				}
			}
			if (sAcctCurrency != null) {
				// Currency must be three upper-case ASCII letters, e.g. EUR.
				if (sAcctCurrency.Length != 3 || !FinUtil.IsUpperAscii(sAcctCurrency)) {
					throw new ArgumentException("FinService.ctor", "sAcctCurrency");
				}
			}

			m_aContact      = aContact;
			m_sAcctBankCode = sAcctBankCode;
			m_sAcctNo       = sAcctNo;
			m_sAcctCurrency = sAcctCurrency;
			m_aAcctInfo     = _FindAcctInfo();
			m_aDialog       = aDialog;
			if (aDialog != null) {
				m_sDialogID = m_aDialog.DialogID;
				m_sCustID   = m_aDialog.CustID;
			}
			m_aMonitorTraceEventHandler = new FinMonitorTraceEventHandler(_OnTrace);
			// The handler is kept so Dispose can detach it; otherwise the singleton monitor would
			// keep this instance alive.
			FinMonitor.Singleton.MonitorTraceEvent += m_aMonitorTraceEventHandler;
		}

		/// <summary>
		/// Gibt die von der Instanz der Klasse FinService alloziierten Ressourcen frei.
		/// </summary>
		public void Dispose()
		{
			// The dialog is disposed before the contact is cleared, because disposing it releases
			// the contact.
			_DisposeDialog();
			m_aContact = null;
			if (m_aMonitorTraceEventHandler != null) {
				FinMonitor.Singleton.MonitorTraceEvent -= m_aMonitorTraceEventHandler;
				m_aMonitorTraceEventHandler = null;
			}
		}

		/// <summary>
		/// Ruft die Kommunikationsparameter für den FinTS-Server der Bank ab.
		/// </summary>
		public FinContact Contact
		{
			get {
				return m_aContact;
			}
		}

		/// <summary>
		/// Ruft den (optionalen) offenen Online-Dialog ab.
		/// </summary>
		public FinDialog Dialog
		{
			get {
				return m_aDialog;
			}
		}

		/// <summary>
		/// Die Dialog-ID des (optionalen) offenen Online-Dialogs.
		/// </summary>
		public string DialogID
		{
			get {
				return m_sDialogID;
			}
		}

		/// <summary>
		/// Die Kunden-ID des (optionalen) offenen Online-Dialogs.
		/// </summary>
		public string CustID
		{
			get {
				return m_sCustID;
			}
		}

		/// <summary>
		/// Ruft die BLZ (Bankcode) der Kontoverbindung ab.
		/// </summary>
		public string AcctBankCode
		{
			get {
				return m_sAcctBankCode;
			}
		}

		/// <summary>
		/// Ruft die Kontonummer der Kontoverbindung ab.
		/// </summary>
		public string AcctNo
		{
			get {
				return m_sAcctNo;
			}
		}

		/// <summary>
		/// Ruft die Währung des Kontos ab.
		/// </summary>
		public string AcctCurrency
		{
			get {
				return m_sAcctCurrency;
			}
		}

		/// <summary>
		/// Ändert die Kontoverbindung.
		/// </summary>
		/// <param name="sAcctBankCode">BLZ (Bankcode) der neuen Kontoverbindung.</param>
		/// <param name="sAcctNo">Kontonummer der neuen Kontoverbindung.</param>
		/// <param name="sAcctCurrency">Währung des neuen Kontos.</param>
		public void ChangeAcct(string sAcctBankCode, string sAcctNo, string sAcctCurrency)
		{
			// The new values are not checked like in the constructor.
			m_sAcctBankCode = sAcctBankCode;
			m_sAcctNo = sAcctNo;
			m_sAcctCurrency = sAcctCurrency;
			m_aAcctInfo = _FindAcctInfo();
		}

		/// <summary>
		/// Gibt die FinTS-Kontonummer zurück.
		/// </summary>
		/// <returns>Die FinTS-Kontonummer.</returns>
		public FinAcct GetAcct()
		{
			FinAcct aAcct = null;
			// Without account information from the user parameters, an account is built only when
			// bank code, number and currency are all set; otherwise null.
			if (m_aAcctInfo == null) {
				if (m_sAcctNo != null && m_sAcctBankCode != null && m_sAcctCurrency != null) {
					aAcct = new FinAcct(m_sAcctNo, m_aContact.CountryCode, m_sAcctBankCode);
					aAcct.Currency = m_sAcctCurrency;
				}
			}
			else {
				aAcct = m_aAcctInfo.Acct;
			}
			return aAcct;
		}

		/// <summary>
		/// Der Name des Produkts ("Programmausschrift") zur Anmeldung beim Bankserver.
		/// </summary>
		public string ProductName
		{
			get {
				return m_sProductName;
			}
			set {
				if (value.Length > 25) {
					throw new ArgumentException();
				}
				m_sProductName = value;
			}
		}

		/// <summary>
		/// Die Version des Produkts ("Programmausschrift") zur Anmeldung beim Bankserver.
		/// </summary>
		public string ProductVersion
		{
			get {
				return m_sProductVersion;
			}
			set {
				if (value.Length > 5) {
					throw new ArgumentException();
				}
				m_sProductVersion = value;
			}
		}

		/// <summary>
		/// Gibt den gesammelten Informationstext zurück.
		/// Der Informationstext besteht aus Datenelementen einer Rückmeldung der Bank an den Benutzer.
		/// </summary>
		public string Docket
		{
			get {
				return m_sbDocket.ToString();
			}
		}

		/// <summary>
		/// Löscht den Informationstext, der durch Rückmeldungen der Bank an den Benutzer gesammelt wurde.
		/// </summary>
		public void ClearDocket()
		{
			m_sbDocket.Length = 0;
		}

		/// <summary>
		/// Die gesammelten Debug-Informationen für Dialoge (Zeichenketten).
		/// </summary>
		public string Trace
		{
			get {
				return m_sbTrace.ToString();
			}
		}

		/// <summary>
		/// Löscht die gesammelten Debug-Informationen für Dialoge (Zeichenketten).
		/// </summary>
		public void ClearTrace()
		{
			m_sbTrace.Length = 0;
		}

		/// <summary>
		/// Gibt an, ob der Client mit dem Bankserver synchronisiert ist.
		/// </summary>
		public bool IsSynchronized
		{
			get {
				return m_aContact.IsSynchronised;
			}
		}

		/// <summary>
		/// Synchronisiert die lokale Kundensystem-ID mit dem Bankserver.
		/// </summary>
		public bool Synchronize(string sPIN)
		{
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (m_aDialog != null) {
				throw new InvalidOperationException("FinService.Synchronize");
			}

			// The dialog exists only for this synchronisation and is always disposed before
			// returning.
			m_aDialog = _CreateDialog(sPIN);
			if (m_aDialog == null) {
				return false;
			}
			bool fSuccess = false;
			try {
				// Resetting the customer system ID makes the loop in _BeginDialog start with a
				// SyncCustSysID pass.
				m_aContact.ResetCustSysID();
				fSuccess = _BeginDialog(sPIN, null);
				_TermDialog();
			}
			catch (Exception aException) {
				_AppendDocket("IKSYN", 9000, aException.Message);
				_AppendTrace(aException.ToString());
				fSuccess = false;
			}
			_DisposeDialog();

			return fSuccess;
		}

		/// <summary>
		/// Öffnet einen FinTS-Online-Banking-Dialog.
		/// </summary>
		/// <returns>true, falls der Dialog geöffnet wurde.</returns>
		public bool LogOn(string sPIN)
		{
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (m_aDialog != null) {
				throw new InvalidOperationException("FinService.LogOn");
			}

			// LogOn keeps the dialog open on success; it must be ended with LogOff or Dispose.
			m_aDialog = _CreateDialog(sPIN);
			if (m_aDialog == null) {
				return false;
			}
			bool fSuccess = false;
			// Uses the customer ID from the account information in the user parameters, or null
			// when the account is not known there.
			string sCustID = _GetCustID();
			try {
				fSuccess = _BeginDialog(sPIN, sCustID);
			}
			catch (Exception aException) {
				_AppendDocket("IKINI", 9000, aException.Message);
				_AppendTrace(aException.ToString());
				fSuccess = false;
			}
			if (!fSuccess) {
				_DisposeDialog();
			}
			return fSuccess;
		}

		/// <summary>
		/// Beendet den aktuellen FinTS-Online-Banking-Dialog.
		/// </summary>
		public void LogOff()
		{
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (m_aDialog == null) {
				return;
			}
			try {
				_TermDialog();
			}
			catch (Exception aException) {
				_AppendTrace(aException.ToString());
			}
			_DisposeDialog();
		}

		/// <summary>
		/// Gibt an, ob ein FinTS-Online-Banking-Dialog geöffnet ist.
		/// </summary>
		public bool Online
		{
			get {
				return
					m_aDialog != null &&
					m_aDialog.State == FinDialogState.Online;
			}
		}

		/// <summary>
		/// Die vom Nutzer und vom Bankserver unterstützten TAN-Verfahrensparameter.
		/// </summary>
		public FinTanProcessParameters TanProcess
		{
			get {
				if (m_aDialog == null) {
					return null;
				}
				return m_aDialog.TanProcess;
			}
		}

		/// <summary>
		/// Die Challenge-Daten, die vom Bankserver als Teil einer Rückmeldung gesendet wurden.
		/// </summary>
		public FinChallengeInfo ChallengeInfo
		{
			get {
				return m_aChallengeInfo;
			}
		}

		/// <summary>
		/// Die TAN-Medien, die vom Bankserver als Teil einer Rückmeldung gesendet wurden.
		/// </summary>
		public FinTanMedia[] TanMedias
		{
			get {
				return m_vTanMedias;
			}
		}

		/// <summary>
		/// Die letzte Nachricht, die der Bankserver zurückgesendet hat
		/// (für eigene Zwecke in FinService nicht genutzt).
		/// </summary>
		public FinMessage LastMessage
		{
			get {
				return m_aLastMessage;
			}
		}

		/// <summary>
		/// Gibt an, ob der Bankserver der Kontoverbindung den Auftrag unterstützt.
		/// </summary>
		/// <param name="aBuilder">Der für den Auftrag passende Auftragsbuilder.
		/// Da der Builder auch für die Serialisierung benötigt wird, muss er
		/// vom aufrufenden Code erzeugt werden.
		/// </param>
		/// <returns>true falls der Auftrag vom Bankserver unterstützt wird.</returns>
		public bool IsSupported(FinOrderBuilder aBuilder)
		{
			if (aBuilder == null) {
				throw new ArgumentNullException();
			}
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (m_aContact != aBuilder.Contact) {
				throw new InvalidOperationException("FinService.IsSupported");
			}
			if (!aBuilder.IsSupported) {
				return false;
			}
			// Without account information every order the bank supports is assumed allowed.
			if (m_aAcctInfo == null) {
				return true;
			}
			return m_aAcctInfo.IsAllowed(aBuilder.OrderSegmentType);
		}

		/// <summary>
		/// Bereitet einen Auftrag für den Abruf der zum Konto gehörenden Guthabensaldeninformationen (Balance) vor.
		/// </summary>
		/// <param name="fAllAcct">true falls die Guthabensalden aller FinTS-Kontoverbindungen der angegebene BLZ
		/// des eigenen Kunden-Login abzurufen sind, sonst false für eine einzelne Kontoverbindung.</param>
		/// <returns>Kontoverbindung/Balance Objekt.</returns>
		public FinAcctBal CreateBalance(bool fAllAcct)
		{
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (m_aDialog == null) {
				throw new InvalidOperationException("FinService.GetBalance");
			}

			FinAcct aAcct = GetAcct();
			FinAcctBalBuilder builder = new FinAcctBalBuilder(m_aContact);
			return builder.Build(aAcct, fAllAcct);
		}

		/// <summary>
		/// Ruft die zum Konto gehörenden Guthabensaldeninformationen (Balance) ab.
		/// </summary>
		/// <param name="fAllAcct">true falls die Guthabensalden aller FinTS-Kontoverbindungen der angegebene BLZ
		/// des eigenen Kunden-Login abzurufen sind, sonst false für eine einzelne Kontoverbindung.</param>
		/// <returns>Kontoverbindung/Balance Objekt.</returns>
		public FinAcctBal GetBalance(bool fAllAcct)
		{
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (m_aDialog == null) {
				throw new InvalidOperationException("FinService.GetBalance");
			}
			FinAcctBal aBal = CreateBalance(fAllAcct);
			if (_SendOrder(aBal) != FinServiceResult.Success) {
				return null;
			}
			return aBal;
		}

		/// <summary>
		/// Bereitet einen Auftrag für den Abruf des MT940-Kontoauszugs (E-Statement) ab einem bestimmten Datum vor.
		/// </summary>
		/// <param name="tFromDate">Datum des aufzugeben Startdatum des Datenabrufs.</param>
		/// <returns>Einen Auftrag für Kontoinformationen mit Umsätzen eines Zeitraums.</returns>
		public FinAcctMvmtsSpecifiedPeriod CreateDownloadStatement(SwiftDate tFromDate)
		{
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (m_aDialog == null) {
				throw new InvalidOperationException("FinService.DownloadStatement");
			}
			FinAcct aAcct = GetAcct();
			FinAcctMvmtsSpecifiedPeriodBuilder builder = new FinAcctMvmtsSpecifiedPeriodBuilder(m_aContact);
			return builder.Build(aAcct, false, tFromDate, SwiftDate.NullDate, 0, null);
		}

		/// <summary>
		/// Lädt den MT940-Kontoauszug (E-Statement) zum Konto ab einem bestimmten Datum herunter.
		/// </summary>
		/// <param name="tFromDate">Datum des aufzugeben Startdatum des Datenabrufs.</param>
		/// <returns>Kontoinformationen mit Umsätzen eines Zeitraums.</returns>
		public FinAcctMvmtsSpecifiedPeriod DownloadStatement(SwiftDate tFromDate)
		{
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (m_aDialog == null) {
				throw new InvalidOperationException("FinService.DownloadStatement");
			}
			FinAcctMvmtsSpecifiedPeriod aMvmts = CreateDownloadStatement(tFromDate);
			if (_SendOrder(aMvmts) != FinServiceResult.Success) {
				return null;
			}
			return aMvmts;
		}

		/// <summary>
		/// Stellt einen Auftrag für den Server im Rahmen des PIN/TAN-Mechanismus.
		/// Die Methode besorgt die Challenge des Servers, ggf. das Erzeugen der TAN-
		/// und des TAN-Images. Stellt der Server keinen PIN/TAN-Mechanismus zur Verfügung,
		/// wird der Auftrag direkt gestellt. In diesem Fall entfällt der Aufruf der Methode
		/// FinService::SendTan.
		/// </summary>
		/// <param name="aOrder">Auftrag.</param>
		/// <returns>Rückgabewert.</returns>
		public FinServiceResult SendOrder(FinOrder aOrder)
		{
			if (m_aContact == null) {
				throw new ObjectDisposedException("FinService");
			}
			if (aOrder == null) {
				throw new ArgumentNullException("aOrder", "SendOrder");
			}
			if (m_aDialog == null) {
				throw new InvalidOperationException("FinService.SendOrder");
			}

			FinServiceResult aResult = FinServiceResult.Fatal;
			bool fTanRequired = false;
			// Challenge and TAN state from an earlier order are cleared so a new order never
			// reuses them.
			m_aTanInfo = null;
			m_aChallengeInfo = null;
			m_aPendingOrder = null;
			// Under PIN/TAN the bank parameters decide per order type: a negative value means not
			// supported, zero means no TAN, positive means a TAN is needed.
			if (m_aContact.IsPinTan) {
				int nResult = m_aContact.BPD.TanRequired(aOrder.OrderType);
				if (nResult < 0) {
					throw new NotSupportedException(
						"PIN/TAN-Verfahren für Auftragstyp nicht unterstützt!"
						);
				}
				fTanRequired = nResult > 0;
			}
			try {
				if (fTanRequired) {
					if (m_aDialog.TanProcess != null) {
						// When the bank requires a TAN medium name and none is set, it is only
						// looked up automatically if exactly one medium is returned.
						if (m_aDialog.TanProcess.TanMediaNameReqd &&
								String.IsNullOrEmpty(m_aContact.TanMediaName) &&
								!_ChooseTanMedia()) {
							aResult = FinServiceResult.NeedTanMediaName;
						}
						else {
							aResult = _SendOrderForIndexedTan(aOrder);
						}
					}
					else {
						aResult = FinServiceResult.NeedTan;
					}
				}
				else {
					aResult = _SendOrder(aOrder);
				}
			}
			catch (Exception aException) {
				_AppendTrace(aException.ToString());
				aResult = FinServiceResult.Fatal;
			}
			// Only a NeedTan result keeps the order, so that SendTan(string) can complete it;
			// every other result leaves no pending order.
			if (aResult == FinServiceResult.NeedTan) {
				m_aPendingOrder = aOrder;
			}
			return aResult;
		}

		/// <summary>
		/// Sendet ein TAN im Rahmen de PIN/TAN-Mechanismus an den Server. Diese
		/// Funktion wird  nur aufgerufen, wenn der Aufruf von FinService:SendOrder()
		/// FinServiceResult::NeedTAN ergab. Die TAN kann von Hand eingegeben oder per
		/// Lesegerät erzeugt worden sein.
		/// </summary>
		/// <param name="sTan">TAN.</param>
		/// <returns>Rückgabewert.</returns>
		public FinServiceResult SendTan(string sTan)
		{
			// Needs a preceding SendOrder that returned NeedTan; the pending order is cleared
			// after one attempt, whatever the result.
			if (m_aPendingOrder == null) {
				throw new InvalidOperationException();
			}
			FinServiceResult aResult = SendTan(m_aPendingOrder, sTan);
			m_aPendingOrder = null;
			return aResult;
		}

		/// <summary>
		/// Completes an order with a TAN. In process 1 the order itself is sent with the TAN; in
		/// process 2 a TAN segment built from the stored TAN info is sent instead of the order.
		/// </summary>
		public FinServiceResult SendTan(FinOrder aOrder, string sTan)
		{
			if (sTan == null) {
				throw new ArgumentNullException();
			}
			if (sTan == "") {
				throw new ArgumentException();
			}
			FinMessage aResponse = null;
			if (m_aDialog.TanProcess != null) {
				if (m_aDialog.TanProcess.TanProcess == 1) {
					aResponse = m_aDialog.ExecuteOrder(aOrder, sTan);
				}
				else if (m_aDialog.TanProcess.TanProcess == 2) {
					FinTan aTan = m_aContact.TanBuilder.Build(m_aDialog.TanProcess, aOrder, 2, m_aTanInfo, false);
					aResponse = m_aDialog.ExecuteOrder(aTan, sTan);
				}
				else {
					throw new NotSupportedException("TAN-Prozessvariante nicht unterstützt!");
				}
			}
			else {
				aResponse = m_aDialog.ExecuteOrder(aOrder, sTan);
			}
			_AppendMessageResponse(aResponse);

			// Any bank response without success maps to Error; details end up in the docket.
			if (!aResponse.Success) {
				return FinServiceResult.Error;
			}
			return FinServiceResult.Success;
		}

		private FinAcctInfo _FindAcctInfo()
		{
			if (m_aContact.UPD != null && m_sAcctNo != null) {
				return m_aContact.UPD.FindAccount(m_sAcctBankCode, m_sAcctNo, m_sAcctCurrency, FinAcctTypeClass.Giro);
			}
			return null;
		}

		/// <summary>
		/// Returns null if authentication of the security medium fails or an exception occurs; the
		/// reason is then in the docket.
		/// </summary>
		private FinDialog _CreateDialog(string sPIN)
		{
			FinDialog aDialog = null;
			try {
				// Authentifizierung nur für Sicherheitsmedien:
				if (m_aContact.SecurityMediaType != FinSecurityMediaType.None &&
						(m_aContact.SecurityMedia == null ||
						 m_aContact.SecurityMedia.State != FinSecurityMediaState.Authenticated)) {
					FinAuthenticateResult aResult;
					// Ruft die FinTS-Credential-Form auf:
					if (sPIN == null) {
						Galvira.FinTS.Online.FinCredentialManager aCredentialManager = new Galvira.FinTS.Online.FinCredentialManager(
							new Galvira.FinTS.Forms.FinCredentialForm(null));
						aResult = aCredentialManager.AuthenticateContact(m_aContact);
					}
					else {
						aResult = m_aContact.Authenticate(sPIN);
					}
					if (aResult != FinAuthenticateResult.Success) {
						_AppendDocket("IKINI", 9400, Galvira.FinTS.Online.FinOnlineBanking.GetAuthenticateResultMessage(
							aResult, m_aContact.SecurityMediaType));
						return null;
					}
				}

				aDialog = new FinDialog(m_aContact);
				if (m_sProductName != null) {
					aDialog.ProductName = m_sProductName;
				}
				if (m_sProductVersion != null) {
					aDialog.ProductVersion = m_sProductVersion;
				}
			}
			catch (Exception aException) {
				_AppendDocket("IKINI", 9000, aException.Message);
				_AppendTrace(aException.ToString());
			}
			return aDialog;
		}

		private bool _BeginDialog(string sPIN, string sCustID)
		{
			// Der optionale PIN-Parameter darf bei Chipkarten nicht verwendet werden.
			string sPin = null;
			// Without a security medium the PIN is mandatory; with one, any given PIN is not sent
			// in the dialog.
			if (m_aContact.SecurityMediaType == FinSecurityMediaType.None) {
				if (sPIN == null) {
					throw new ArgumentNullException("sPIN", "FinService._BeginDialog");
				}
				sPin = sPIN;
			}

			// Up to five init attempts; each failed pass ends the dialog, may adjust contact state
			// and retries. Setting n to 0 stops the loop after the current pass.
			bool fOnline = false;
			FinDialogType nDialogType = FinDialogType.None;
			int n = 5;
			while (n-- > 0) {
				nDialogType = m_aContact.NeedCustSysID ? FinDialogType.SyncCustSysID : FinDialogType.Standard;
				FinMessageResult nDialogResult = _InitDialog(nDialogType |
					FinDialogType.RefreshBPD | FinDialogType.RefreshUPD, sCustID, sPin);
				// Only a Standard dialog that succeeds counts as online; a successful SyncCustSysID
				// pass only fetches the customer system ID and is then ended.
				if (nDialogType == FinDialogType.Standard && nDialogResult == FinMessageResult.Success) {
					fOnline = true;
					break;
				}
				_TermDialog();
				switch (nDialogResult) {
				// After a successful SyncCustSysID the contact should no longer need a system ID,
				// so the next pass runs as Standard; if it still needs one, retrying would not
				// help.
				case FinMessageResult.Success:
					if (!m_aContact.NeedCustSysID) {
						continue;
					}
					n = 0;
					break;
				case FinMessageResult.MustChangePin:
					n = 0;
					break;
				// The bank assigned a new user ID; the values were taken from the last response in
				// _InitDialog and are used on the next pass.
				case FinMessageResult.NewUserID:
					m_aContact.UserID = m_sNewUserID;
					m_aContact.DefaultCustID = m_sNewDefaultCustID;
					break;
				// The chosen TAN process was rejected; retry with another allowed security
				// function, or stop if none is left.
				case FinMessageResult.ErrorTanProcess:
					if (!_ChooseTanProc()) {
						n = 0;
					}
					break;
				case FinMessageResult.ErrorCustSysID:
				case FinMessageResult.ErrorSignatureID:
					m_aContact.ResetCustSysID();
					break;
				// Toggles the process preparation version between 2 and 3 and stores it on the
				// contact, e.g. 2 becomes 3 and any other value becomes 2.
				case FinMessageResult.ErrorProcPrepVersion:
					int nProcPrepVersion = m_aDialog.ProcPreparationVersion == 2 ?
						3 : 2;
					m_aDialog.ProcPreparationVersion = nProcPrepVersion;
					m_aContact["ProcPreparationVersion"] = nProcPrepVersion.ToString();
					break;
				case FinMessageResult.ErrorPin:
					n = 0;
					break;
				// A failed Standard dialog with a non-zero system status may stem from a stale
				// customer system ID, so it is reset and the loop retries once more.
				case FinMessageResult.Error:
					if (nDialogType == FinDialogType.Standard && m_aContact.CustSysStat != 0) {
						m_aContact.ResetCustSysID();
					}
					else {
						n = 0;
					}
					break;
				default:
					break;
				}
			}

			// Bankmitteilungen herauslesen:
			if (fOnline) {
				// Bank notices: element 2 goes to the docket with code 1000, element 3 with code
				// 1001; empty elements are skipped.
				foreach (FinSegment aSegment in m_aDialog.BankNotices) {
					string s = aSegment.GetStringElement(2, 1);
					string t = aSegment.GetStringElement(3, 1);
					if (s != null && s.Length > 0) {
						_AppendDocket("HIKIM", 1000, s);
					}
					if (t != null && t.Length > 0) {
						_AppendDocket("HIKIM", 1001, t);
					}
				}

				// SEPA-Kontoinformationen abholen, falls noch nicht alle vorliegen:
				if (m_aContact.UPD != null && !m_aContact.UPD.HaveAllSepaInfos) {
					FinSepaAcctInfoBuilder aBuilder = m_aContact.SepaAcctInfoBuilder;
					if (aBuilder != null && aBuilder.IsSupported) {
						FinSepaAcctInfo aSepaAcctInfo = aBuilder.Build(null, 0, null);
						_SendOrder(aSepaAcctInfo);
					}
				}
			}

			// The user parameters may have been refreshed during sign-on, so the account
			// information is looked up again.
			m_aAcctInfo = _FindAcctInfo();
			return fOnline;
		}

		private FinMessageResult _InitDialog(FinDialogType nDialogType, string sCustID, string sOnlinePIN)
		{
			FinMessage aResponse = m_aDialog.InitDialog(nDialogType, sCustID, sOnlinePIN, null);
			_AppendMessageResponse(aResponse);
			m_sDialogID = m_aDialog.DialogID;
			m_sCustID = m_aDialog.CustID;
			m_sNewUserID = aResponse.NewUserID;
			m_sNewDefaultCustID = aResponse.NewDefaultCustID;
			return aResponse.EvaluateMessageResult();
		}

		private FinServiceResult _SendOrder(FinOrder aOrder)
		{
			FinMessage aResponse = m_aDialog.ExecuteOrder(aOrder, null);
			_AppendMessageResponse(aResponse);
			if (!aResponse.Success) {
				return FinServiceResult.Error;
			}
			return FinServiceResult.Success;
		}

		/// <summary>
		/// First step of the two-step TAN flow: obtains the challenge and returns NeedTan only when
		/// the bank sent one; all other outcomes give Error or Fatal.
		/// </summary>
		private FinServiceResult _SendOrderForIndexedTan(FinOrder aOrder)
		{
			FinMessage aResponse = null;
			m_aTanInfo = new FinTanInfo();
			m_aChallengeInfo = null;
			FinTanProcessParameters aTanProc = m_aDialog.TanProcess;
			if (aTanProc.TanMediaNameReqd) {
				string sTanMediaName = m_aContact.TanMediaName;
				// With several active TAN media the bank cannot choose one, so a missing name is
				// fatal; with at most one medium the name may stay empty.
				if (aTanProc.ActiveTanMediaCount > 1 && String.IsNullOrEmpty(sTanMediaName)) {
					_AppendTrace("Failed to determine required TanMediaName!");
					return FinServiceResult.Fatal;
				}
				m_aTanInfo.TanMediaName = sTanMediaName;
			}
			if (aTanProc.TanProcess == 1) {
				FinTan aTan = m_aContact.TanBuilder.Build(aTanProc, aOrder, 1, m_aTanInfo, false);
				aResponse = m_aDialog.ExecuteOrder(aTan, null);
				_AppendMessageResponse(aResponse);
				m_aChallengeInfo = aTan.ChallengeInfo;
				if (aTan.Success && m_aChallengeInfo != null) {
					return FinServiceResult.NeedTan;
				}
			}
			else if (aTanProc.TanProcess == 2) {
				// Process 2 sends the order together with the TAN info; the challenge comes back
				// through the out parameter.
				aResponse = m_aDialog.ExecuteOrderWithTanInfo(aOrder, ref m_aTanInfo, out m_aChallengeInfo);
				_AppendMessageResponse(aResponse);
				if (aResponse.Success && m_aChallengeInfo != null) {
					return FinServiceResult.NeedTan;
				}
			}
			else {
				throw new NotSupportedException("TAN-Prozessvariante nicht unterstützt!");
			}
			return FinServiceResult.Error;
		}

		/// <summary>
		/// A regular end message is only sent when online and the contact either needs no system ID
		/// or already has one; otherwise the dialog is just cancelled locally.
		/// </summary>
		private void _TermDialog()
		{
			if (m_aDialog.State == FinDialogState.Online) {
				if (m_aDialog.Contact.CustSysStat == 0 || m_aDialog.Contact.CustSysID != null) {
					m_aDialog.TermDialog();
				}
				else {
					_CancelDialog();
				}
			}
			else {
				_CancelDialog();
			}
		}

		private void _CancelDialog()
		{
			m_aDialog.CancelDialog();
		}

		/// <summary>
		/// Also used after every failed or finished sign-on; the contact is released even when no
		/// dialog exists.
		/// </summary>
		private void _DisposeDialog()
		{
			if (m_aDialog != null) {
				m_aDialog.CancelDialog();
				m_aDialog.Dispose();
				m_aDialog = null;
			}
			if (m_aContact != null) {
				m_aContact.Release();
			}
		}

		/// <summary>
		/// Wählt aus den erlaubten TAN-Verfahren das zur Sicherheitsfunktion des
		/// Kontakts passende aus, sonst das erste.
		/// </summary>
		/// <remarks>
		/// Gibt false zurück, falls keine erlaubten TAN-Verfahren vorliegen.
		/// </remarks>
		private bool _ChooseTanProc()
		{
			FinTanProcInfo[] aTanProcInfo = FinTanProcInfo.GetAllowedTanProcs(m_aContact);
			if (aTanProcInfo == null || aTanProcInfo.Length == 0) {
				return false;
			}

			FinTanProcInfo aSelectedProc = aTanProcInfo[0];
			int nSecurityFunction = m_aContact.SecurityFunction;
			// Only searches for a matching process when the contact's security function differs
			// from the dialog's; otherwise the first allowed process is used.
			if (nSecurityFunction != m_aDialog.SecurityFunction) {
				foreach (FinTanProcInfo aTanProc in aTanProcInfo) {
					if (aTanProc.SecurityFunction == nSecurityFunction) {
						aSelectedProc = aTanProc;
						break;
					}
				}
			}

			m_aContact.SecurityFunction = aSelectedProc.SecurityFunction;
			return true;
		}

		/// <summary>
		/// Returns true only when the bank lists exactly one TAN medium, which then becomes the
		/// contact's medium; the list is kept in TanMedias either way.
		/// </summary>
		private bool _ChooseTanMedia()
		{
			FinTanMediaListBuilder aTanMediaListBuilder = new FinTanMediaListBuilder(m_aContact);
			if (aTanMediaListBuilder.IsSupported) {
				var aTanMedias = aTanMediaListBuilder.Build(
					FinTanMediaType.All, m_aDialog.TanProcess.GetTanMediaClass());
				_SendOrder(aTanMedias);
				m_vTanMedias = aTanMedias.TanMedias;
				if (m_vTanMedias != null && m_vTanMedias.Length == 1) {
					FinTanMedia aTanMedia = m_vTanMedias[0];
					m_aContact.TanMediaName = aTanMedia.TanMediaName;
					return true;
				}
			}
			return false;
		}

		private void _AppendMessageResponse(FinMessage aMessage)
		{
			m_aLastMessage = aMessage;
			FinStatusSegment aStatusSegment = aMessage.StatusSegment;
			if (aStatusSegment != null) {
				foreach (FinStatus aStatus in aStatusSegment) {
					// These status codes are left out of the docket; all others from the
					// message-level status segment are recorded.
					switch (aStatus.Code) {
					case 1060:
					case 3060:
					case 9050:
						break;
					default:
						_AppendDocket("HIRMG", aStatus);
						break;
					}
				}
			}
			foreach (FinStatusSegment aOrphanStatusSegment in aMessage.OrphanStatusSegments) {
				_AppendStatusSegment(aOrphanStatusSegment, "IIRMG", 0);
			}
			foreach (FinOrder aResponse in aMessage.Orders) {
				if (aResponse.StatusSegment != null) {
					_AppendStatusSegment(aResponse.StatusSegment, aResponse.OrderType, aResponse.StatusThreshold);
				}
			}
		}

		private void _AppendStatusSegment(FinStatusSegment aStatusSegment, string sOrderType, int nThreshold)
		{
			foreach (FinStatus aStatus in aStatusSegment) {
				int nCode = aStatus.Code;
				// Status 3050 on HKVVB is not recorded; other codes of an order are recorded only
				// from its status threshold upward.
				if (sOrderType == "HKVVB" && nCode == 3050) {
					continue;
				}
				if (nCode >= nThreshold) {
					_AppendDocket(sOrderType, aStatus);
				}
			}
		}

		private string _GetCustID()
		{
			if (m_aAcctInfo == null) {
				return null;
			}
			return m_aAcctInfo.CustID;
		}

		/// <summary>
		/// Nimmt ein FinMonitorTraceEventArgs aus dem FinMonitor entgegen.
		/// </summary>
		/// <param name="aSender">Absender - nicht verwendet.</param>
		/// <param name="aEventArgs">Empfangene Daten.</param>
		private void _OnTrace(object aSender, FinMonitorTraceEventArgs aEventArgs)
		{
			_AppendTrace(aEventArgs.TraceText);
		}

		private void _AppendTrace(string sMessage)
		{
			m_sbTrace.Append(sMessage);
			m_sbTrace.Append(Environment.NewLine);
		}

		private void _AppendDocket(string sSource, FinStatus aStatus)
		{
			string sReply = aStatus.ToString();
			// Drops the first five characters of the status text, so the text must be at least
			// five characters long.
			_AppendDocket(sSource, aStatus.Code, sReply.Substring(5)); // Kurzform
		}

		private void _AppendDocket(string sSource, int nCode, string sMessage)
		{
			// One docket line per entry, e.g. source HIRMG, code 30 and text "ok" give
			// HIRMG;0030;"ok".
			string s = string.Format("{0};{1:D4};\"{2}\"",
				sSource, nCode, sMessage);
			m_sbDocket.Append(s);
			m_sbDocket.Append(Environment.NewLine);
			_AppendTrace(s);
		}

		/// <summary>
		/// Serialisiert diese Instanz von FinService nach XML.
		/// </summary>
		/// <param name="aXmlWriter">Der XML-Schreiber.</param>
		public override void WriteXml(XmlWriter aXmlWriter)
		{
			// An open dialog is written instead of the contact; ReadXml then takes the contact
			// from the dialog.
			if (m_aDialog != null) {
				aXmlWriter.WriteStartElement("FinDialog");
				m_aDialog.WriteXml(aXmlWriter);
				aXmlWriter.WriteEndElement();
			}
			else {
				aXmlWriter.WriteStartElement("FinContact");
				m_aContact.WriteXml(aXmlWriter);
				aXmlWriter.WriteEndElement();
			}

			WriteXmlElement(aXmlWriter, "AcctBankCode", m_sAcctBankCode);
			WriteXmlElement(aXmlWriter, "AcctNo", m_sAcctNo);
			WriteXmlElement(aXmlWriter, "AcctCurrency", m_sAcctCurrency);
			WriteXmlElement(aXmlWriter, "ProductName", m_sProductName);
			WriteXmlElement(aXmlWriter, "ProductVersion", m_sProductVersion);
			// TAN info is written so a two-step order can be completed after restoring.
			if (m_aTanInfo != null) {
				aXmlWriter.WriteStartElement("FinTanInfo");
				m_aTanInfo.WriteXml(aXmlWriter);
				aXmlWriter.WriteEndElement();
			}
		}

		/// <summary>
		/// De-Serialisiert den aktuellen Knoten aus XML heraus.
		/// </summary>
		/// <param name="aXmlReader">Der XML-Reader.</param>
		public override void ReadXml(XmlReader aXmlReader)
		{
			if (aXmlReader.IsStartElement("FinDialog")) {
				m_aDialog = new FinDialog();
				aXmlReader.ReadStartElement();
				m_aDialog.ReadXml(aXmlReader);
				aXmlReader.ReadEndElement();
				m_aContact = m_aDialog.Contact;
				m_sDialogID = m_aDialog.DialogID;
				m_sCustID = m_aDialog.CustID;
			}
			else {
				m_aContact = new FinContact();
				aXmlReader.ReadStartElement("FinContact");
				m_aContact.ReadXml(aXmlReader);
				aXmlReader.ReadEndElement();
				m_aDialog = null;
				m_sDialogID = null;
				m_sCustID = null;
			}

			m_sAcctBankCode = ReadXmlElement(aXmlReader, "AcctBankCode");
			m_sAcctNo = ReadXmlElement(aXmlReader, "AcctNo");
			m_sAcctCurrency = ReadXmlElement(aXmlReader, "AcctCurrency");
			m_aAcctInfo = _FindAcctInfo();
			m_sProductName = ReadXmlElement(aXmlReader, "ProductName");
			m_sProductVersion = ReadXmlElement(aXmlReader, "ProductVersion");
			if (aXmlReader.IsStartElement("FinTanInfo")) {
				m_aTanInfo = new FinTanInfo();
				aXmlReader.ReadStartElement();
				m_aTanInfo.ReadXml(aXmlReader);
				aXmlReader.ReadEndElement();
			}
			else {
				m_aTanInfo = null;
			}
			//
			// Andere Datenelemente (nicht serialisiert):
			//
			m_aChallengeInfo = null;
			m_vTanMedias = null;
			m_aPendingOrder = null;
			m_sNewUserID = null;
			m_sNewDefaultCustID = null;
			m_aLastMessage = null;
		}

		private FinContact     m_aContact;
		private string         m_sAcctBankCode;
		private string         m_sAcctNo;
		private string         m_sAcctCurrency;
		private FinAcctInfo    m_aAcctInfo;
		private FinDialog      m_aDialog;
		private string         m_sDialogID;
		private string         m_sCustID;
		private string         m_sProductName;
		private string         m_sProductVersion;
		private StringBuilder  m_sbDocket = new StringBuilder(20000);
		private StringBuilder  m_sbTrace = new StringBuilder(20000);
		private FinTanInfo         m_aTanInfo;
		private FinChallengeInfo   m_aChallengeInfo;
		private FinTanMedia[]      m_vTanMedias;
		private FinOrder           m_aPendingOrder;
		private string             m_sNewUserID;
		private string             m_sNewDefaultCustID;
		private FinMessage			   m_aLastMessage;
		private FinMonitorTraceEventHandler m_aMonitorTraceEventHandler;
	}
}
