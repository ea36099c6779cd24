using System;
using System.Runtime.InteropServices;
using System.Runtime.ConstrainedExecution;
using System.ComponentModel;
using System.IO;

//--------------------------------------------------------------------
// This class is used as additional data, when SolFS nonblocking I/O is used
//--------------------------------------------------------------------  
public class StreamHelper
{
/// <summary>
/// Starts as null because the class has no constructor. Whoever sets up a nonblocking operation
/// must assign a buffer large enough for the transfer before the helper is handed over. The field
/// is public and mutable, so replacing it while an operation is in progress would let later code
/// see a different array from the one first supplied.
/// </summary>
public byte[] m_Buffer;
/// <summary>
/// Also starts as null. It pairs with m_Buffer so that one object carries both the data and the
/// stream it belongs to. The helper does not implement IDisposable and never closes the stream, so
/// closing stays with whoever opened it, once the operation using this helper has finished.
/// </summary>
public System.IO.FileStream m_Stream;
};


namespace SolFSDrv 
{
	/// <summary>
	/// Holds only constants and is never instantiated. The values 1 through 7 follow the Windows
	/// service state codes, in the same order as those codes (stopped, start pending, stop pending,
	/// running, continue pending, pause pending, paused). They are compared against
	/// DriverStatus.currentState, so renumbering any of them would misread the reported state. They
	/// are plain ints rather than an enum, so nothing rejects a value outside 1 to 7. Callers
	/// comparing a state should handle an unknown value instead of assuming one of these seven.
	/// </summary>
	public struct DriverState
	{
		/// <summary>
		/// Driver is not running
		/// </summary>
		public const int dsDriverStopped = 1;
		/// <summary>
		/// Driver is starting
		/// </summary>
		public const int dsDriverStartPending = 2;
		/// <summary>
		/// Driver is stopping
		/// </summary>
		public const int dsDriverStopPending = 3;
		/// <summary>
		/// Driver is running
		/// </summary>
		public const int dsDriverRunning = 4;
		/// <summary>
		/// Driver continue pening
		/// </summary>
		public const int dsDriverContinuePending = 5;
		/// <summary>
		/// Driver pause pending
		/// </summary>
		public const int dsDriverPausePending = 6;
		/// <summary>
		/// Driver is paused
		/// </summary>
		public const int dsDriverPaused = 7;
	}
	

    /// <summary>
    /// SolFS driver service status
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
	public struct DriverStatus
	{
		/// <summary>
		/// Service type
		/// </summary>
		public int serviceType;
		/// <summary>
		/// Current state
		/// </summary>
		public int currentState;
		/// <summary>
		/// Controls accepted
		/// </summary>
		public int controlsAccepted;
		/// <summary>
		/// Exit code
		/// </summary>
		public int win32ExitCode;
		/// <summary>
		/// Specific exit code
		/// </summary>
		public int serviceSpecificExitCode;
		/// <summary>
		/// Check point
		/// </summary>
		public int checkPoint;
		/// <summary>
		/// Wait hint
		/// </summary>
		public int waitHint;
	}

    /// <summary>
    /// SolFS delegate to compute hash value
    /// </summary>
    public delegate void SolFSCalculateHashEvent(SolFSStorage Sender, byte[] buffer, byte[] hashBuffer, ref int Result);
    /// <summary>
    /// SolFS delegate to close file
    /// </summary>
    public delegate void SolFSCloseFileEvent(SolFSStorage Sender, ref uint FileHandle, ref int Result);
    /// <summary>
    /// SolFS delegate to compress data
    /// </summary>
    public delegate void SolFSCompressDataEvent(SolFSStorage Sender, byte[] inData, byte[] outData, ref int OutSize, uint CompressionLevel, ref int Result);
    /// <summary>
    /// SolFS compression
    /// </summary>
    public enum SolFSCompression: int
	{
	    /// <summary>
	    /// Unknown compression
	    /// </summary>
	    crUnknown = -1,
	    /// <summary>
	    /// RLE compression
	    /// </summary>
	    crRLE = 4,
	    /// <summary>
	    /// ZLib compression
	    /// </summary>
	    crZLib = 3,
	    /// <summary>
	    /// Custom compression handler
	    /// </summary>
	    crCustom = 2,
	    /// <summary>
	    /// Default compression handler
	    /// </summary>
	    crDefault = 1,
	    /// <summary>
	    /// No compression
	    /// </summary>
	    crNoCompression = 0
	};
    /// <summary>
    /// SolFS definition of crypt function
    /// </summary>
    public delegate void SolFSCryptDataEvent(SolFSStorage Sender, byte[] key, byte[] data, uint ObjectID, uint PageIndex, ref int Result);
    /// <summary>
    /// SolFS delegate to decompress data
    /// </summary>
    public delegate void SolFSDecompressDataEvent(SolFSStorage Sender, byte[] inData, byte[] outData, ref int OutSize, ref int Result);
    /// <summary>
    /// SolFS delegate to delete file
    /// </summary>
    public delegate void SolFSDeleteFileEvent(SolFSStorage Sender, string FileName, ref int Result);
    /// <summary>
    /// SolFS error codes
    /// </summary>
    public struct SolFSErrorCode
	{
		/// <summary>
		/// Storage File is corrupted, this file can not be opened
		/// </summary>
		public const int errInvalidStorageFile = -1;
		/// <summary>
		/// Specified page size is not valid
		/// </summary>
		public const int errInvalidPageSize = -2;
		/// <summary>
		/// Storage File is corrupted
		/// </summary>
		public const int errStorageFileCorrupted = -3;
		/// <summary>
		/// Too many transaction have been commited
		/// </summary>
		public const int errTooManyTransactionsCommiting = -4;
		/// <summary>
		/// Specified file or directory already exists
		/// </summary>
		public const int errFileOrDirectoryAlreadyExists = -5;
		/// <summary>
		/// Cannot perform the xact under multiple active transactions
		/// </summary>
		public const int errExistsActiveTransactions = -6;
		/// <summary>
		/// Tag already exist in the file
		/// </summary>
		public const int errTagAlreadyExistInFile = -7;
		/// <summary>
		/// Specified file not found (file's name is invalid)
		/// </summary>
		public const int errFileNotFound = -8;
		/// <summary>
		/// Specified path not located on storage
		/// </summary>
		public const int errPathNotFound = -9;
		/// <summary>
		/// Access mode requested for file conficts with active file reference
		/// </summary>
		public const int errSharingViolation = -10;
		/// <summary>
		/// Invalid file seek. Usually occurs when you are trying to seek to negative offset.
		/// </summary>
		public const int errSeekBeyondEOF = -11;
		/// <summary>
		/// No more file structures to scan
		/// </summary>
		public const int errNoMoreFiles = -12;
		/// <summary>
		/// Invalid file name
		/// </summary>
		public const int errInvalidFileName = -13;
		/// <summary>
		/// Already active
		/// </summary>
		public const int errStorageActive = -14;
		/// <summary>
		/// Not active
		/// </summary>
		public const int errStorageNotActive = -15;
		/// <summary>
		/// Invalid password
		/// </summary>
		public const int errInvalidPassword = -16;
		/// <summary>
		/// Storage opened read only
		/// </summary>
		public const int errStorageReadOnly = -17;
		/// <summary>
		/// No storage encryption handlers specified
		/// </summary>
		public const int errNoEncryptionHandlers = -18;
		/// <summary>
		/// Out of memory
		/// </summary>
		public const int errOutOfMemory = -19;
		/// <summary>
		/// Symbolic link destination not found
		/// </summary>
		public const int errLinkDestinationNotFound = -20;
		/// <summary>
		/// Specified file is not a link
		/// </summary>
		public const int errFileIsNotSymLink = -21;
		/// <summary>
		/// Buffer too small
		/// </summary>
		public const int errBufferTooSmall = -22;
		/// <summary>
		/// Bad compressed data
		/// </summary>
		public const int errBadCompressedData = -23;
		/// <summary>
		/// Invalid parameter
		/// </summary>
		public const int errInvalidParameter = -24;
		/// <summary>
		/// Storage is full
		/// </summary>
		public const int errStorageFull = -25;
		/// <summary>
		/// Interrupted by user
		/// </summary>
		public const int errInterruptedByUser = -26;
		/// <summary>
		/// Tag with the specified name not found
		/// </summary>
		public const int errTagNotFound = -27;
		/// <summary>
		/// Directory is not empty
		/// </summary>
		public const int errDirectoryNotEmpty = -28;
		/// <summary>
		/// File handle is closed
		/// </summary>
		public const int errHandleClosed = -29;
		/// <summary>
		/// Invalid stream handle
		/// </summary>
		public const int errInvalidStreamHandle = -30;
		/// <summary>
		/// Cannot open/create the specified file dues to file access error. Usually occurs when you trying to write to the ReadOnly file.
		/// </summary>
		public const int errFileAccessDenied = -31;
		/// <summary>
		/// No storage compression handlers specified
		/// </summary>
		public const int errNoCompressionHandlers = -32;
		/// <summary>
		/// Requested functionality is not implemented
		/// </summary>
		public const int errNotImplemented = -33;
		/// <summary>
		/// SolFS license key not set
		/// </summary>
		public const int errLicenseKeyNotSet = -34;
		/// <summary>
		/// Storage driver not installed
		/// </summary>
		public const int errDriverNotInstalled = -35;
		/// <summary>
		/// SolFS license key expired
		/// </summary>
		public const int errLicenseKeyExpired = -36;
		/// <summary>
		/// Storage file is created by the newer SolFS version
		/// </summary>
		public const int errNewStorageVersion = -37;
		/// <summary>
		/// Fatal internal error
		/// </summary>
		public const int errInternalError = -200;
		/// <summary>
		/// Last SolFS error code
		/// </summary>
		public const int errLastSolFSError = -37;
	}

    /// <summary>
    /// SolFS search by query flags
    /// </summary>
    public struct SolFSFindByQueryFlag
	{
		/// <summary>
		/// Recurse sub directories
		/// </summary>
		public const uint fqfRecurseSubdirectories = 0x00000001;
	}
	

    /// <summary>
    /// SolFS search file flags
    /// </summary>
    public struct SolFSFindFileFlag
	{
		/// <summary>
		/// Needs full name
		/// </summary>
		public const int ffNeedFullName = 0x00000001;
		/// <summary>
		/// Needs file times
		/// </summary>
		public const int ffNeedFileTimes = 0x00000002;
		/// <summary>
		/// Needs file size
		/// </summary>
		public const int ffNeedFileSize = 0x00000004;
		/// <summary>
		/// Emulate FAT attributes
		/// </summary>
		public const int ffEmulateFAT = 0x00008000;
	}
	

    /// <summary>
    /// SolFS delegate to flush file
    /// </summary>
    public delegate void SolFSFlushFileEvent(SolFSStorage Sender, uint FileHandle, ref int Result);
    /// <summary>
    /// SolFS format flags
    /// </summary>
    public struct SolFSFormatFlag
	{
		/// <summary>
		/// Fast format. Only file table and super page (root directory) are formatted.
		/// </summary>
		public const int ffFastFormat = 0x00000001;
	}
	

    /// <summary>
    /// SolFS delegate to get the size of opened file
    /// </summary>
    public delegate void SolFSGetFileSizeEvent(SolFSStorage Sender, uint FileHandle, ref ulong Size, ref int Result);
    /// <summary>
    /// SolFS delegate to get parent file 'free size'
    /// </summary>
    public delegate void SolFSParentSizeEvent(SolFSStorage Sender, uint FileHandle, ref ulong FreeSize, ref int Result);
    /// <summary>
    /// SolFS delegate to read file
    /// </summary>
    public delegate void SolFSReadFileEvent(SolFSStorage Sender, uint FileHandle, byte[] buffer, uint Count, ref int Result);
    /// <summary>
    /// SolFS delegate to seek file
    /// </summary>
    public delegate void SolFSSeekFileEvent(SolFSStorage Sender, uint FileHandle, long Offset, ushort Origin, ref int Result);
    /// <summary>
    /// SolFS delegate to set the size of file
    /// </summary>
    public delegate void SolFSSetFileSizeEvent(SolFSStorage Sender, uint FileHandle, ulong NewSize, ref int Result);
    /// <summary>
    /// SolFS storage characteristics
    /// </summary>
    public struct SolFSStorageCharacteristic
	{
		/// <summary>
		/// Floppy diskette
		/// </summary>
		public const short scFloppyDiskette = 0x0001;
		/// <summary>
		/// Read-only device
		/// </summary>
		public const short scReadOnlyDevice = 0x0002;
		/// <summary>
		/// Remote device
		/// </summary>
		public const short scRemoteDevice = 0x0004;
		/// <summary>
		/// Write once media
		/// </summary>
		public const short scWriteOnceMedia = 0x0008;
		/// <summary>
		/// Removable media
		/// </summary>
		public const short scRemovableMedia = 0x0010;
	}

    /// <summary>
    /// SolFS storage state item
    /// </summary>
    public struct SolFSStorageStateItem
	{
		/// <summary>
		/// Fixed size
		/// </summary>
		public const int ssFixedSize = 0x00000001;
		/// <summary>
		/// Read only
		/// </summary>
		public const int ssReadOnly = 0x00000002;
		/// <summary>
		/// Corrupted
		/// </summary>
		public const int ssCorrupted = 0x00000004;
		/// <summary>
		/// Transactions used
		/// </summary>
		public const int ssTransactionsUsed = 0x00000008;
		/// <summary>
		/// Access time used
		/// </summary>
		public const int ssAccessTimeUsed = 0x00000010;
		/// <summary>
		/// Encrypted
		/// </summary>
		public const int ssEncrypted = 0x00000020;
		/// <summary>
		/// Valid password set
		/// </summary>
		public const int ssValidPasswordSet = 0x00000040;
		/// <summary>
		/// Physical volume
		/// </summary>
		public const int ssPhysicalVolume = 0x00000080;
	}
	

    /// <summary>
    /// SolFS storage types
    /// </summary>
    public enum SolFSStorageType: int
	{
	    /// <summary>
	    /// Virtual disk
	    /// </summary>
	    sdtVirtualDisk = 2,
	    /// <summary>
	    /// CD Rom
	    /// </summary>
	    sdtCdRom = 1,
	    /// <summary>
	    /// Disk
	    /// </summary>
	    sdtDisk = 0
	};
    /// <summary>
    /// SolFS tag value type
    /// </summary>
    public enum SolFSTagValueType: int
	{
	    /// <summary>
	    /// These numbers are part of the storage interface rather than a count, so keep them as
	    /// they are. The jump from 4 to 100 leaves 5 to 99 unassigned. A new kind must not reuse an
	    /// existing number or assume the values are contiguous. Code that switches on this type
	    /// should have a default branch, because a cast from int can produce any value.
	    /// </summary>
	    tvtAnsiString = 100,
	    /// <summary>
	    /// Numeric tag values use code 4. Readers must interpret the stored value according to this
	    /// code, so changing it would cause existing tags to be read as another kind.
	    /// </summary>
	    tvtNumber = 4,
	    /// <summary>
	    /// Date and time tags use code 3, between Boolean and Number. Insert nothing that shifts
	    /// the numbering, because the enum is declared with explicit values for this reason.
	    /// </summary>
	    tvtDateTime = 3,
	    /// <summary>
	    /// String tags use code 2, separate from tvtAnsiString at 100. The two text kinds are
	    /// distinct values, so code handling text tags has to check for both.
	    /// </summary>
	    tvtString = 2,
	    /// <summary>
	    /// Boolean is the lowest assigned code. No member is defined as 0, so a default
	    /// SolFSTagValueType holds 0, which matches none of these names. Treat such a value as
	    /// unset rather than as Boolean.
	    /// </summary>
	    tvtBoolean = 1
	};
    /// <summary>
    /// SolFS delegate to validate hash
    /// </summary>
    public delegate void SolFSValidateHashEvent(SolFSStorage Sender, byte[] buffer, byte[] hashBuffer, ref bool Valid, ref int Result);
    /// <summary>
    /// SolFS delegate to write file
    /// </summary>
    public delegate void SolFSWriteFileEvent(SolFSStorage Sender, uint FileHandle, byte[] buffer, uint Count, ref int Result);
    /// <summary>
    /// Storage Open mode. Not all create-open modes are applicable for re-packing.
    /// </summary>
    public enum StorageOpenMode: int
	{
	    /// <summary>
	    /// If such storage exists - open, otherwise - create the new one
	    /// </summary>
	    somOpenAlways = 3,
	    /// <summary>
	    /// Open the storage only if it exists
	    /// </summary>
	    somOpenExisting = 2,
	    /// <summary>
	    /// Create the new storage, if such file exists it will be destroyed
	    /// </summary>
	    somCreateAlways = 1,
	    /// <summary>
	    /// Create the new storage, if such file exists an error will be generated
	    /// </summary>
	    somCreateNew = 0
	};
}
