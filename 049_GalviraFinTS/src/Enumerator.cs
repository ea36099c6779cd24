/*
 * Declares the shared value sets of the FinTS code: account kinds, authentication and message
 * results, algorithm codes, dialog, message and security media states, and exception codes. Most
 * are plain enums with explicit values, and several skip numbers or use large or negative
 * sentinels, so their values do not form dense ranges. Four carry the Flags attribute and are
 * meant to be combined bitwise.
 */
namespace Galvira.FinTS
{
using System;


public enum BuildingSavingsAcctType
{
	Null    =  0,
	Savings =  1,
	Credit  =  2,
	Loan    =  3
}

public enum BuildingSavingsContractStatus
{
	/// <summary>
	/// Null is -1 rather than 0, so a zero-initialised field or a default value reads as Closed,
	/// not Null; 6 to 8 are unused.
	/// </summary>
	Null                  =-1,

	Closed                = 0,
	NotClosed             = 1,
	Single                = 2,
	Deceased              = 3,
	NotYetEffective       = 4,
	NoSavingsDepositPossible = 5,
	GarnishedClaim           = 9
}

public enum FinAcctStmtFormat
{
	Null    = 0,
	MT940   = 1,
	ISO8583 = 2,
	PDF     = 3
}

public enum FinAcctTypeClass
{
	Giro = 0,
	Savings = 1,
	FixedtermDeposit = 2,
	Portfolio = 3,
	Loan = 4,
	CreditCard = 5,
	FondsPortfolio = 6,
	BuildingSaving = 7,
	Insurance = 8,
	Other = 9
}

public enum FinAuthenticateResult
{
	/// <summary>
	/// Success is 0 and every failure is negative; for the tries-left codes, tries remaining equals
	/// -(value + 5), so -7 gives 2 and -5 gives none.
	/// </summary>
	Success                   =   0,
	BadSecurityMediaID        =  -1,
	NoSecurityMedia           =  -2,
	WrongSecurityMedia        =  -3,
	WrongPassphrase           =  -4,
	WrongPassphraseNoTriesLeft=  -5,
	WrongPassphraseOneTryLeft =  -6,
	WrongPassphraseTwoTriesLeft= -7,
	WrongPassphraseThreeTriesLeft= -8,
	MediaBlocked              =  -9,
	NoPassphrase              = -10,
	BadPassphrase             = -11,
	InitPassphraseFailed      = -12,
	MustChangePassphrase      = -13,
	UserNameRequired          = -14,
	AuthenticateSecureNotSupported = -15,
	Cancelled                 = -16
}

public enum FinCipher
{
	None            = 0,
	TwoKeyTripleDES = 13
}

public enum FinCommService
{
	Null   = 0,
	BtxFif = 1,
	TcpIp  = 2,
	Https  = 3
}

/// <summary>
/// These members have no explicit values, so they count up from 0 in declared order (ProxyError is
/// 6); inserting or reordering members renumbers them.
/// </summary>
public enum FinCommServiceExceptionCode
{
	BadCommAddress,
	BadCommAddressSuffix,
	ConnectFailure,
	ConnectionClosed,
	ProtocolError,
	Timeout,
	ProxyError
}

public enum FinCommServiceState
{
	Disconnected = 0,
	Connected    = 1,
	Error        = 2
}

public enum FinCompression
{
	None = 0
}

public enum FinDialogState
{
	Null = 0,
	Idle = 1,
	Online = 2,
	Disposed = 3
}

[Flags]
public enum FinDialogType
{
	None                = 0x0000,

	Standard            = 0x0001,
	Anonymous           = 0x0002,
	SyncCustSysID       = 0x0004,
	SyncMsgNo           = 0x0008,
	SyncSigID           = 0x0010,
	RequestCommSettings = 0x0020,
	KeyChange           = 0x0040,
	InitBankKey         = 0x0080,
	InitUserKey         = 0x0100,
	KeyBlock            = 0x0200,
	KeyBlockAnon        = 0x0400,

	/// <summary>
	/// These two sit above bit 15, outside Any (0xFFFF), so a test against Any does not include
	/// them.
	/// </summary>
	RefreshUPD          = 0x00010000,
	RefreshBPD          = 0x00020000,

	Any                 = 0xFFFF,

	/// <summary>
	/// AnyAnonymous is 0x04A2 and AnyEncrypted is 0x035D; they share no bit, and together they
	/// cover all eleven flags from Standard to KeyBlockAnon (0x07FF).
	/// </summary>
	AnyAnonymous        = Anonymous|RequestCommSettings|
	                      InitBankKey|KeyBlockAnon,

	AnyEncrypted        = Standard|SyncCustSysID|SyncMsgNo|SyncSigID|
	                      KeyChange|InitUserKey|KeyBlock
}

public enum FinDtaExceptionCode
{
	BadFormat,
	BadChecksum,
	BadRecordLength,
	WrongRecord,
	Truncated
}

public enum FinEncryption
{
	None        = 0,
	TrippleDES  = 4,
	PlainText   = 998
}

public enum FinExchRateQuality
{
	Unknown  = 0,
	Delayed  = 1,
	Realtime = 2
}

public enum FinHash
{
	None         = 0,
	Sha1         = 1,
	/// <summary>
	/// 2 is skipped and RipeMD160 sits at 999, so Sha256 is 3 and the codes cannot be read as a
	/// contiguous index.
	/// </summary>
	Sha256       = 3,
	Sha384       = 4,
	Sha512       = 5,
	Sha256Sha256 = 6,
	RipeMD160    = 999
}

public enum FinIntRemittCostBearer
{
	Null = 0,
	OUR  = 1,
	SHA  = 2,
	BEN  = 3
}

public enum FinLanguage
{
	Default = 0,
	German  = 1,
	English = 2,
	French  = 3
}

public enum FinMessageBankSignature
{
	Null                    = 0,
	None                    = 1,
	Verified                = 2,
	TentativelyVerified     = 3,
	BankKeyNotFound         = 4,
	VerifyFailed            = 5,
	DummySignature          = 6
}

public enum FinMessageResult
{
	Success                 = 0,
	/// <summary>
	/// NewUserID (3072) and MustChangePin (3932) lie below Error (9000), and each other non-zero
	/// member lies at or above it.
	/// </summary>
	NewUserID               = 3072,
	MustChangePin           = 3932,
	Error                   = 9000,
	ErrorTanProcess         = 9380,
	ErrorSignatureID        = 9390,
	ErrorCustSysID          = 9391,
	ErrorProcPrepVersion    = 9800,
	ErrorPin                = 9910
}

public enum FinMessageState
{
	Init    = 0,
	Signed  = 1,
	Sent    = 2,
	Done    = 3
}

public enum FinOperationMode
{
	None          = 0x0,
	ZeroPad       = 0x2,
	ISO9796_1     = 0x10,
	ISO9796_2     = 0x11,
	PKCS1         = 0x12,
	PSS           = 0x13,
	DDV           = 999
}

public enum FinParseExceptionCode
{
	/// <summary>
	/// Only the first member has an explicit value; the rest count up by one, so BadHNVSD is 8.
	/// </summary>
	ScannerException = 0,
	IncompleteSegment,
	TooBig,
	NoData,
	NoHNHBK,
	NoHNHBS,
	WrongHNHBS,
	WrongMsgLen,
	BadHNVSD
}

/// <summary>
/// Disabled sits at -1, below Null, so it is the only member less than zero.
/// </summary>
public enum FinSecureKeyState
{
	Null    = 0,
	New     = 1,
	Passive = 2,
	Active  = 3,
	/// <summary>
	/// A bank ciphering key from a tentatively verified bank signature.
	/// </summary>
	Tentative = 4,
	/// <summary>
	/// A key the card reports as not usable.
	/// </summary>
	Disabled = -1
}

public enum FinSecureKeyType
{
	None                   = 0,
	UserCipheringKey       = 1,
	UserAuthenticationKey  = 2,
	UserSignatureKey       = 3,
	BankCipheringKey       = 6,
	BankAuthenticationKey  = 7
}

public enum FinSecurityExceptionCode
{
	BadSessionKey,
	DecryptFailure,
	SignatureVerifyFailure,
	BrokenKeyFile,
	IncompleteSecurityMedia,
	SmartCardFailure
}

[Flags]
public enum FinSecurityMediaCaps
{
	None                = 0x0000,
	CanCreate           = 0x0001,
	CanStoreContact     = 0x0002,
	CanStoreBankKeys    = 0x0004,
	CanGenerateUserKeys = 0x0008,
	CanUpdateUserKeys   = 0x0010,
	CanChangeUserKeys   = 0x0020,
	CanVerifyEncrypt    = 0x0040
}

public enum FinSecurityMediaKeyFileFormat
{
	RDH1  = 1,
	RDH2  = 2,
	RDH10 = 10,
	ALF   = 1000,
	FST   = 1001,
	SIZ   = 1002
}

[Flags]
public enum FinSecurityMediaPassphraseFlags
{
	None                = 0x0000,
	Numeric             = 0x0001,
	CanChange           = 0x0002,
	UserNameRequired    = 0x0004,
	AdminPinRequired    = 0x0008
}

public enum FinSecurityMediaState
{
	Null          = 0,
	Selected      = 1,
	Authenticated = 2,
	Error         = -1
}

public enum FinSecurityMediaType
{
	None        = 0,
	KeyFile     = 1,
	SmartCard   = 2,
	Void        = 4
}

[Flags]
public enum FinSegmentScannerState
{
	/// <summary>
	/// ParseError takes the top bit 0x8000, apart from the six state bits 0x0001 to 0x0020, so it
	/// can be set together with the state reached.
	/// </summary>
	ParseError    = 0x8000,

	StartElement  = 0x0001,
	Vanilla       = 0x0002,
	Quote         = 0x0004,
	BinLength     = 0x0008,
	AfterBinLength= 0x0010,
	EndOfSegment  = 0x0020
}

public enum FinServiceResult
{
	Success           = 0,
	NeedTan           = 1,
	Error             = 2,
	Fatal             = 3,
	NeedTanMediaName  = 4
}

public enum FinSignerRole
{
	/// <summary>
	/// The issuer, confirm and witness roles use 1, 3 and 4, while the sync and key-init roles
	/// start at 1000, which keeps the two groups apart.
	/// </summary>
	SignerIsIssuer    = 0x0001,
	SignerConfirms    = 0x0003,
	SignerWitness     = 0x0004,

	SignerSyncCustSysID= 1000,
	SignerSyncSigID   = 1001,
	SignerInitUserKey = 1002
}

public enum FinStoTimeUnit
{
	Null  = 0,
	/// <summary>
	/// These members hold character codes ('M' is 77, 'W' is 87), so casting a value to char yields
	/// the letter.
	/// </summary>
	Month = 'M',
	Week  = 'W'
}

public enum FinSyncMode
{
	SyncCustSysID = 0,
	SyncMsgNo     = 1,
	SyncSigID     = 2
}

public enum FinTanMediaStatus
{
	Undefined             = 0,
	Active                = 1,
	Available             = 2,
	ActiveFollowupCard    = 3,
	AvailableFollowupCard = 4
}

public enum FinTanMediaType
{
	/// <summary>
	/// All is 0 and is therefore the default value, unlike FinTanMediaStatus, where 0 is Undefined.
	/// </summary>
	All        = 0,
	Active     = 1,
	Available  = 2
}

public enum FinTransmogrifierExceptionCode
{
	ElementTooShort,
	ElementTooLong,
	ElementFormat,
	SyntaxElementFormatUnknown,
	BadSyntax,
	SegmentMismatch,
	TooFewElements,
	TooManyElements
}


}// namespace Galvira.FinTS
