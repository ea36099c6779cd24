// Stand-in for a bank's FinTS server: a FinTS 3.0 PIN/TAN server over HTTP on 127.0.0.1 (requests and answers
// as base64 text). It answers the anonymous and the synchronising dialog with bank and user parameters, TAN
// procedures, accounts and a customer system ID, checks the PIN, returns the bookings of the account and
// period asked as MT940 (HKKAZ) and the SEPA account data (HKSPA), and ends dialogs (HKEND). It also answers
// the bank-address lookup (GET ?bankCode=...) with its own address.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using Galvira.FinTS;
using Galvira.Swift;

namespace FinTSBank
{
	public class BankServer : IDisposable
	{
		private const string AnonymousCustID = "9999999999";
		private readonly BankData m_aData;
		private readonly HttpListener m_aListener = new HttpListener();
		private readonly Thread m_aThread;
		private readonly Dictionary<string, bool> m_vDialogs = new Dictionary<string, bool>();   // dialog ID -> signed on
		private readonly HashSet<string> m_vCustSysIDs = new HashSet<string>();

		public BankServer(BankData aData, int nPort)
		{
			m_aData = aData;
			Url = "http://127.0.0.1:" + nPort + "/";
			m_aListener.Prefixes.Add(Url);
			m_aListener.Start();
			m_aThread = new Thread(_Serve) { IsBackground = true };
			m_aThread.Start();
		}

		public string Url { get; private set; }

		public void Dispose()
		{
			m_aListener.Close();
		}

		private void _Serve()
		{
			while (m_aListener.IsListening)
			{
				HttpListenerContext aContext;
				try { aContext = m_aListener.GetContext(); }
				catch (Exception) { return; }
				try
				{
					string sAnswer;
					if (aContext.Request.HttpMethod == "GET")
						sAnswer = _BankInfo(aContext.Request.QueryString["bankCode"]);
					else
					{
						string sBody = new StreamReader(aContext.Request.InputStream, Encoding.ASCII).ReadToEnd();
						byte[] vbAnswer = Answer(Convert.FromBase64String(sBody));
						sAnswer = Convert.ToBase64String(vbAnswer, Base64FormattingOptions.InsertLineBreaks);
					}
					byte[] vb = Encoding.UTF8.GetBytes(sAnswer);
					aContext.Response.ContentType = "text/plain";
					aContext.Response.OutputStream.Write(vb, 0, vb.Length);
				}
				catch (Exception e)
				{
					Console.Error.WriteLine(e);
					aContext.Response.StatusCode = 400;
				}
				aContext.Response.Close();
			}
		}

		/// <summary>
		/// The bank's address for a bank code, as the client's bank-address lookup reads it.
		/// </summary>
		private string _BankInfo(string sBankCode)
		{
			if (sBankCode != m_aData.BankCode)
				return "<bankInfo />";
			return "<bankInfo><bankCode>" + m_aData.BankCode + "</bankCode><url>" + Url
				+ "</url><hbciVersion>300</hbciVersion></bankInfo>";
		}

		/// <summary>
		/// Answers one FinTS message.
		/// </summary>
		public byte[] Answer(byte[] vbRequest)
		{
			FinMessageBuffer aReq = FinMessageBuffer.Read(new MemoryStream(vbRequest));
			bool fEncrypted = aReq.Encrypted;
			FinSegmentBuffer aHNVSK = fEncrypted ? aReq.FirstBuffer : null;
			if (fEncrypted)
				aReq.Decrypt(null, null);

			List<FinSegment> vReq = new List<FinSegment>();
			foreach (FinSegmentBuffer aBuf in aReq.Buffers)
			{
				FinSegment aSeg = new FinSegment();
				aSeg.ParseBytes(aBuf);
				vReq.Add(aSeg);
			}

			Reply r = new Reply();
			string sDialogID = aReq.DialogID;
			if (sDialogID == "0")
			{
				sDialogID = Guid.NewGuid().ToString("N").Substring(0, 20);
				lock (m_vDialogs)
					m_vDialogs[sDialogID] = false;
				_Dialog(r, vReq, sDialogID, true);
			}
			else
			{
				bool fKnown;
				lock (m_vDialogs)
					fKnown = m_vDialogs.ContainsKey(sDialogID);
				if (fKnown)
					_Dialog(r, vReq, sDialogID, false);
				else
					r.Message(9800, "Dialog abgebrochen - Dialog-ID unbekannt.");
			}
			return r.Build(aReq.FinTSVersion, sDialogID, aReq.MsgNo, aHNVSK);
		}

		private void _Dialog(Reply r, List<FinSegment> vReq, string sDialogID, bool fFirst)
		{
			FinSegment aHNSHA = vReq.Find(s => s.Type == "HNSHA");
			FinSegment aHKIDN = vReq.Find(s => s.Type == "HKIDN");
			bool fSignedOn;
			lock (m_vDialogs)
				fSignedOn = m_vDialogs[sDialogID];

			if (fFirst)
			{
				if (aHKIDN == null || aHKIDN.GetStringElement(2, 2) != m_aData.BankCode)
				{
					_EndDialog(r, sDialogID, 9050, "Die Nachricht enthält Fehler.");
					r.Status(aHKIDN, 9210, "Kreditinstitut unbekannt.");
					return;
				}
				string sCustID = aHKIDN.GetStringElement(3, 1);
				if (sCustID != AnonymousCustID)
				{
					if (aHNSHA == null || sCustID != m_aData.UserID || aHNSHA.GetStringElement(4, 1) != m_aData.Pin)
					{
						_EndDialog(r, sDialogID, 9050, "Die Nachricht enthält Fehler.");
						r.Status(aHNSHA ?? aHKIDN, 9931, "Anmeldung gescheitert - Benutzerkennung oder PIN falsch.");
						return;
					}
					string sCustSysID = aHKIDN.GetStringElement(4, 1);
					bool fSync = vReq.Exists(s => s.Type == "HKSYN");
					if (!fSync && (sCustSysID == "0" || !m_vCustSysIDs.Contains(sCustSysID)))
					{
						_EndDialog(r, sDialogID, 9050, "Die Nachricht enthält Fehler.");
						r.Status(aHKIDN, 9391, "Kundensystem-ID ungültig.");
						return;
					}
					fSignedOn = true;
					lock (m_vDialogs)
						m_vDialogs[sDialogID] = true;
				}
			}
			else if (fSignedOn && (aHNSHA == null || aHNSHA.GetStringElement(4, 1) != m_aData.Pin))
			{
				_EndDialog(r, sDialogID, 9050, "Die Nachricht enthält Fehler.");
				r.Status(aHNSHA ?? vReq[0], 9931, "PIN ungültig.");
				return;
			}

			foreach (FinSegment s in vReq)
			{
				switch (s.Type)
				{
					case "HNSHK":
					case "HNSHA":
					case "HKIDN":
						break;
					case "HKVVB":
						_HKVVB(r, s, fSignedOn);
						break;
					case "HKSYN":
						string sCustSysID = Guid.NewGuid().ToString("N").Substring(0, 16);
						lock (m_vCustSysIDs)
							m_vCustSysIDs.Add(sCustSysID);
						r.Data(s, "HISYN", 4).SetStringElement(2, 1, sCustSysID);
						r.Status(s, 20, "Auftrag ausgeführt.");
						break;
					case "HKKAZ":
						_HKKAZ(r, s);
						break;
					case "HKSPA":
						FinSegment aHISPA = r.Data(s, "HISPA", s.Version);
						int nDEG = 2;
						foreach (Account a in m_aData.Accounts)
						{
							aHISPA.SetBoolElement(nDEG, 1, true);
							aHISPA.SetStringElement(nDEG, 2, a.IBAN);
							aHISPA.SetStringElement(nDEG, 3, m_aData.BIC);
							aHISPA.SetStringElement(nDEG, 4, a.AcctNo);
							aHISPA.SetStringElement(nDEG, 6, "280");
							aHISPA.SetStringElement(nDEG++, 7, m_aData.BankCode);
						}
						r.Status(s, 20, "Auftrag ausgeführt.");
						break;
					case "HKEND":
						_EndDialog(r, sDialogID, 100, "Dialog beendet.");
						break;
					default:
						r.Status(s, 9120, "Geschäftsvorfall wird nicht unterstützt.");
						break;
				}
			}
			r.Message(r.HasErrors ? 9050 : 10, r.HasErrors ? "Die Nachricht enthält Fehler." : "Nachricht entgegengenommen.");
		}

		private void _EndDialog(Reply r, string sDialogID, int nCode, string sText)
		{
			lock (m_vDialogs)
				m_vDialogs.Remove(sDialogID);
			r.Message(nCode, sText);
			if (nCode >= 9000)
				r.Message(9800, "Dialog abgebrochen.");
		}

		/// <summary>
		/// Bank parameters unless the client has them (BPD version 1), user parameters for a signed-on
		/// user, and the security functions the user may use.
		/// </summary>
		private void _HKVVB(Reply r, FinSegment s, bool fSignedOn)
		{
			if (s.GetIntegerElement(2, 1) < 1)
			{
				FinSegment a = r.Data(s, "HIBPA", 3);
				a.SetIntegerElement(2, 1, 1);
				a.SetStringElement(3, 1, "280");
				a.SetStringElement(3, 2, m_aData.BankCode);
				a.SetStringElement(4, 1, m_aData.BankName);
				a.SetIntegerElement(5, 1, 0);
				a.SetIntegerElement(6, 1, 1);
				a.SetIntegerElement(7, 1, 300);
				a = r.Data(s, "HIKOM", 4);
				a.SetStringElement(2, 1, "280");
				a.SetStringElement(2, 2, m_aData.BankCode);
				a.SetIntegerElement(3, 1, 1);
				a.SetIntegerElement(4, 1, 3);
				a.SetStringElement(4, 2, Url);
				a.SetStringElement(4, 4, "MIM");
				a.SetIntegerElement(4, 5, 1);
				a = r.Data(s, "HISHV", 3);
				a.SetBoolElement(2, 1, false);
				a.SetStringElement(3, 1, "PIN");
				a.SetIntegerElement(3, 2, 1);
				a = _Params(r, s, "HIPINS", 1);
				string[] vs = { "5", "20", "6", "Benutzerkennung", "", "HKKAZ", "N", "HKSPA", "N", "HKSAL", "N" };
				_SetElements(a, vs);
				a = _Params(r, s, "HITANS", 5);
				vs = new[] { "J", "N", "0", "942", "2", "MTAN2", "mobileTAN", "", "SMS-TAN", "6", "1", "TAN-Nummer", "2048", "1",
					"N", "N", "N", "N", "N", "N", "N", "N", "00", "N", "1" };
				_SetElements(a, vs);
				a = _Params(r, s, "HIKAZS", 6);
				a.SetIntegerElement(5, 1, 360);
				a.SetBoolElement(5, 2, false);
				a.SetBoolElement(5, 3, false);
				a = _Params(r, s, "HISPAS", 1);
				a.SetBoolElement(5, 1, true);
				a.SetBoolElement(5, 2, false);
				a.SetBoolElement(5, 3, false);
				a.SetStringElement(5, 4, "urn:iso:std:iso:20022:tech:xsd:pain.001.001.03");
			}
			if (fSignedOn && s.GetIntegerElement(3, 1) < 1)
			{
				FinSegment a = r.Data(s, "HIUPA", 4);
				a.SetStringElement(2, 1, m_aData.UserID);
				a.SetIntegerElement(3, 1, 1);
				a.SetIntegerElement(4, 1, 0);
				foreach (Account aAcct in m_aData.Accounts)
				{
					a = r.Data(s, "HIUPD", 6);
					a.SetStringElement(2, 1, aAcct.AcctNo);
					a.SetStringElement(2, 3, "280");
					a.SetStringElement(2, 4, m_aData.BankCode);
					a.SetStringElement(3, 1, aAcct.IBAN);
					a.SetStringElement(4, 1, m_aData.UserID);
					a.SetIntegerElement(5, 1, 1);
					a.SetStringElement(6, 1, aAcct.Currency);
					a.SetStringElement(7, 1, m_aData.UserName);
					a.SetStringElement(9, 1, aAcct.Name);
					a.SetStringElement(11, 1, "HKKAZ");
					a.SetIntegerElement(11, 2, 1);
					a.SetStringElement(12, 1, "HKSPA");
					a.SetIntegerElement(12, 2, 1);
				}
			}
			r.Status(s, 20, "Informationen fehlerfrei entgegengenommen.");
			if (fSignedOn)
				r.Status(s, 3920, "Zugelassene Zwei-Schritt-Verfahren für den Benutzer.", "999");
		}

		/// <summary>
		/// Sets the parameters (element 5) of a parameter segment; empty ones stay out.
		/// </summary>
		private static void _SetElements(FinSegment a, string[] vs)
		{
			for (int i = 0; i < vs.Length; i++)
				if (vs[i].Length > 0)
					a.SetStringElement(5, i + 1, vs[i]);
		}

		/// <summary>
		/// A parameter segment: at most one order a message, one signature, security class 0.
		/// </summary>
		private static FinSegment _Params(Reply r, FinSegment s, string sType, int nVersion)
		{
			FinSegment a = r.Data(s, sType, nVersion);
			a.SetIntegerElement(2, 1, 1);
			a.SetIntegerElement(3, 1, 1);
			a.SetIntegerElement(4, 1, 0);
			return a;
		}

		/// <summary>
		/// The bookings of the account and period asked, as MT940.
		/// </summary>
		private void _HKKAZ(Reply r, FinSegment s)
		{
			// Version 7 names the account by IBAN, BIC and then the national account number.
			Account a = m_aData.FindAccount(s.GetStringElement(2, 1));
			if (a == null && s.Version >= 7)
				a = m_aData.FindAccount(s.GetStringElement(2, 3));
			if (a == null)
			{
				r.Status(s, 9010, "Konto unbekannt.");
				return;
			}
			DateTime tFrom = s.ElementExists(4, 1) ? s.GetDateElement(4, 1).ToDateTime() : a.OpeningDate;
			DateTime tTo = s.ElementExists(5, 1) ? s.GetDateElement(5, 1).ToDateTime() : DateTime.Today;
			List<Booking> vBookings = a.Bookings.FindAll(b => b.Date >= tFrom && b.Date <= tTo);
			if (vBookings.Count == 0)
			{
				r.Status(s, 3010, "Keine Umsätze im angegebenen Zeitraum vorhanden.");
				return;
			}
			r.Data(s, "HIKAZ", s.Version).SetBinaryElement(2, 1, Mt940(a, m_aData.BankCode, tFrom, tTo, vBookings));
			r.Status(s, 20, "Auftrag ausgeführt.");
		}

		/// <summary>
		/// One MT940 statement: opening balance at tFrom, the bookings, closing balance at tTo.
		/// </summary>
		public static byte[] Mt940(Account a, string sBankCode, DateTime tFrom, DateTime tTo, List<Booking> vBookings)
		{
			StringBuilder sb = new StringBuilder();
			sb.Append(":20:STARTUMS\r\n:25:").Append(sBankCode).Append('/').Append(a.AcctNo).Append("\r\n:28C:1\r\n");
			decimal nBalance = a.BalanceAt(tFrom);
			sb.Append(":60F:").Append(_Balance(nBalance, tFrom, a.Currency)).Append("\r\n");
			foreach (Booking b in vBookings)
			{
				sb.Append(":61:").Append(b.Date.ToString("yyMMddMMdd", CultureInfo.InvariantCulture))
					.Append(b.Amount < 0 ? "D" : "C").Append(SwiftAmt.Format(Math.Abs(b.Amount), ',', 2))
					.Append("NMSCNONREF\r\n:86:").Append(b.Amount < 0 ? "005" : "051").Append("?00").Append(b.Text);
				string sPurpose = b.Purpose ?? "";
				for (int i = 0; i < 10 && i * 27 < sPurpose.Length; i++)
					sb.Append("?2").Append(i).Append(sPurpose.Substring(i * 27, Math.Min(27, sPurpose.Length - i * 27)));
				sb.Append("?30").Append(b.BankCode).Append("?31").Append(b.AcctNo).Append("?32").Append(b.Name).Append("\r\n");
				nBalance += b.Amount;
			}
			sb.Append(":62F:").Append(_Balance(nBalance, tTo, a.Currency)).Append("\r\n-\r\n");
			return Encoding.GetEncoding(28591).GetBytes(sb.ToString());
		}

		private static string _Balance(decimal nBalance, DateTime tDate, string sCurrency)
		{
			return (nBalance < 0 ? "D" : "C") + tDate.ToString("yyMMdd", CultureInfo.InvariantCulture) + sCurrency
				+ SwiftAmt.Format(Math.Abs(nBalance), ',', 2);
		}

		/// <summary>
		/// The segments of an answer: message status (HIRMG), order status (HIRMS) and data segments,
		/// each data segment referring to the request segment it answers.
		/// </summary>
		private class Reply
		{
			private readonly List<string[]> m_vMessage = new List<string[]>();
			private readonly List<FinSegment> m_vSegments = new List<FinSegment>();
			private readonly Dictionary<int, FinSegment> m_vStatus = new Dictionary<int, FinSegment>();

			public bool HasErrors { get; private set; }

			public void Message(int nCode, string sText)
			{
				HasErrors |= nCode >= 9000;
				m_vMessage.Add(new[] { nCode.ToString("0000"), sText });
			}

			public FinSegment Data(FinSegment aReq, string sType, int nVersion)
			{
				FinSegment a = new FinSegment(sType, nVersion);
				a.RefSegNo = aReq.SegNo;
				m_vSegments.Add(a);
				return a;
			}

			public void Status(FinSegment aReq, int nCode, string sText, params string[] vsParameters)
			{
				HasErrors |= nCode >= 9000;
				FinSegment a;
				if (!m_vStatus.TryGetValue(aReq.SegNo, out a))
				{
					a = new FinSegment("HIRMS", 2);
					a.RefSegNo = aReq.SegNo;
					m_vStatus[aReq.SegNo] = a;
				}
				int nDEG = Math.Max(2, a.MaxDEG + 1);
				a.SetStringElement(nDEG, 1, nCode.ToString("0000"));
				a.SetStringElement(nDEG, 3, sText);
				for (int i = 0; i < vsParameters.Length; i++)
					a.SetStringElement(nDEG, 4 + i, vsParameters[i]);
			}

			public byte[] Build(int nFinTSVersion, string sDialogID, int nMsgNo, FinSegmentBuffer aHNVSK)
			{
				List<FinSegment> vAll = new List<FinSegment>();
				FinSegment aHIRMG = new FinSegment("HIRMG", 2);
				for (int i = 0; i < m_vMessage.Count; i++)
				{
					aHIRMG.SetStringElement(2 + i, 1, m_vMessage[i][0]);
					aHIRMG.SetStringElement(2 + i, 3, m_vMessage[i][1]);
				}
				vAll.Add(aHIRMG);
				vAll.AddRange(m_vStatus.Values);
				vAll.AddRange(m_vSegments);
				FinMessageBuffer aResp = new FinMessageBuffer(nFinTSVersion, sDialogID, nMsgNo, nMsgNo, vAll.Count + 2);
				for (int i = 0; i < vAll.Count; i++)
				{
					vAll[i].SegNo = i + 2;
					aResp.Add(vAll[i].GenerateBytes());
				}
				if (aHNVSK != null)
				{
					aResp.Encrypt(null, null);
					aResp.Insert(0, aHNVSK);
				}
				MemoryStream aStream = new MemoryStream();
				aResp.Write(aStream);
				return aStream.ToArray();
			}
		}
	}
}
