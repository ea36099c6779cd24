/*
 * Builds one FinTS client request from orders, signs it, encrypts it if the dialog asks for that,
 * then parses and checks the bank's response and rates its result. A message moves through the
 * states Init, Signed, Sent and Done. Orders are added only in Init, Sign runs in Init or Signed,
 * GenerateReqMsgBuf turns either of those into Sent, and ParseRespMsgBuf turns Sent into Done. The
 * request buffer m_aReqMsgBuf is created by the first Sign or by GenerateReqMsgBuf, then grows
 * HNSHK/HNSHA signature segments around the orders and an HNVSK header in front. Response segments
 * go to orders by reference segment number or are kept as orphans. EvaluateMessageResult folds
 * their status codes into one result that _SetMessageResult never lowers.
 */
using System;
using System.Text;
using System.Collections;
using System.Security;
using System.Collections.Generic;

using Galvira.Crypto;
using Galvira.SmartCard;

namespace Galvira.FinTS 
{
	/// <summary>
	/// A client message to the financial institution.
	/// </summary>
	public sealed class FinMessage {

        /// <summary>
        /// Eight-byte value sent as the encrypted key in the HNVSK segment when the dialog uses
        /// PlainText encryption. It is one static array shared by every message, so any change to
        /// its contents would alter every later PlainText message.
        /// </summary>
        static readonly byte[] PinTanDefaultValue = new byte[8];

        /// <summary>
        /// Fixed at construction within 201..999. It picks segment versions (300 and above gives
        /// HNSHK 4, HNSHA 2, HNVSK 3) and element positions in both building and parsing. Signing
        /// and generating throw when the contact's version differs.
        /// </summary>
        int           m_nFinTSVersion;

        /// <summary>
        /// Null until GenerateReqMsgBuf copies the dialog's ID. A value of "0" is replaced by the
        /// response's ID in ParseRespMsgBuf.
        /// </summary>
        string        m_sDialogID;
        /// <summary>
        /// 0 until GenerateReqMsgBuf copies the dialog's next number. The value 1 makes the
        /// internal EvaluateMessageResult run the full dialog evaluation instead of the short
        /// check.
        /// </summary>
        int           m_nMsgNo;
        /// <summary>
        /// 0 until set to 1..3 or defaulted to 1 by _BeforeSign. Order segment numbering starts at
        /// this value + 2, and the request buffer size argument adds 2 per signature.
        /// </summary>
        int           m_nNumSignaturesRequired;

        /// <summary>
        /// Response segments that match no order by reference number, collected by
        /// _AddResponseSegment in arrival order.
        /// </summary>
        List<FinSegment>              m_vOrphanResponseSegments;
        /// <summary>
        /// HIRMS segments that could not be attached to an order. BuildStatusText and
        /// FindStatusCode read them, and _EvaluateDialogResult maps their reference numbers to
        /// request segment types.
        /// </summary>
        List<FinStatusSegment>        m_vOrphanStatusSegments;
        /// <summary>
        /// Orders in the order they were added. A list position decides the segment number through
        /// _RenumOrders.
        /// </summary>
        List<FinOrder>                m_vOrders;

        /// <summary>
        /// Lifecycle Init, Signed, Sent, Done. The add, sign, generate and parse methods check it
        /// before changing anything, so a misordered call throws instead of corrupting the buffer.
        /// </summary>
        FinMessageState               m_nState;
        /// <summary>
        /// Starts at Success and is only raised through _SetMessageResult, except for messages
        /// other than number 1, where it is assigned directly.
        /// </summary>
        FinMessageResult              m_nMessageResult;
        /// <summary>
        /// Taken from the HIRMG segment of the response and null until a response carrying one has
        /// been parsed. BuildStatusText and FindStatusCode read it first.
        /// </summary>
        FinStatusSegment              m_aStatusSegment;

        /// <summary>
        /// Request segments in send order. Created on the first Sign or in GenerateReqMsgBuf, then
        /// extended at the front (HNSHK, HNVSK) and at the end (HNSHA).
        /// </summary>
        FinMessageBuffer              m_aReqMsgBuf;
        /// <summary>
        /// Outcome of the bank signature check, written by ParseRespMsgBuf. On a failed check it is
        /// set before the exception is thrown, so callers can still read why.
        /// </summary>
        FinMessageBankSignature       m_nBankSignature;

        /// <summary>
        /// Set only in PIN/TAN mode by _EvaluateStatusSegment when a PIN change status is found. It
        /// is never reset.
        /// </summary>
        bool                          m_fMustChangePin;
        /// <summary>
        /// First parameter of status 3072, and the second parameter goes to m_sNewDefaultCustID.
        /// Both stay null if no such status arrives.
        /// </summary>
        string                        m_sNewUserID;
        string                        m_sNewDefaultCustID;

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="nFinTSVersion">FinTS protocol version for this message.
		/// </param>
		public FinMessage(
                int nFinTSVersion)
		{
            // Rejected before any field is set, so every constructed message has a version inside
            // the supported three-digit range.
            if (nFinTSVersion < 201 || nFinTSVersion > 999)
            {
                throw new ArgumentOutOfRangeException ();
            }

            m_nFinTSVersion = nFinTSVersion;

            // The lists start empty and are reused for the whole lifetime, so the list properties
            // can hand them out directly.
            m_vOrphanResponseSegments      = new List<FinSegment>();
            m_vOrphanStatusSegments        = new List<FinStatusSegment>();
            m_vOrders                      = new List<FinOrder>();

            // A new message accepts orders and starts at Success, so only a status found later can
            // raise the result.
            m_nState                       = FinMessageState.Init;
            m_nMessageResult               = FinMessageResult.Success;
		}

        /// <summary>
        /// FinTS protocol version.
        /// </summary>
        public int FinTSVersion
        {
            get {return m_nFinTSVersion;}
        }

        /// <summary>
        /// DialogID of the message if it's been assigned, or null if not.
        /// </summary>
        public string DialogID
        {
            get {return m_sDialogID;}
        }

        /// <summary>
        /// MsgNo of message if it's been assigned, or 0 if not.
        /// </summary>
        public int MsgNo
        {
            get {return m_nMsgNo;}
        }

        /// <summary>
        /// The number of signatures required by the bank to sign a message.
        /// </summary>
        public int NumSignaturesRequired
        {
            get 
            {
                return m_nNumSignaturesRequired;
            }
            set 
            {
                // Only 1, 2 or 3 are accepted, and only in Init. The count fixes the order segment
                // numbers and the buffer size used when the request buffer is first built, and it
                // cannot change after that.
                if (value <= 0 || value > 3)
                {
                    throw new ArgumentOutOfRangeException();
                }
                else if (m_nState != FinMessageState.Init)
                {
                    throw 
                        new InvalidOperationException
                        (
                            "set_NumSignaturesRequired: Message not in Init state."
                        );
                }

                m_nNumSignaturesRequired = value;
            }
        }

        /// <summary>
        /// The status segment of the response message, or null if not found.
        /// </summary>
        public FinStatusSegment StatusSegment
        {
            get 
            {
                return m_aStatusSegment;
            }
        }

        /// <summary>
        /// Whether the message was executed successfully by the bank.
        /// </summary>
        public bool Success
        {
            get 
            {
                // False when no HIRMG was received, so a message that was never answered reads as
                // unsuccessful.
                return (m_aStatusSegment != null && m_aStatusSegment.Success);
            }
        }

        /// <summary>
        /// The response segments in the response message that are not assigned
        /// to any request segment.
        /// </summary>
        public IList OrphanResponseSegments
        {
            get 
            {
                // Returns the live internal list, not a copy. Callers that modify it modify the
                // message's parsed response.
                return m_vOrphanResponseSegments;
            }
        }

        /// <summary>
        /// The feedback segments in the response message that are not assigned
        /// to any request segment.
        /// </summary>
        public IList OrphanStatusSegments
        {
            get 
            {
                // Live list as well. Changes here also change what BuildStatusText and
                // FindStatusCode see.
                return m_vOrphanStatusSegments;
            }
        }

        /// <summary>
        /// The orders this message consists of.
        /// </summary>
        public IList Orders
        {
            get 
            {
                // Live order list. Adding through it bypasses the Init check that AddOrder makes.
                return m_vOrders;
            }
        }

        /// <summary>
        /// The state this message is in.
        /// </summary>
        public FinMessageState State
        {
            get 
            {
                return m_nState;
            }
        }

        /// <summary>
        /// Provide the result of the check that the bank's signature is valid.
        /// </summary>
        public FinMessageBankSignature BankSignature
        {
            get 
            {
                return m_nBankSignature;
            }
        }

        /// <summary>
        /// Whether the messages results indicate that the PIN must be changed
        /// after login.
        /// </summary>
        public bool MustChangePin
        {
            get 
            {
                return m_fMustChangePin;
            }
        }

        /// <summary>
        /// The new UserID returned by the bank, if it assigned a new one.
        /// </summary>
        public string NewUserID
        {
            get 
            {
                return m_sNewUserID;
            }
        }

        /// <summary>
        /// The new customer ID of the default account of the contact as
        /// returned by the bank, if it assigned a new default account. 
        /// </summary>
        public string NewDefaultCustID
        {
            get 
            {
                return m_sNewDefaultCustID;
            }
        }

        /// <summary>
        /// Add a custom order segment to the message.
        /// </summary>
        /// <param name="aOrderSegment">order segment to be added.
        /// </param>
        /// <exception cref="InvalidOperationException">if the message isn't in
        /// Init state.
        /// </exception>
        public void AddOrderSegment
            (FinSegment  aOrderSegment)
		{
            if (m_nState != FinMessageState.Init)
            {
                throw 
                    new InvalidOperationException
                    (
                        "AddOrderSegment: Message not in Init state."
                    );
            }

            // Wraps the bare segment in a FinOrder with the order type "FinOrder". AddOrder checks
            // the state again, which has no effect here because it was just checked.
            AddOrder (new FinOrder (aOrderSegment, "FinOrder"));
		}

        /// <summary>
        /// Add an order to the message.
        /// </summary>
        /// <param name="aOrder">order to be added. The default order type will
        /// be assigned.
        /// </param>
        /// <exception cref="InvalidOperationException">if the message isn't in
        /// Init state.
        /// </exception>
        public void AddOrder 
            (FinOrder  aOrder)
		{
            if (m_nState != FinMessageState.Init)
            {
                throw 
                    new InvalidOperationException
                    (
                        "AddOrder: Message not in Init state."
                    );
            }

            // Neither duplicates nor segment numbers are checked here. Numbers are assigned later
            // by _RenumOrders, so every order must be added before the first Sign or
            // GenerateReqMsgBuf.
            m_vOrders.Add (aOrder);
        }

        /// <summary>
        /// Find an order by its segment number.
        /// </summary>
        /// <param name="nSegNo">segment number of order to be found.
        /// </param>
        /// <returns>the order found.
        /// </returns>
        public FinOrder FindOrder
            (int  nSegNo)
        {
            // Linear search that returns the first order with that segment number. Numbers that
            // belong to no order, such as 2 for HNSHK or 998 for HNVSK, give null.
            foreach (FinOrder aOrder in m_vOrders)
            {
                if (aOrder.OrderSegNo == nSegNo)
                {
                    return aOrder;
                }
            }

            return null;
        }

        /// <summary>
        /// Sign the message using PIN/TAN security with or without TAN.
        /// When TANs are used, the TAN request order must be the last order.
        /// </summary>
        /// <param name="aContact">contact for the message; its
        /// security profile must be PIN/TAN and its security medium must be
        /// PlainTan or EmvTan.
        /// </param>
        /// <param name="nSignerRole">role of signing party (user, intermediary).
        /// </param>
        /// <param name="nSecurityFunction">PIN/TAN security function as defined
        /// by the bank, e.g. 999 for plaintext, 910 for passwords, 911 or 920
        /// for mTAN.
        /// </param>
        /// <param name="sPin">the PIN to sign the message. 
        /// </param>
        /// <param name="sTan">the TAN to sign the message. Only used when the
        /// bank requests the use TANs.
        /// </param>
        /// <exception cref="InvalidOperationException">if the message isn't in
        /// Init or Signed state, or the contact isn't suitably initialized.
        /// </exception>
        public void Sign
            (FinContact  aContact,
             FinSignerRole nSignerRole,
             int          nSecurityFunction,
             string       sPin,
             string       sTan)
        {
            // Validates the contact and the state. On the first signature it also numbers the
            // orders and builds the request buffer that the signature segments wrap.
            _BeforeSign (aContact);

            // The security function is passed through unchanged. With no key, the HNSHK key name
            // is built from contact data, and the contact's own signature ID is used.
            FinSegment aHNSHKSegment =
                _CreateHNSHK
                (
                    aContact,
                    nSecurityFunction,
                    null,
                    nSignerRole,
                    2         // always second segment according to specs
                );

            // HNSHK is inserted in front of every segment. A second signature puts its HNSHK
            // before the first one's, so signature heads and tails nest around the orders.
            m_aReqMsgBuf.Insert (0, aHNSHKSegment.GenerateBytes());

            // HNSHA takes the segment number after the last order. With one required signature the
            // orders start at 3, so two orders are 3 and 4 and HNSHA is 3 + 2 = 5. PIN and TAN go
            // into its element 4, and no binary signature is set.
            FinSegment aHNSHASegment = 
                _CreateHNSHA 
                (   3 + m_vOrders.Count,
                    null,       // no signature with pin/tan
                    sPin,
                    sTan
                );

            m_aReqMsgBuf.Add (aHNSHASegment.GenerateBytes());

            // Counts the signature on the contact and moves to Signed. A further Sign call then
            // keeps the existing buffer and adds another signature pair.
            _AfterSign (aContact);
        }

        /// <summary>
        /// Sign the message using RDH or DDV security.
        /// </summary>
        /// <param name="aContact">contact for the message; its
        /// security profile must be RDH or DDV, and its security medium must
        /// not be PlainText.
        /// </param>
        /// <param name="nSignerRole">role of signing party (user, intermediary).
        /// </param>
        /// <param name="aKey">the key to sign the message with. The security
        /// function code is deduced from the type of this key: 1 for the user
        /// signature key (or any key when RDH version is 1), 2 for the user
        /// authentication key.
        /// </param>
        /// <exception cref="InvalidOperationException">if the message isn't in
        /// Init or Signed state, or the contact isn't suitably initialized.
        /// </exception>
        public void Sign
            (FinContact  aContact,
             FinSignerRole nSignerRole,
             FinSecureKey aKey)
        {
            // Same checks and first-time buffer build as in the PIN/TAN overload.
            _BeforeSign (aContact);

            int nSecurityFunction;

            // RDH from FinTS 300 uses 1 for procedure version 1 or a user signature key, and 2
            // otherwise; for example, RDH version 2 with a user authentication key gives 2. RDH
            // below FinTS 300 and every non-RDH, non-DDV profile use 1, and DDV always uses 2.
            if (aContact.IsRDH)
            {
                if (m_nFinTSVersion >= 300)
                {
                    if (aContact.SecurityProcVersion == 1)
                    {
                        nSecurityFunction = 1;
                    }
                    else if (aKey != null)
                    {
                        nSecurityFunction = (aKey.KeyType == FinSecureKeyType.UserSignatureKey) ? 1 : 2;
                    }
                    else
                    {
                        nSecurityFunction = 2;
                    }
                }
                else
                {
                    nSecurityFunction = 1;
                }
            }
            else if (aContact.IsDDV)
            {
                nSecurityFunction = 2;
            }
            else
            {
                nSecurityFunction = 1;
            }

            FinSegment aHNSHKSegment =
                _CreateHNSHK 
                (
                    aContact,
                    nSecurityFunction,
                    aKey,
                    nSignerRole,
                    2         // always second segment according to specs
                );

            // Prepended like the PIN/TAN HNSHK, so it is part of what gets hashed below.
            m_aReqMsgBuf.Insert (0, aHNSHKSegment.GenerateBytes());

            byte[] vbSig = null;
            byte[] vbHash = null;

            FinSecurityProfile aProfile = aContact.SecurityProfile;
            
            // A user authentication key selects the profile's signature hash and mode. Every other
            // key type selects the digital-signature hash and mode.
            FinHash  nHashAlgo = (aKey.KeyType == FinSecureKeyType.UserAuthenticationKey) ? aProfile.SignatureHashAlgorithm : aProfile.DigitalSignatureHashAlgorithm;

            FinOperationMode nOpMode = (aKey.KeyType == FinSecureKeyType.UserAuthenticationKey) ? aProfile.SignatureOperationMode : aProfile.DigitalSignatureOperationMode;

            IFinHashAlgorithm aHashAlgo = FinHashAlgorithmFactory.CreateHashAlgorithm (nHashAlgo);

            // For RDH procedure versions 7 and 9 with the Sha256Sha256 setting, the buffer is
            // hashed with single Sha256. SignHash still receives Sha256Sha256 as the declared
            // algorithm.
            if (aProfile.SecurityProcCode == "RDH" &&
                nHashAlgo == FinHash.Sha256Sha256)
            {
                if (aProfile.SecurityProcVersion == 7 ||
                    aProfile.SecurityProcVersion == 9)
                {
                    aHashAlgo = FinHashAlgorithmFactory.CreateHashAlgorithm (FinHash.Sha256);
                }
            }

            // The HNSHA is not yet in the buffer at this point, so the signature it will carry is
            // not part of the hashed data.
            vbHash = m_aReqMsgBuf.Hash (aHashAlgo);

            // The security medium signs the precomputed hash with the given key and operation
            // mode. The result becomes element 3 of the HNSHA.
            vbSig = aContact.SecurityMedia.SignHash (aContact, aKey, nOpMode, nHashAlgo, vbHash);

            FinSegment aHNSHASegment = 
                    _CreateHNSHA 
                    (
                    3 + m_vOrders.Count,
                    vbSig,
                    null,            // no pin/tan with rdh
                    null             // no tan with rdh
                    );

            m_aReqMsgBuf.Add (aHNSHASegment.GenerateBytes());

            _AfterSign (aContact);
        }

        /// <summary>
        /// Build a text out of the message result and all order results.
        /// </summary>
        /// <param name="fIncludeOrders">whether the order results shall
        /// be added to the text.
        /// </param>
        /// <returns>the status text of the message.
        /// </returns>
        public string BuildStatusText (bool fIncludeOrders)
        {
            // Joins the HIRMG text, each orphan HIRMS text and, if requested, each order's status
            // text, separated by "; ", for example "A; B; C". Call it after a response with an
            // HIRMG has been parsed, because that text is read first.
            StringBuilder aSB = new StringBuilder (200);

            aSB.Append (m_aStatusSegment.ToString());

            foreach (FinStatusSegment aHIRMS in m_vOrphanStatusSegments)
            {
                aSB.Append ("; ");
                aSB.Append (aHIRMS.ToString());
            }

            if (fIncludeOrders)
            {
                foreach (FinOrder aOrder in m_vOrders)
                {
                    // Orders without a status segment are left out instead of adding an empty
                    // entry.
                    if (aOrder.StatusSegment != null)
                    {
                        aSB.Append ("; ");
                        aSB.Append (aOrder.StatusSegment.ToString());
                    }
                }
            }

            return aSB.ToString();
        }

        /// <summary>
        /// Find a specific status code in the segments of the message.
        /// </summary>
        /// <param name="nStatusCode">code to find.
        /// </param>
        /// <param name="fSearchOrphan">whether or not to search orphan status
        /// segments.
        /// </param>
        /// <param name="fSearchOrders">whether or not to search status segments
        /// assigned to orders.
        /// </param>
        /// <returns>the requested status, or null if not found.
        /// </returns>
        public FinStatus FindStatusCode 
            (int   nStatusCode,
             bool  fSearchOrphan,
             bool  fSearchOrders)
        {
            // The search order is fixed: HIRMG first, then orphan HIRMS in arrival order, then
            // order statuses in order sequence. The first hit is returned, even when a later
            // segment holds the same code.
            FinStatus aStatus = m_aStatusSegment.FindStatus (nStatusCode);

            if (aStatus != null)
            {
                return aStatus;
            }

            // The flags only add segments to the search. The HIRMG is always searched.
            if (fSearchOrphan)
            {
                foreach (FinStatusSegment aHIRMS in m_vOrphanStatusSegments)
                {
                    aStatus = aHIRMS.FindStatus (nStatusCode);

                    if (aStatus != null)
                    {
                        return aStatus;
                    }
                }
            }

            if (fSearchOrders)
            {
                foreach (FinOrder aOrder in m_vOrders)
                {
                    if (aOrder.StatusSegment != null)
                    {
                        aStatus = aOrder.StatusSegment.FindStatus (nStatusCode);

                        if (aStatus != null)
                        {
                            return aStatus;
                        }
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Evaluate the message result.
        /// </summary>
        public FinMessageResult EvaluateMessageResult()
        {
            // Returns the value computed by the internal EvaluateMessageResult(FinDialog). Before
            // that runs, it is still the initial Success.
            return m_nMessageResult;
        }

        #region Internal methods

        /// <summary>
        /// Generated the request message buffer.
        /// </summary>
        /// <param name="aDialog">dialog.
        /// </param>
        /// <returns>the generated request message buffer.
        /// </returns>
        internal FinMessageBuffer GenerateReqMsgBuf
            (FinDialog  aDialog)
        {
            // Init means an unsigned message whose buffer is built here. Signed means Sign already
            // built the buffer.
            if (m_nState != FinMessageState.Init &&
                m_nState != FinMessageState.Signed)
            {
                throw 
                    new InvalidOperationException
                    (
                        "GenerateReqMsgBuf: Message not in Init or Signed state."
                    );
            }
            else if (aDialog.Contact.FinTSVersion != m_nFinTSVersion)
            {
                throw 
                    new InvalidOperationException
                    (
                        "GenerateReqMsgBuf: FinTS version of contact does not match message."
                    );
            }

            // The dialog supplies the ID and message number at send time, so the request reflects
            // the dialog it is actually sent in.
            m_sDialogID = aDialog.DialogID;
            m_nMsgNo    = aDialog.NextMsgNo;

            if (m_nState == FinMessageState.Init)
            {
                // Unsigned path: orders are numbered from NumSignaturesRequired + 2. With no
                // signature count set that is 0 + 2, so the first order gets segment number 2 and
                // the buffer holds only the orders.
                _RenumOrders (m_nNumSignaturesRequired + 2);

                m_aReqMsgBuf = _GenerateReqMsgBuf();
            }
            else
            {
                // Signed path: the buffer already holds signature segments that were built with a
                // null ID and number 0. Only those two values are updated, because rebuilding
                // would drop the signatures.
                m_aReqMsgBuf.DialogID   = m_sDialogID;
                m_aReqMsgBuf.MsgNo      = m_nMsgNo;
            }

            // Traced before encryption, so the trace shows the readable segments.
            FinMonitor.Singleton.TraceMsgBuf (aDialog, m_aReqMsgBuf);

            // With encryption None, no HNVSK is added and the signed or plain buffer is sent as
            // is.
            if (aDialog.Encryption != FinEncryption.None)
            {
                byte[] vbEncKey = null;
                FinSecureKey aBankCipheringKey = null;

                // PlainText mode still calls Encrypt, with no key and no algorithm, and sends the
                // fixed 8-byte value as the key. No bank key is looked up, so HNVSK falls back to
                // contact data for the key name.
                if (aDialog.Encryption == FinEncryption.PlainText)
                {
                    m_aReqMsgBuf.Encrypt 
                    (
                        null,          // no session key
                        null           // dummy-algo
                    );

                    vbEncKey = PinTanDefaultValue;         // 8 byte of dummy key
                }
                else
                {
                    FinContact aContact = aDialog.Contact;
                    FinSecurityProfile aProfile = aContact.SecurityProfile;

                    // Real encryption needs the bank ciphering key. Without it a security
                    // exception is thrown before anything is encrypted, and the state stays
                    // unchanged.
                    aBankCipheringKey = aContact.GetBankKey (FinSecureKeyType.BankCipheringKey);

                    if (aBankCipheringKey == null)
                    {
                        throw 
                            new FinSecurityException
                            (
                                FinSecurityExceptionCode.IncompleteSecurityMedia,
                                "Missing key for encryption."
                            );
                    }

                    IFinCipherAlgorithm aAlgo = 
                            FinCipherAlgorithmFactory.CreateCipherAlgorithm
                            (
                                aProfile.CipherAlgorithm
                            );

                    // A new session key from the profile's cipher encrypts the body. The session
                    // key is then itself encrypted for the bank and carried in HNVSK.
                    byte[] vbSessionKey = aAlgo.GenerateSessionKey();

                    m_aReqMsgBuf.Encrypt (vbSessionKey, aAlgo);

                    IFinSecurityMedia aMedium = aContact.SecurityMedia;

                    // A medium that reports CanVerifyEncrypt encrypts the session key itself.
                    // Otherwise the bank key object's own Encrypt is used with the same operation
                    // mode.
                    if (aMedium != null &&
                        ((aMedium.Capabilities & FinSecurityMediaCaps.CanVerifyEncrypt) != 0))
                    {
                        vbEncKey = 
                            aMedium.Encrypt 
                            (
                                aContact,
                                aBankCipheringKey,
                                aProfile.CipherOperationMode,
                                vbSessionKey
                            );
                    }
                    else
                    {
                        vbEncKey = 
                            aBankCipheringKey.Encrypt 
                            (
                                aProfile.CipherOperationMode,
                                vbSessionKey
                            );
                    }
                }

                // Built after the body was encrypted, because it carries the encrypted session key
                // produced above.
                FinSegment aHNVSKSegment =
                        _CreateHNVSK 
                        (
                            aDialog.Contact,
                            aBankCipheringKey,
                            vbEncKey, 
                            aDialog.Encryption, 
                            FinCompression.None
                        );

                // HNVSK goes in front of everything, including signature heads, so it becomes the
                // first segment of the sent message.
                m_aReqMsgBuf.Insert (0, aHNVSKSegment.GenerateBytes());
            }

            // Sent marks the buffer as final. Only ParseRespMsgBuf is accepted from here on.
            m_nState = FinMessageState.Sent;

            return m_aReqMsgBuf;
        }

        /// <summary>
        /// Parse the response buffer.
        /// </summary>
        internal void ParseRespMsgBuf 
            (FinDialog  aDialog,
             FinMessageBuffer  aRespMsgBuf)
        {
            // A response can only be matched to a message that has gone out.
            if (m_nState != FinMessageState.Sent)
            {
                throw 
                    new InvalidOperationException
                    (
                        "ParseRespMsgBuf: Message has not been sent."
                    );
            }

            // HNHBS is ignored, so msg contains more than two segments:
            //
            if (aRespMsgBuf.Count <= 2)
            {
                throw 
                    new InvalidOperationException
                    (
                        "ParseRespMsgBuf: Buffer contains no content segments."
                    );
            }

            // The contact's medium decides below whether real decryption and medium-based
            // verification are possible.
            FinContact aContact = aDialog.Contact;
            FinSecurityProfile aProfile = aContact.SecurityProfile;

            IFinSecurityMedia aMedium = aContact.SecurityMedia;


            // A request sent with dialog ID "0" takes the response's ID. Any other dialog ID
            // mismatch, like a message number mismatch, is only traced, and parsing continues.
            if (m_sDialogID == "0")
            {
                m_sDialogID = aRespMsgBuf.DialogID;
            }
            else if (m_sDialogID != aRespMsgBuf.DialogID)
            {
                FinMonitor.Singleton.Trace
                (
                    aDialog,
                    "*** Dialog ID of response message does not match dialog ID of request!"
                );
            }

            if (m_nMsgNo != aRespMsgBuf.MsgNo)
            {
                FinMonitor.Singleton.Trace 
                (
                    aDialog,
                    "*** Message number of response message does not match message number of request!"
                );
            }

            // Decryption comes before the trace and before the signature check, since both need
            // the readable segments.
            if (aRespMsgBuf.Encrypted)
            {
                // PlainText or None encryption, or a contact without a security medium, takes the
                // keyless Decrypt path.
                if (aDialog.Encryption == FinEncryption.PlainText || 
                    aDialog.Encryption == FinEncryption.None ||
                    aMedium == null
                    )
                {
                    aRespMsgBuf.Decrypt 
                    (
                        null,          // no session key
                        null           // dummy-algo
                    );
                }
                else
                {
                    // The first segment is parsed as the encryption header. Its element positions
                    // shift by one between versions: 7 and 8 from version 3, 6 and 7 below.
                    FinSegmentBuffer aBuf = aRespMsgBuf.FirstBuffer;

                    FinSegment aSegment = new FinSegment();

                    aSegment.ParseBytes (aBuf);

                    int nCipherAlgoIndex;
                    int nKeyNameIndex;

                    if (aSegment.Version >= 3)
                    {
                        nCipherAlgoIndex = 7;
                        nKeyNameIndex = 8; 
                    }
                    else
                    {
                        nCipherAlgoIndex = 6;
                        nKeyNameIndex = 7;
                    }

                    // Group elements 5 and 6 of the key name give the key number and version used
                    // to pick the user ciphering key from the medium.
                    int nKeyNo      = aSegment.GetIntegerElement (nKeyNameIndex, 5);
                    int nKeyVersion = aSegment.GetIntegerElement (nKeyNameIndex, 6);

                    FinSecureKey aKey = aMedium.ObtainKey 
                        (
                            aContact, 
                            FinSecureKeyType.UserCipheringKey, 
                            nKeyNo,
                            nKeyVersion
                        );

                    // The medium returning no key stops parsing with DecryptFailure. The state
                    // stays Sent.
                    if (aKey == null)
                    {
                        throw 
                            new FinSecurityException
                            (
                                FinSecurityExceptionCode.DecryptFailure,
                                "Missing key for decryption!"
                            );
                    }

                    // Build Algo using data from response message

                    FinOperationMode nCipherOperationMode = 
                        (FinOperationMode)aSegment.GetIntegerElement (nCipherAlgoIndex, 2);

                    // Group elements 2 and 3 of the response's own header give the mode and
                    // cipher, so a bank choice that differs from the local profile is still
                    // decrypted.
                    FinCipher nCipherAlgo = 
                        (FinCipher)aSegment.GetIntegerElement (nCipherAlgoIndex, 3);

                    IFinCipherAlgorithm aAlgo = 
                        FinCipherAlgorithmFactory.CreateCipherAlgorithm (nCipherAlgo);

                    // A cipher code that the factory doesn't know is rejected here instead of
                    // failing inside Decrypt.
                    if (aAlgo == null)
                    {
                        throw 
                            new FinSecurityException
                            (
                                FinSecurityExceptionCode.DecryptFailure,
                                "Unknown cipher algorithm!"
                            );
                    }

                    // Decrypt and update buffer

                    int nCryptogramIndex = aSegment.Version >= 3 ? 7 : 6;

                    // The encrypted session key is element 4 of the same group as the algorithm;
                    // for example, a version 3 header is read at (7, 4).
                    byte[] vbCryptogram = 
                            aSegment.GetBinaryElement (nCryptogramIndex, 4).ToArray();
                    
                    // The medium unwraps the session key with the user ciphering key. Decrypt then
                    // opens the body with that key and the response's cipher.
                    byte[] vbSessionKey = 
                        aMedium.Decrypt
                        (
                            aContact,
                            aKey,
                            nCipherOperationMode,
                            vbCryptogram
                        );

                    aRespMsgBuf.Decrypt (vbSessionKey, aAlgo);
                }
            }

            // Traced after decryption, so the log shows readable segments.
            FinMonitor.Singleton.TraceMsgBuf (aDialog, aRespMsgBuf);

            if (aRespMsgBuf.Signed)
            {
                // A signed response is read with HNSHK as its first segment and HNSHA as its last.
                FinSegmentBuffer aBuf = aRespMsgBuf.FirstBuffer;

                FinSegment aHNSHKSegment = new FinSegment();

                aHNSHKSegment.ParseBytes (aBuf);

                FinSegmentBuffer aHNSHABuf = aRespMsgBuf.LastBuffer;

                FinSegment  aHNSHASegment = new FinSegment();

                aHNSHASegment.ParseBytes (aHNSHABuf);

                // The signature bytes come from HNSHA element 3. They are null when that element
                // is absent, which is handled below.
                FinByteBuffer aSigBuf = aHNSHASegment.GetBinaryElement (3, 1);
                
                aRespMsgBuf.RemoveAt (aRespMsgBuf.Count - 3);

                // The security function sits in element 3 from HNSHK version 4 and in element 2
                // before that, the same shift the builder makes for the leading profile element.
                int nSecurityFunctionIndex = (aHNSHKSegment.Version >= 4) ? 3 : 2;       
                int nSecurityFunctionCode = aHNSHKSegment.GetIntegerElement (nSecurityFunctionIndex, 1);

                // For PIN/TAN contacts, function code 0 or any code of 900 and above is recorded
                // as DummySignature without any verification.
                if (aContact.IsPinTan &&
                    (nSecurityFunctionCode == 0 || nSecurityFunctionCode >= 900))
                {
                    m_nBankSignature = FinMessageBankSignature.DummySignature;
                }
                else
                {
                    bool fIsKeyFromHIISA = false;
                    FinSecureKey aBankKey;

                    // On the first response of a bank key init dialog, the key is taken from that
                    // response's HIISA. A signature checked with it is only TentativelyVerified,
                    // since the key and the signature arrive in the same message.
                    if (aDialog.DialogType == FinDialogType.InitBankKey && aRespMsgBuf.MsgNo == 1)
                    {
                        fIsKeyFromHIISA = true;
                        aBankKey = _ExtractHIISA (aRespMsgBuf);
                    }
                    else
                    {
                        fIsKeyFromHIISA = false;
                        aBankKey = aContact.GetBankKey (FinSecureKeyType.BankAuthenticationKey);
                    }

                    // No key found: PIN/TAN contacts accept this as DummySignature. Every other
                    // profile records BankKeyNotFound and throws.
                    if (aBankKey == null)
                    {
                        if (aContact.IsPinTan)
                        {
                            m_nBankSignature = FinMessageBankSignature.DummySignature;
                        }
                        else
                        {
                            m_nBankSignature = FinMessageBankSignature.BankKeyNotFound;

                            throw 
                                new FinSecurityException
                                (
                                    FinSecurityExceptionCode.SignatureVerifyFailure,
                                    "Missing key for signature verification!"
                                );
                        }
                    }
                    else
                    {
                        // Each failure path sets VerifyFailed before throwing, so BankSignature
                        // still tells why parsing stopped.
                        if (aSigBuf == null)
                        {
                            m_nBankSignature = FinMessageBankSignature.VerifyFailed;

                            throw 
                                new FinSecurityException
                                (
                                    FinSecurityExceptionCode.SignatureVerifyFailure,
                                    "Bank signature value not found!"
                                );
                        }

                        // build verification algo from data in HNSHK segment

                        int nHashAlgoIndex = (aHNSHKSegment.Version >= 4) ? 10 : 9;
                        // Hash and mode positions shift by one between HNSHK versions: 10 and 11
                        // from version 4, 9 and 10 below. The hash code is read from group element
                        // 2 and the mode from element 3.
                        int nOpModeIndex = (aHNSHKSegment.Version >= 4) ? 11 : 10;

                        FinOperationMode nOpMode = 
                            (FinOperationMode)aHNSHKSegment.GetIntegerElement 
                            (nOpModeIndex, 3);

                        FinHash nHashAlgo = 
                            (FinHash)aHNSHKSegment.GetIntegerElement 
                            (nHashAlgoIndex, 2);

                        IFinHashAlgorithm aAlgo = 
                            FinHashAlgorithmFactory.CreateHashAlgorithm 
                            (
                                nHashAlgo
                            );

                        // A hash code that the factory doesn't know counts as a failed
                        // verification, not as an unsigned message.
                        if (aAlgo == null)
                        {
                            m_nBankSignature = FinMessageBankSignature.VerifyFailed;
                            throw 
                                new FinSecurityException
                                (
                                    FinSecurityExceptionCode.SignatureVerifyFailure,
                                    "Unknown hash algorithm!"
                                );
                        }

                        // calculate hash over message without signature

                        byte[] vbHash = aRespMsgBuf.Hash (aAlgo);

                        // Verification uses the bank's declared hash and mode, not the local
                        // profile's.
                        byte[] vbSig = aSigBuf.ToArray();

                        bool fVerified = false;

                        // Same split as for encryption: a medium with CanVerifyEncrypt verifies,
                        // and otherwise the bank key object does.
                        if (aMedium != null &&
                            ((aMedium.Capabilities & FinSecurityMediaCaps.CanVerifyEncrypt) != 0))
                        {
                            fVerified = 
                                aMedium.Verify
                                (
                                    aContact,
                                    aBankKey,
                                    nOpMode,
                                    nHashAlgo,
                                    vbHash,
                                    vbSig
                                );

                        }
                        else
                        {
                            fVerified = 
                                aBankKey.Verify
                                (
                                    nOpMode,
                                    nHashAlgo,
                                    vbHash,
                                    vbSig
                                );
                        }

                        if (! fVerified)
                        {
                            m_nBankSignature = FinMessageBankSignature.VerifyFailed;
                            throw 
                                new FinSecurityException
                                (
                                    FinSecurityExceptionCode.SignatureVerifyFailure,
                                    "Bank signature is invalid!"
                                );
                        }

                        // A key from the trusted store gives Verified. A key taken from this
                        // response's HIISA gives TentativelyVerified.
                        m_nBankSignature = (fIsKeyFromHIISA) ? FinMessageBankSignature.TentativelyVerified : FinMessageBankSignature.Verified;
                    }
                }

                // Drops the first buffer, the HNSHK parsed above, so the routing loop does not
                // treat it as a response segment.
                aRespMsgBuf.RemoveAt (0);
            }
            else
            {
                // Unsigned response: BankSignature is set to None.
                m_nBankSignature = FinMessageBankSignature.None;
            }

            // Each remaining segment is parsed and routed in arrival order. A later HIRMG replaces
            // an earlier one.
            foreach (FinSegmentBuffer aBuf in aRespMsgBuf.Buffers)
            {
                FinSegment aSegment = new FinSegment();

                aSegment.ParseBytes (aBuf);

                _AddResponseSegment (aSegment);
            }

            // Orders learn the dialog ID and message number, including an ID taken over from the
            // response above.
            foreach (FinOrder aOrder in m_vOrders)
            {
                aOrder.SetMessageRef (m_sDialogID, m_nMsgNo);
            }

            // Done is final. No method in this class accepts a Done message for changes.
            m_nState = FinMessageState.Done;
        }

        /// <summary>
        /// Evaluate the result of the message and assign it to the 
        /// message result field.
        /// </summary>
        /// <param name="aDialog">dialog the message belonged to.
        /// </param>
        internal void EvaluateMessageResult(FinDialog aDialog)
        {
            // Message number 1 gets the full evaluation of every status. Later messages only check
            // whether HIRMG reports success and replace the result outright, which can also lower
            // an earlier value.
            if (m_nMsgNo == 1)
            {
                _EvaluateDialogResult (aDialog);
            }
            else
            {
                m_nMessageResult = 
                    (m_aStatusSegment != null && m_aStatusSegment.Success) ?
                    FinMessageResult.Success : FinMessageResult.Error;
            }
        }

        #endregion Internal methods

        #region Private methods

        /// <summary>
        /// Add a response segment either as status code for the appropriate
        /// order or as orphan segment.
        /// </summary>
        /// <param name="aSegment">segment to be added.
        /// </param>
        private void _AddResponseSegment
            (FinSegment  aSegment)
        {
            // HIRMG becomes the message status whatever its reference number. With several, the
            // last one is kept.
            if (aSegment.Type == "HIRMG")
            {
                m_aStatusSegment = new FinStatusSegment (aSegment);
            }
            else
            {
                FinOrder aOrder = null;

                int nRefSegNo = aSegment.RefSegNo;

                // A reference number of 0 or less skips the order lookup, and the segment goes
                // straight to the unmatched branch.
                if (nRefSegNo > 0)
                {
                    aOrder = FindOrder (nRefSegNo);
                }

                if (aOrder != null)
                {
                    // A matched HIRMS replaces any status the order already had. Other matched
                    // segments are added as response data of that order.
                    if (aSegment.Type == "HIRMS")
                    {
                        aOrder.SetStatusSegment (new FinStatusSegment (aSegment));
                    }
                    else
                    {
                        aOrder.AddResponseSegment (aSegment);
                    }
                }
                else
                {
                    // An unmatched HIRMS goes to the only order when there is exactly one and it
                    // has no status yet; otherwise it is orphaned. For example, one order and two
                    // unmatched HIRMS: the first goes to the order, the second is orphaned.
                    if (aSegment.Type == "HIRMS")
                    {
                        if (m_vOrders.Count == 1)
                        {
                            aOrder = m_vOrders[0];

                            if (aOrder.StatusSegment == null)
                            {
                                aOrder.SetStatusSegment (new FinStatusSegment (aSegment));
                            }
                            else
                            {
                                m_vOrphanStatusSegments.Add (new FinStatusSegment (aSegment));
                            }
                        }
                        else
                        {
                            m_vOrphanStatusSegments.Add (new FinStatusSegment (aSegment));
                        }
                    }
                    else
                    {
                        // Unmatched non-status segments are kept in arrival order.
                        m_vOrphanResponseSegments.Add (aSegment);
                    }
                }
            }
        }

        /// <summary>
        /// Shared by both Sign overloads. The contact must have a UserID and the message's FinTS
        /// version, and the message must be in Init or Signed. Only the first call, in Init,
        /// applies the default of one signature, numbers the orders and builds the buffer. Later
        /// calls keep the buffer so that signatures stack.
        /// </summary>
        private void _BeforeSign(FinContact aContact)
        {
            if (aContact.UserID == null ||
                aContact.FinTSVersion != m_nFinTSVersion)
            {
                throw new InvalidOperationException 
                    ("_BeforeSign: Inappropriate FinContact.");
            }

            if (m_nState != FinMessageState.Init &&
                m_nState != FinMessageState.Signed)
            {
                throw 
                    new InvalidOperationException
                    (
                        "_BeforeSign: Message not in Init or Signed state."
                    );
            }

            if (m_nState == FinMessageState.Init)
            {
                if (NumSignaturesRequired == 0)
                {
                    // Goes through the property setter, which accepts 1 because the state is still
                    // Init.
                    NumSignaturesRequired = 1;
                }

                // With one signature the orders start at 3, after the header and the HNSHK at 2.
                _RenumOrders (NumSignaturesRequired + 2);

                m_aReqMsgBuf = _GenerateReqMsgBuf();
            }
        }

        /// <summary>
        /// Called only after the HNSHA has been appended. The contact's signature count and the
        /// Signed state therefore change only for a complete signature.
        /// </summary>
        private void _AfterSign(FinContact aContact)
        {
            aContact.CountSignature();

            m_nState = FinMessageState.Signed;
        }

        /// <summary>
        /// Full evaluation for the first message of a dialog. A missing HIRMG is an Error.
        /// Otherwise HIRMG, orphan HIRMS and order statuses are checked in that order, and each is
        /// given the request segment type that lets element-specific codes be classified.
        /// </summary>
        private void _EvaluateDialogResult(FinDialog aDialog)
        {
            if (m_aStatusSegment == null)
            {
                _SetMessageResult (FinMessageResult.Error);
            }
            else
            {
                _EvaluateStatusSegment (aDialog, m_aStatusSegment);

                foreach (FinStatusSegment aHIRMSAdd in m_vOrphanStatusSegments)
                {
                    int nRefSegNo = aHIRMSAdd.Segment.RefSegNo;

                    string sRequestSegmentType;

                    // Reference numbers match the fixed numbers given when building, 2 for HNSHK
                    // and 998 for HNVSK; 999 maps to HNVSD. Any other number is treated as an
                    // HNSHA reference.
                    switch (nRefSegNo)
                    {
                    case 2:
                        sRequestSegmentType = "HNSHK";
                        break;
                    case 998:
                        sRequestSegmentType = "HNVSK";
                        break;
                    case 999:
                        sRequestSegmentType = "HNVSD";
                        break;
                    default :
                        sRequestSegmentType = "HNSHA";
                        break;
                    }

                    _EvaluateStatusSegment (aDialog, aHIRMSAdd, sRequestSegmentType);
                }

                // Order statuses are checked with the order type and segment version, which the
                // HKIDN and HKVVB rules use.
                foreach (FinOrder aOrder in m_vOrders)
                {
                    if (aOrder.StatusSegment != null)
                    {
                        _EvaluateStatusSegment 
                            (aDialog, aOrder.StatusSegment, aOrder.OrderType, aOrder.OrderSegment.Version);
                    }
                }

                FinContact aContact = aDialog.Contact;

                // In PIN/TAN mode, a dialog security function that the contact doesn't allow, or
                // that differs from the contact's own, gives a TAN process error even when every
                // status was fine.
                if (aContact.IsPinTan)
                {
                    if (!aContact.IsAllowedSecurityFunction (aDialog.SecurityFunction) ||
                        aContact.SecurityFunction != aDialog.SecurityFunction)
                    {
                        _SetMessageResult (FinMessageResult.ErrorTanProcess);
                    }
                }
            }
        }

        /// <summary>
        /// Walks each status of one segment and raises the message result. The checks run in a
        /// fixed order, and continue skips the remaining checks for that status, so the first
        /// matching rule decides. DEG and GD narrow codes of 9000 and above to a cause for the
        /// named request segment type.
        /// </summary>
        private void _EvaluateStatusSegment
            (FinDialog aDialog, FinStatusSegment aHIRMX, string sRequestSegmentType = null, int nRequestSegmentVersion = 0)
        {
            bool fPinTanMode = aDialog.Contact.IsPinTan;

            foreach (FinStatus aStatus in aHIRMX)
            {
                int nCode = aStatus.Code;
                int aDEG = aStatus.DEG;
                int aGD = aStatus.GD;

                // These PIN codes are only classified in PIN/TAN mode. In other modes they fall
                // through to the generic 9000+ Error at the end.
                if (fPinTanMode)
                {
                    if (nCode == 9931 || nCode == 9942 || nCode == 9910)
                    {
                        _SetMessageResult (FinMessageResult.ErrorPin);
                        continue;
                    }
                }

                // Checked for every segment type, before any segment-specific rule.
                if (nCode == 9390)
                {
                    _SetMessageResult (FinMessageResult.ErrorSignatureID);
                    continue;
                }
                else if (nCode == 9340)
                {
                    _SetMessageResult (FinMessageResult.ErrorSignatureID);
                    continue;
                }
                else if (nCode == 9391)
                {
                    _SetMessageResult (FinMessageResult.ErrorCustSysID);
                    continue;
                }

                // TAN process codes are again limited to PIN/TAN mode.
                if (fPinTanMode)
                {
                    if (nCode == 9955 || nCode == 9980 || nCode == 9380)
                    {
                        _SetMessageResult (FinMessageResult.ErrorTanProcess);
                        continue;
                    }
                }

                // Segment-specific rules apply only when a request type is given. The HIRMG call
                // passes none.
                if (!String.IsNullOrEmpty(sRequestSegmentType))
                {
                    if (sRequestSegmentType == "HNSHK")
                    {
                        if (nCode >= 9000)
                        {
                            // The HNSHK and HNVSK rules look one position higher from FinTS 300.
                            // This matches the extra leading profile element that those segment
                            // versions write.
                            if (m_nFinTSVersion >= 300)
                            {
                                if (aDEG == 7 && aGD == 3)
                                {
                                    _SetMessageResult (FinMessageResult.ErrorCustSysID);
                                    continue;
                                }
                            }
                            else
                            {
                                if (aDEG == 6 && aGD == 3)
                                {
                                    _SetMessageResult (FinMessageResult.ErrorCustSysID);
                                    continue;
                                }
                            }
                        }
                    }
                    else if (sRequestSegmentType == "HNSHA")
                    {
                        if (nCode >= 9000)
                        {
                            // For HNSHA, a 9000+ code at element 4, group element 1, where PIN and
                            // TAN are written, counts as a PIN error.
                            if (aDEG == 4 && aGD == 1)
                            {
                                _SetMessageResult (FinMessageResult.ErrorPin);
                                continue;
                            }
                        }
                    }
                    else if (sRequestSegmentType == "HNVSK")
                    {
                        if (nCode >= 9000)
                        {
                            if (m_nFinTSVersion >= 300)
                            {
                                if (aDEG == 5 && aGD == 3)
                                {
                                    _SetMessageResult (FinMessageResult.ErrorCustSysID);
                                    continue;
                                }
                            }
                            else
                            {
                                if (aDEG == 4 && aGD == 3)
                                {
                                    _SetMessageResult (FinMessageResult.ErrorCustSysID);
                                    continue;
                                }
                            }
                        }
                    }
                    else if (sRequestSegmentType == "HKIDN")
                    {
                        if (nCode >= 9000)
                        {
                            if (aDEG == 4 && aGD == 0)
                            {
                                _SetMessageResult (FinMessageResult.ErrorCustSysID);
                                continue;
                            }
                        }
                    }
                    else if (sRequestSegmentType == "HKVVB")
                    {
                        if (nCode >= 9000)
                        {
                            // HKVVB at element 1, group element 3, gives a version error. Below
                            // FinTS 300, any 9000+ status on an HKVVB whose version isn't 2 does
                            // the same.
                            if (aDEG == 1 && aGD == 3)
                            {
                                _SetMessageResult (FinMessageResult.ErrorProcPrepVersion);
                                continue;
                            }
                            if (m_nFinTSVersion < 300 && nRequestSegmentVersion != 2)
                            {
                                _SetMessageResult (FinMessageResult.ErrorProcPrepVersion);
                                continue;
                            }
                        }

                        // A 9010 with exactly this text counts as a PIN error. It is reached only
                        // when the 9000+ checks above did not already decide.
                        if (nCode == 9010 && aStatus.Text == "Anmeldung gescheitert")
                        {
                            _SetMessageResult (FinMessageResult.ErrorPin);
                            continue;
                        }
                    }
                }

                // Code 3072 with at least one parameter stores the new user ID and, if a second
                // parameter is present, the new default customer ID. Without parameters it leaves
                // the result unchanged.
                if (nCode == 3072 && aStatus.Parameters != null && aStatus.Parameters.Length >= 1)
                {
                    m_sNewUserID = aStatus.Parameters[0];
                    m_sNewDefaultCustID = (aStatus.Parameters.Length >= 2) ? aStatus.Parameters[1] : null;
                    _SetMessageResult (FinMessageResult.NewUserID);
                }
                else if (fPinTanMode &&
                         (nCode == 9932 || nCode == 3916 || nCode == 3932))
                {
                    m_fMustChangePin = true;
                    _SetMessageResult (FinMessageResult.MustChangePin);
                }
                else if (nCode >= 9000)
                {
                    _SetMessageResult (FinMessageResult.Error);
                }
            }
        }

        /// <summary>
        /// Keeps the higher value by the enum's numeric order. Results from many statuses therefore
        /// combine into the highest-ranked one, whatever order they arrive in.
        /// </summary>
        private void _SetMessageResult(FinMessageResult nMsgRes)
        {
            if (nMsgRes > m_nMessageResult)
            {
                m_nMessageResult = nMsgRes;
            }
        }

        /// <summary>
        /// Returns the first HIISA that parses to a bank authentication key. HIISA segments with
        /// other key types, or that don't parse to a key, are skipped, and null means none was
        /// found.
        /// </summary>
        private FinSecureKey _ExtractHIISA (FinMessageBuffer aMsgBuf)
        {
            FinSecureKey aKey = null;

            foreach (FinSegmentBuffer aBuf in aMsgBuf.Buffers)
            {
                if (aBuf.SegmentType == "HIISA")
                {
                    FinSegment aSegment = new FinSegment();

                    aSegment.ParseBytes (aBuf);

                    aKey = FinSecureKey.ParseHIISA (aSegment);

                    if (aKey != null && 
                        aKey.KeyType == FinSecureKeyType.BankAuthenticationKey)
                    {
                        break;
                    }

                    aKey = null;
                }
            }

            return aKey;
        }

        /// <summary>
        /// Assigns consecutive numbers in list order from nStartSegNo and overwrites the existing
        /// numbers; for example, a start of 3 with three orders gives 3, 4 and 5.
        /// </summary>
        private void _RenumOrders 
            (int nStartSegNo)
        {
            foreach (FinOrder aOrder in m_vOrders)
            {
                aOrder.OrderSegment.SegNo = nStartSegNo++;
            }
        }

        /// <summary>
        /// Fresh buffer holding only the order segments. The last constructor argument is 2, plus 2
        /// per required signature, plus 1 per order; for example, one signature and two orders give
        /// 6. When called from the first Sign, the dialog ID is still null and the message number
        /// 0.
        /// </summary>
        private FinMessageBuffer _GenerateReqMsgBuf()
        {
            FinMessageBuffer aBuf = new FinMessageBuffer 
                (
                    m_nFinTSVersion,
                    m_sDialogID,
                    m_nMsgNo,
                    0,
                    2 + 2 * m_nNumSignaturesRequired + m_vOrders.Count
                );

            foreach (FinOrder aOrder in m_vOrders)
            {
                aBuf.Add (aOrder.OrderSegment.GenerateBytes());
            }

            return aBuf;
        }

        /// <summary>
        /// Builds the encryption header with the fixed segment number 998, which
        /// _EvaluateDialogResult uses to recognise statuses about it. The element groups follow in
        /// a fixed order, filled from the contact, the key, the profile and the encrypted session
        /// key.
        /// </summary>
        private FinSegment _CreateHNVSK
            (FinContact          aContact, 
             FinSecureKey        aKey,
             byte[]              vbCryptogram,
             FinEncryption       nEncryption,
             FinCompression      nCompression)
        {
            FinSecurityProfile aProfile = aContact.SecurityProfile;

            // A shorter encrypted key is left-padded with zero bytes to the key length; for
            // example, 255 bytes for a 256-byte key get one leading zero. With no key there is no
            // padding, and the PlainText value is used as is.
            if (aKey != null && vbCryptogram.Length < aKey.KeyLength)
            {
                byte[] vbFilled = new byte[aKey.KeyLength];

                Buffer.BlockCopy 
                    (
                        vbCryptogram, 0,
                        vbFilled, aKey.KeyLength - vbCryptogram.Length, 
                        vbCryptogram.Length
                    );

                vbCryptogram = vbFilled;
            }

            FinSegment aSegment = 
                 new FinSegment 
                 (
                     "HNVSK", 
                     (m_nFinTSVersion >= 300) ? 3 : 2
                 );

            aSegment.SegNo = 998;

            int nSegElemIndex = 2;

            // Version 3 starts with the profile's procedure code and version, which moves every
            // later group one position up.
            if (aSegment.Version == 3)
            {
                aSegment.SetStringElement (nSegElemIndex, 1, aProfile.SecurityProcCode);
                aSegment.SetIntegerElement (nSegElemIndex, 2, aProfile.SecurityProcVersion);
                nSegElemIndex++;
            }

            aSegment.SetIntegerElement (nSegElemIndex++, 1, (int)nEncryption);

            aSegment.SetStringElement (nSegElemIndex++, 1, "1");

            aSegment.SetStringElement (nSegElemIndex, 1, "1");

            // The key's CID is written only when both the key and its CID exist.
            if (aKey != null && aKey.CID != null)
            {
                aSegment.SetBinaryElement (nSegElemIndex, 2, aKey.CID);
            }

            // The customer system ID is written only when the contact's CustSysStat is nonzero. A
            // missing ID is written as "0".
            if (aContact.CustSysStat != 0)
            {
                if (aContact.CustSysID != null)
                {
                    aSegment.SetStringElement (nSegElemIndex, 3, aContact.CustSysID);
                }
                else
                {
                    aSegment.SetStringElement (nSegElemIndex, 3, "0");
                }
            }

            nSegElemIndex++;

            // Local clock time, taken once so that date and time come from the same moment.
            DateTime aNow = DateTime.Now;

            aSegment.SetStringElement (nSegElemIndex, 1, "1");
            aSegment.SetDateElement (nSegElemIndex, 2, new Galvira.Swift.SwiftDate (aNow));
            aSegment.SetTimeElement (nSegElemIndex, 3, new Galvira.Swift.SwiftTime (aNow));

            nSegElemIndex++;

            aSegment.SetStringElement (nSegElemIndex, 1, "2");

            aSegment.SetIntegerElement 
                    (
                        nSegElemIndex, 
                        2, 
                        (int)aProfile.CipherOperationMode
                    );

            aSegment.SetStringElement (nSegElemIndex, 3, "13");

            aSegment.SetBinaryElement (nSegElemIndex, 4, vbCryptogram);
            aSegment.SetStringElement (nSegElemIndex, 5, aContact.IsRDH ? "6" : "5");
            aSegment.SetStringElement (nSegElemIndex, 6, "1");

            nSegElemIndex++;

            // The key name comes from the bank key. Without one (PlainText mode) it is built from
            // contact data with type "V" and number and version 0.
            if (aKey != null)
            {
                aSegment.SetStringElement (nSegElemIndex, 1, aKey.CountryCode);
                aSegment.SetStringElement (nSegElemIndex, 2, aKey.BankCode);
                aSegment.SetStringElement (nSegElemIndex, 3, aKey.UserID);
                aSegment.SetStringElement (nSegElemIndex, 4, aKey.KeyTypeLetter);
                aSegment.SetIntegerElement (nSegElemIndex, 5, aKey.KeyNumber);
                aSegment.SetIntegerElement (nSegElemIndex, 6, aKey.KeyVersion);
            }
            else
            {
                aSegment.SetStringElement (nSegElemIndex, 1, aContact.CountryCode);
                aSegment.SetStringElement (nSegElemIndex, 2, aContact.BankCode);
                aSegment.SetStringElement (nSegElemIndex, 3, aContact.UserID);
                aSegment.SetStringElement (nSegElemIndex, 4, "V");
                aSegment.SetStringElement (nSegElemIndex, 5, "0");
                aSegment.SetStringElement (nSegElemIndex, 6, "0");
            }

            nSegElemIndex++;

            // Written from the caller's value. GenerateReqMsgBuf always passes None.
            aSegment.SetIntegerElement (nSegElemIndex, 1, (int)nCompression);
            
            return aSegment;
        }

        /// <summary>
        /// Signature tail, version 2 from FinTS 300 and 1 below. Element 3 holds the binary
        /// signature and element 4 holds the PIN with an optional TAN. A TAN is written only
        /// together with a PIN.
        /// </summary>
        private FinSegment _CreateHNSHA
                (int nSegNo, byte[] vbSignature, string sPin, string sTan)
        {
            int nVersion = (m_nFinTSVersion >= 300) ? 2 : 1;

            FinSegment aSegment = new FinSegment ("HNSHA", nVersion);
            aSegment.SegNo = nSegNo;

            aSegment.SetStringElement (2, 1, "1");

            if (vbSignature != null)
            {
                aSegment.SetBinaryElement 
                    (
                        3, 
                        1, 
                        vbSignature
                    );
            }

            if (sPin != null)
            {
                aSegment.SetStringElement (4, 1, sPin);
                if (sTan != null)
                {
                    aSegment.SetStringElement (4, 2, sTan);
                }
            }

            return aSegment;
        }

        /// <summary>
        /// Signature head. Version 4 from FinTS 300 adds a leading profile element, and the element
        /// index then walks through the groups in a fixed order. The key, if given, decides the
        /// CID, the signature ID, the hash and mode choice, and the key name.
        /// </summary>
        private FinSegment _CreateHNSHK
            (FinContact          aContact, 
             int                 nSecurityFunction,
             FinSecureKey        aKey,
             FinSignerRole       nSignerRole,
             int                 nSegNo)
        {
            FinSegment aSegment = new FinSegment 
                (
                    "HNSHK",
                    (m_nFinTSVersion >= 300) ? 4 : 3
                );

            aSegment.SegNo = nSegNo;

            FinSecurityProfile aProfile = aContact.SecurityProfile;

            int nSegElemIndex = 2;

            if (aSegment.Version == 4)
            {
                aSegment.SetStringElement (nSegElemIndex, 1, aProfile.SecurityProcCode);
                aSegment.SetIntegerElement (nSegElemIndex, 2, aProfile.SecurityProcVersion);
                nSegElemIndex++;
            }

            aSegment.SetIntegerElement (nSegElemIndex++, 1, nSecurityFunction);
            aSegment.SetStringElement (nSegElemIndex++, 1, "1");
            aSegment.SetStringElement (nSegElemIndex++, 1, "1");
            // Signer role values of 1000 and above are written as 1. The role itself still drives
            // the ID choices below.
            aSegment.SetIntegerElement (nSegElemIndex++, 1, ((int)nSignerRole) < 1000 ? (int)nSignerRole : 1);

            aSegment.SetStringElement (nSegElemIndex, 1, "1");

            if (aKey != null && aKey.CID != null)
            {
                aSegment.SetBinaryElement (nSegElemIndex, 2, aKey.CID);
            }

            // The contact's signature ID is used unless the key carries a nonnegative one of its
            // own.
            long nSigID = aContact.SignatureID;

            if (aKey != null && aKey.SignatureID >= 0 )
            {
                nSigID = aKey.SignatureID;
            }

            string sSigID = nSigID.ToString();


            string sCustSysID = aContact.CustSysID;

            // The init-user-key and sync-customer-system roles send customer system ID "0" and
            // signature ID "1". The sync-signature-ID role keeps the customer system ID but sends
            // a fixed signature ID.
            switch (nSignerRole)
            {
            case FinSignerRole.SignerInitUserKey:
                sCustSysID = "0";
                sSigID = "1";
                break;

            case FinSignerRole.SignerSyncCustSysID:
                sCustSysID = "0";
                sSigID = "1";
                break;

            case FinSignerRole.SignerSyncSigID:
                sSigID = "9999999999999999";
                break;
            }

            // Written only when CustSysStat is nonzero. A missing ID is traced and sent as "0", so
            // the segment keeps its shape.
            if (aContact.CustSysStat != 0)
            {
                if (sCustSysID == null)
                {
                    FinMonitor.Singleton.Trace (null, "*** Required CustSysID is missing!");
                    sCustSysID = "0";
                }

                aSegment.SetStringElement (nSegElemIndex, 3, sCustSysID);
            }

            nSegElemIndex++;

            // Element after the customer system group, written as text so the fixed roles above
            // can replace it.
            aSegment.SetStringElement (nSegElemIndex++, 1, sSigID);

            DateTime aNow = DateTime.Now;

            aSegment.SetStringElement (nSegElemIndex, 1, "1");
            aSegment.SetDateElement (nSegElemIndex, 2, new Galvira.Swift.SwiftDate (aNow));
            aSegment.SetTimeElement (nSegElemIndex, 3, new Galvira.Swift.SwiftTime (aNow));

            nSegElemIndex++;

            FinHash nHashAlgo = aProfile.SignatureHashAlgorithm;
            
            FinOperationMode nOpMode = aProfile.SignatureOperationMode;

            // A user signature key switches to the digital-signature hash and mode. No key, or any
            // other key type, keeps the signature hash and mode.
            if (aKey != null && aKey.KeyType == FinSecureKeyType.UserSignatureKey)
            {
                nHashAlgo = aProfile.DigitalSignatureHashAlgorithm;
                nOpMode = aProfile.DigitalSignatureOperationMode;
            }

            aSegment.SetStringElement (nSegElemIndex, 1, "1");
            aSegment.SetIntegerElement (nSegElemIndex, 2, (int)nHashAlgo);
            aSegment.SetStringElement (nSegElemIndex, 3, "1");

            nSegElemIndex++;

            aSegment.SetStringElement (nSegElemIndex, 1, "6");

            bool fIsDDV = aContact.IsDDV;
            // Group element 2 depends only on whether the profile is DDV, whatever the key.
            aSegment.SetStringElement (nSegElemIndex, 2, fIsDDV ? "1" : "10");
            aSegment.SetIntegerElement (nSegElemIndex, 3, (int)nOpMode);

            nSegElemIndex++;

            // The key name comes from the signing key. Without one (PIN/TAN) it is built from
            // contact data with type "S" and number and version 0.
            if (aKey != null)
            {
                aSegment.SetStringElement (nSegElemIndex, 1, aKey.CountryCode);
                aSegment.SetStringElement (nSegElemIndex, 2, aKey.BankCode);
                aSegment.SetStringElement (nSegElemIndex, 3, aKey.UserID);
                aSegment.SetStringElement (nSegElemIndex, 4, aKey.KeyTypeLetter);
                aSegment.SetIntegerElement (nSegElemIndex, 5, aKey.KeyNumber);
                aSegment.SetIntegerElement (nSegElemIndex, 6, aKey.KeyVersion);
            }
            else
            {
                aSegment.SetStringElement (nSegElemIndex, 1, aContact.CountryCode);
                aSegment.SetStringElement (nSegElemIndex, 2, aContact.BankCode);
                aSegment.SetStringElement (nSegElemIndex, 3, aContact.UserID);
                aSegment.SetStringElement (nSegElemIndex, 4, "S");
                aSegment.SetStringElement (nSegElemIndex, 5, "0");
                aSegment.SetStringElement (nSegElemIndex, 6, "0");
            }

            return aSegment;
        }

        #endregion Private methods
    }
}
