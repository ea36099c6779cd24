/*
 * Wraps a native storage handle in a .NET component. Settings are kept in protected fields while
 * no storage is open, and they reach native code through m_Storage once it is. Every constructor
 * calls Init first to set defaults and create the mutex, then copies its arguments and opens or
 * creates the storage through Create, Open, OpenReadOnly, CreateCB or OpenCB. File, directory and
 * tag operations share one pattern: check the object is neither closed nor inactive, marshal each
 * string to a BSTR, call the native routine, pass its result to agg with a numeric tag, and free
 * the strings in a finally block. Close(bool) and EjectVolume hold m_Lock while they release the
 * handle and clear m_Active, and the path helpers split names on m_PathSeparator without touching
 * the storage.
 */
using System;
using System.Text;
using System.Collections;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Threading;

namespace SolFSDrv
{
[Serializable]
public partial class SolFSStorage: System.ComponentModel.Component
{
/// <summary>
/// A static table shared by every instance in the process. StorageCurHash is the matching static
/// counter, starting at 1.
/// </summary>
public static System.Collections.Hashtable Storages = new System.Collections.Hashtable();
public static int StorageCurHash = 1;

    /// <summary>
    /// Static, so the key stored by SetRegistrationKey applies to all instances. It holds the last
    /// key whose registration call completed without throwing.
    /// </summary>
    protected static string m_Key;

    /// <summary>
    /// The native storage handle. Init sets it to null, and it stays null until a storage is
    /// opened. Close(bool) and EjectVolume reset it to null, and the ReadOnly getter reinterprets
    /// it as a KStorageStruct pointer.
    /// </summary>
    unsafe protected void* m_Storage;

    /// <summary>
    /// A per-instance mutex created unowned in Init. Close(bool) and EjectVolume hold it so that
    /// releasing the handle and clearing m_Storage and m_Active happen as one step.
    /// </summary>
    protected System.Threading.Mutex m_Lock;

    /// <summary>
    /// Set to -1 by Init and by the read-only-open constructor.
    /// </summary>
    protected int thisHashInt;

    /// <summary>
    /// Cleared by Close(bool) and EjectVolume. Setters that call CheckNotActive refuse changes
    /// while it is true. Setters such as AutoCompact and Logo push the new value to native code
    /// only while it is true.
    /// </summary>
    protected bool m_Active;
    /// <summary>
    /// Defaults to 1 in Init.
    /// </summary>
    protected int m_Buffering;
    /// <summary>
    /// Becomes true only in FinalClose. After that, the members that call CheckClosed refuse to
    /// run.
    /// </summary>
    protected bool m_Closed;

    protected bool m_ReadOnly;
    protected bool m_FixedSize;
    protected bool m_UseTransactions;
    protected bool m_UseAccessTime;
    protected bool m_CaseSensitive;
    /// <summary>
    /// Defaults to a backslash. All path helpers split and join on this single character.
    /// </summary>
    protected char m_PathSeparator;
    protected string m_FileName;
    protected string m_Logo;
    protected string m_FilesPassword;
    protected string m_StoragePassword;
    protected SolFSEncryption m_FilesEncryption;
    protected SolFSEncryption m_StorageEncryption;
    protected SolFSCompression m_Compression;
    /// <summary>
    /// Defaults to 25, and the AutoCompact setter also forwards it to an open storage.
    /// </summary>
    protected uint m_AutoCompact;
    /// <summary>
    /// Defaults to 512. The instance CheckAndRepair passes it on as an int.
    /// </summary>
    protected uint m_PageSize;
    protected uint m_CompressionLevel;
    protected bool m_ProcessRestrictions;
    protected bool m_DestroyOnProcessTerminated;
    protected SolFSStorageType m_StorageType;
    /// <summary>
    /// Defaults to 0, and can be changed only while inactive.
    /// </summary>
    protected int m_StorageCharacteristics;

    /// <summary>
    /// These file-level callbacks can be set only while inactive. IsCB tests ten of them;
    /// FOnParentSize is not among the ten.
    /// </summary>
    protected SolFSCreateFileEvent FOnCreateFile;
    protected SolFSOpenFileEvent FOnOpenFile;
    protected SolFSCloseFileEvent FOnCloseFile;
    protected SolFSFlushFileEvent FOnFlushFile;
    protected SolFSDeleteFileEvent FOnDeleteFile;
    protected SolFSGetFileSizeEvent FOnGetFileSize;
    protected SolFSSetFileSizeEvent FOnSetFileSize;
    protected SolFSSeekFileEvent FOnSeekFile;
    protected SolFSReadFileEvent FOnReadFile;
    protected SolFSWriteFileEvent FOnWriteFile;
    protected SolFSParentSizeEvent FOnParentSize;

    
    /// <summary>
    /// IsEncryptionCB tests the hash and crypt callbacks, and IsCompressionCB tests the two
    /// compression ones. FOnProgress belongs to neither group.
    /// </summary>
    protected SolFSCalculateHashEvent FOnCalculateHash;
    protected SolFSValidateHashEvent FOnValidateHash;
    protected SolFSCryptDataEvent FOnEncryptData;
    protected SolFSCryptDataEvent FOnDecryptData;
    protected SolFSCompressDataEvent FOnCompressData;
    protected SolFSDecompressDataEvent FOnDecompressData;
    protected SolFSProgressEvent FOnProgress;

    /// <summary>
    /// Builds a one-character string from m_PathSeparator so AddLastPathSeparator can use
    /// String.EndsWith. For example, a backslash separator gives the string "\".
    /// </summary>
    protected string getSeparatorString()
    {
        return new System.String(m_PathSeparator, 1);
    }

    /// <summary>
    /// Force-closes the native storage, then calls DeleteFromList, and only then sets m_Closed.
    /// From that point every member that calls CheckClosed refuses to run.
    /// </summary>
    protected virtual void FinalClose()
    {
        Close(true);

        DeleteFromList();
        m_Closed = true;
    }

    /// <summary>
    /// Returns true as soon as any one of the ten file callbacks is assigned.
    /// </summary>
    protected bool IsCB()
    {
        return (FOnCreateFile != null || FOnOpenFile != null || FOnDeleteFile != null || FOnCloseFile != null || FOnFlushFile != null || FOnSeekFile != null || FOnGetFileSize != null || FOnSetFileSize != null || FOnReadFile != null || FOnWriteFile != null);
    }

    protected bool IsEncryptionCB()
    {
        return (FOnCalculateHash != null || FOnValidateHash != null || FOnEncryptData != null || FOnDecryptData != null);
    }

    protected bool IsCompressionCB()
    {
        return (FOnCompressData != null || FOnDecompressData != null);
    }

    /// <summary>
    /// Key is encoded as ASCII into a native buffer of exactly Key.Length bytes, which is passed to
    /// StorageSetRegistrationKey. The buffer is freed in finally even when agg throws. m_Key is
    /// assigned only after that, so a failing call leaves the previous key in place. A null Key
    /// throws at Key.Length before anything is allocated.
    /// </summary>
    public static void SetRegistrationKey(string Key)
    {
     unsafe {
      int KeyLen = Key.Length;
      sbyte* KeyP;
      byte [] b = new byte[KeyLen];

      // Encoding.ASCII replaces each non-ASCII character with '?', so the byte count always equals
      // Key.Length.
      System.Text.Encoding.ASCII.GetBytes(Key, 0, KeyLen, b, 0);

      KeyP  = (sbyte*) malloc((uint)KeyLen);
      try{
        IntPtr KeyPtr = new IntPtr((void*)KeyP);
        Marshal.Copy(b, 0, KeyPtr, KeyLen);
          agg(StorageSetRegistrationKey((byte*) KeyP), 1028);
         } finally { free((void*)KeyP); }
        m_Key = (string) Key.Clone();
      }
    }

    /// <summary>
    /// Returns a fixed constant without calling native code, so it works before any storage is
    /// opened.
    /// </summary>
    public static int GetVersion()
    {
        return 0x00030000;
    }

    /// <summary>
    /// Allowed only while no storage is open; it checks the current FileName through the static
    /// overload.
    /// </summary>
    public bool IsSolFSStorage()
    {
        CheckClosed();
        CheckNotActive();

        return IsSolFSStorage(m_FileName);
    }

    /// <summary>
    /// Like IsSolFSStorage, this runs only while inactive. It repairs the file named by FileName
    /// using the current PageSize and StoragePassword.
    /// </summary>
    public void CheckAndRepair(int Flags)
    {
        CheckClosed();
        CheckNotActive();

        CheckAndRepair(m_FileName, Flags, (int)m_PageSize, m_StoragePassword);
    }

    /// <summary>
    /// Resets every setting to its default and creates a fresh mutex. Constructors call it first,
    /// so the values they assign afterwards replace these defaults. Calling it on an open instance
    /// would replace m_Lock and null m_Storage without closing the native handle.
    /// </summary>
    public void Init()
    {
    unsafe {
      m_Lock = new Mutex(false);

      m_ReadOnly = false;
      m_UseTransactions = false;
      m_UseAccessTime = false;
      m_PathSeparator = '\\';
      m_FileName = String.Empty;
      m_Logo = String.Empty;
      m_FilesPassword = String.Empty;
      m_StoragePassword = String.Empty;
      m_FilesEncryption = SolFSEncryption.ecNoEncryption;
      m_StorageEncryption = SolFSEncryption.ecNoEncryption;
      m_Compression = SolFSCompression.crNoCompression;
      m_AutoCompact = 25;
      m_Buffering = 1;
      m_PageSize = 512;
      m_CompressionLevel = 0;
      m_FixedSize = false;
      m_CaseSensitive = false;

      m_Closed = false;
      thisHashInt = -1;
      m_Storage = null;

      m_ProcessRestrictions = false;

      m_StorageType = SolFSStorageType.sdtDisk;
      m_StorageCharacteristics = 0;

      FOnCreateFile = null;
      FOnOpenFile = null;
      FOnCloseFile = null;
      FOnFlushFile = null;
      FOnDeleteFile = null;
      FOnGetFileSize = null;
      FOnSetFileSize = null;
      FOnSeekFile = null;
      FOnReadFile = null;
      FOnWriteFile = null;
      FOnCalculateHash = null;
      FOnValidateHash = null;
      FOnEncryptData = null;
      FOnDecryptData = null;
      FOnCompressData = null;
      FOnDecompressData = null;
     }
    }

    /// <summary>
    /// Creates a storage whose I/O goes through the supplied callbacks. All ten delegates are
    /// assigned before CheckCB and CreateCB run, so both of them see the complete set.
    /// </summary>
    public SolFSStorage(string fileName, bool overwrite, int pageSize, bool useTransactions, bool useAccessTime, char pathSeparator, string logo, SolFSCreateFileEvent OnCreateFile, SolFSOpenFileEvent OnOpenFile, SolFSCloseFileEvent OnCloseFile, SolFSFlushFileEvent OnFlushFile, SolFSDeleteFileEvent OnDeleteFile, SolFSGetFileSizeEvent OnGetFileSize, SolFSSetFileSizeEvent OnSetFileSize, SolFSSeekFileEvent OnSeekFile, SolFSReadFileEvent OnReadFile, SolFSWriteFileEvent OnWriteFile)
    {
     unsafe{
      Init();

      m_UseTransactions = useTransactions;
      m_UseAccessTime = useAccessTime;
      m_PathSeparator = pathSeparator;
      FOnCreateFile = OnCreateFile;
      FOnOpenFile = OnOpenFile;
      FOnCloseFile = OnCloseFile;
      FOnFlushFile = OnFlushFile;
      FOnDeleteFile = OnDeleteFile;
      FOnGetFileSize = OnGetFileSize;
      FOnSetFileSize = OnSetFileSize;
      FOnSeekFile = OnSeekFile;
      FOnReadFile = OnReadFile;
      FOnWriteFile = OnWriteFile;

      CheckCB();

      CreateCB(fileName, overwrite, pageSize, logo);
     }
    }

    /// <summary>
    /// Opens an existing storage through the supplied callbacks. m_ReadOnly is set before OpenCB so
    /// the open can honour it.
    /// </summary>
    public SolFSStorage(string fileName, bool useTransactions, bool useAccessTime, char pathSeparator, bool readOnly, SolFSCreateFileEvent OnCreateFile, SolFSOpenFileEvent OnOpenFile, SolFSCloseFileEvent OnCloseFile, SolFSFlushFileEvent OnFlushFile, SolFSDeleteFileEvent OnDeleteFile, SolFSGetFileSizeEvent OnGetFileSize, SolFSSetFileSizeEvent OnSetFileSize, SolFSSeekFileEvent OnSeekFile, SolFSReadFileEvent OnReadFile, SolFSWriteFileEvent OnWriteFile)
    {
     unsafe{
      Init();

      m_UseTransactions = useTransactions;
      m_UseAccessTime = useAccessTime;
      m_PathSeparator = pathSeparator;
      m_ReadOnly = readOnly;
      FOnCreateFile = OnCreateFile;
      FOnOpenFile = OnOpenFile;
      FOnCloseFile = OnCloseFile;
      FOnFlushFile = OnFlushFile;
      FOnDeleteFile = OnDeleteFile;
      FOnGetFileSize = OnGetFileSize;
      FOnSetFileSize = OnSetFileSize;
      FOnSeekFile = OnSeekFile;
      FOnReadFile = OnReadFile;
      FOnWriteFile = OnWriteFile;

      CheckCB();

      OpenCB(fileName);
     }
    }



    /// <summary>
    /// Creates a disk-based storage, overwriting an existing file only when overwrite is true. Init
    /// leaves the other settings at their defaults.
    /// </summary>
    public SolFSStorage(string fileName, bool overwrite, int pageSize, bool useTransactions, bool useAccessTime, char pathSeparator, string logo)
    {
    unsafe {
      Init();

      m_UseTransactions = useTransactions;
      m_UseAccessTime = useAccessTime;
      m_PathSeparator = pathSeparator;

      Create(fileName, overwrite, pageSize, logo);
     }
    }

    /// <summary>
    /// Chooses OpenReadOnly or Open from openReadOnly. The repeated assignments of m_Closed and
    /// thisHashInt keep the same values Init set.
    /// </summary>
    public SolFSStorage(string fileName, bool useTransactions, bool useAccessTime, char pathSeparator, bool openReadOnly)
    {
    unsafe {
      Init();

      m_UseTransactions = useTransactions;
      m_UseAccessTime = useAccessTime;
      m_PathSeparator = pathSeparator;

      m_Closed = false;
      thisHashInt = -1;

      if (openReadOnly) OpenReadOnly(fileName); else Open(fileName);
    }
    }


    /// <summary>
    /// Opens an existing storage read-write using the default settings from Init.
    /// </summary>
    public SolFSStorage(string fileName, bool useTransactions, bool useAccessTime, char pathSeparator)
    {
    unsafe {
      Init();

      m_UseTransactions = useTransactions;
      m_UseAccessTime = useAccessTime;
      m_PathSeparator = pathSeparator;

      Open(fileName);
    }
    }


    /// <summary>
    /// Init runs before container.Add, so the component is fully initialised when the container
    /// receives it.
    /// </summary>
    public SolFSStorage(IContainer container)
    {
      Init();
      container.Add(this);
    }

    public SolFSStorage()
    {
      Init();
    }

    /// <summary>
    /// A non-forced close.
    /// </summary>
    public virtual void Close()
    {
        Close(false);
    }

    /// <summary>
    /// The handle is copied under the lock, and nothing happens if it is null, so repeated calls
    /// are harmless. The force flag is sent to native code before StorageClose. m_Storage and
    /// m_Active are cleared only after both calls return, and m_Closed is left unchanged so the
    /// instance can be reopened.
    /// </summary>
    public virtual void Close(bool Force)
    {
    unsafe {

    m_Lock.WaitOne();
    try
    {
      void* Storage = m_Storage;
      if (Storage != (void*)0)
      {
        agg(StorageSetForceUnmount(Storage, Force), 1436);
        agg(StorageClose(m_Storage), 1437);
        m_Storage = null;
        m_Active = false;
      }
    }
    finally
    {
       m_Lock.ReleaseMutex();
    }
    }
    }

    /// <summary>
    /// The A and W variants both forward the same .NET string to DeleteFile.
    /// </summary>
    public void DeleteFileA(string fileName)
    {
        DeleteFile(fileName);
    }

    public void DeleteFileW(string fileName)
    {
        DeleteFile(fileName);
    }

    /// <summary>
    /// A null fileName leaves fileNameP null, and that null pointer is passed to the native call.
    /// The BSTR is freed in finally whether or not agg throws.
    /// </summary>
    public void DeleteFile(string fileName)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();
            char* fileNameP = null;

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            try {
                agg(StorageDeleteFile(m_Storage, fileNameP), 1594);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
            }
        }

    }

    /// <summary>
    /// Both variants forward to MoveFile unchanged.
    /// </summary>
    public void MoveFileA(string oldFileName, string newFileName)
    {
        MoveFile(oldFileName, newFileName);
    }

    public void MoveFileW(string oldFileName, string newFileName)
    {
        MoveFile(oldFileName, newFileName);
    }

    /// <summary>
    /// Both variants forward to CreateDirectory unchanged.
    /// </summary>
    public void CreateDirectoryA(string directory)
    {
        CreateDirectory(directory);
    }

    public void CreateDirectoryW(string directory)
    {
        CreateDirectory(directory);
    }

    /// <summary>
    /// Creates one directory from the full path string, following the same marshal, call and free
    /// sequence as DeleteFile.
    /// </summary>
    public void CreateDirectory(string directory)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();
            char* directoryP = null;

            if (!(directory == null))
                directoryP = (char*) (void*) Marshal.StringToBSTR(directory);
            try {
                agg(StorageCreateDirectory(m_Storage, directoryP), 1742);
            } finally {
                IntPtr directoryPtr = new IntPtr((void*)directoryP);
                Marshal.FreeBSTR(directoryPtr);
            }
        }

    }

    /// <summary>
    /// Same sequence as CreateDirectory, but calls StorageDeleteDirectory.
    /// </summary>
    public void DeleteDirectory(string directory)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();
            char* directoryP = null;

            if (!(directory == null))
                directoryP = (char*) (void*) Marshal.StringToBSTR(directory);
            try {
                agg(StorageDeleteDirectory(m_Storage, directoryP), 1760);
            } finally {
                IntPtr directoryPtr = new IntPtr((void*)directoryP);
                Marshal.FreeBSTR(directoryPtr);
            }
        }

    }

    /// <summary>
    /// Same sequence as CreateDirectory, but passes the whole path to
    /// StorageForceCreateDirectories.
    /// </summary>
    public void ForceCreateDirectories(string path)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();
            char* pathP = null;

            if (!(path == null))
                pathP = (char*) (void*) Marshal.StringToBSTR(path);
            try {
                agg(StorageForceCreateDirectories(m_Storage, pathP), 1778);
            } finally {
                IntPtr pathPtr = new IntPtr((void*)pathP);
                Marshal.FreeBSTR(pathPtr);
            }
        }
    }

    /// <summary>
    /// Both variants return GetFileAttributes for the same string.
    /// </summary>
    public int GetFileAttributesA(string fileName)
    {
        return GetFileAttributes(fileName);
    }

    public int GetFileAttributesW(string fileName)
    {
        return GetFileAttributes(fileName);
    }

    /// <summary>
    /// Both variants forward to SetFileAttributes unchanged.
    /// </summary>
    public void SetFileAttributesA(string fileName, int attributes)
    {
        SetFileAttributes(fileName, attributes);
    }

    public void SetFileAttributesW(string fileName, int attributes)
    {
        SetFileAttributes(fileName, attributes);
    }

    /// <summary>
    /// attributes is cast to uint, so the bit pattern is kept. For example, -1 is passed as
    /// 0xFFFFFFFF. The BSTR is freed only when one was allocated.
    /// </summary>
    public void SetFileAttributes(string fileName, int attributes)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();

            char* fileNameP = null;

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            try {
                agg(StorageSetFileAttributes(m_Storage, fileNameP, (uint)attributes), 2278);
            } finally {
                if (fileNameP != null) {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                }
            }
        }

    }

    /// <summary>
    /// Copies TagDataSize bytes of TagData into a native buffer before marshalling the name.
    /// Marshal.Copy throws if TagData holds fewer bytes than that. TagID is truncated to ushort, so
    /// 65537 becomes 1. The inner finally frees the BSTR, and the outer one then frees the buffer.
    /// </summary>
    public void SetFileTag(string fileName, int TagID, byte[] TagData, int TagDataSize)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();


            sbyte* TagDataP  = (sbyte*) malloc((uint)TagDataSize);
            try{

            IntPtr TagDataPtr = new IntPtr((void*)TagDataP);
            Marshal.Copy(TagData, 0, TagDataPtr, TagDataSize);

            char* fileNameP = null;

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            try {
                agg(StorageSetFileTag(m_Storage, fileNameP, (ushort)TagID, (void*)TagDataP, (uint)TagDataSize), 2365);
            } finally {
                if (fileNameP != null) {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                }
            }
           } finally { free((void*)TagDataP); }

        }

    }

    /// <summary>
    /// Removes a tag selected by its numeric ID, truncated to ushort as in SetFileTag.
    /// </summary>
    public void DeleteFileTag(string fileName, int TagID)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();

            char* fileNameP = null;

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            try {
                agg(StorageDeleteFileTag(m_Storage, fileNameP, (ushort)TagID), 2388);
            } finally {
                if (fileNameP != null) {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                }
            }
        }

    }

    /// <summary>
    /// Value is converted to UTC and then to an OLE Automation date, a double counting days from 30
    /// December 1899. A DateTime with Kind Unspecified is treated as local time by ToUniversalTime.
    /// </summary>
    public void SetFileCreationTime(string fileName, System.DateTime Value)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();

            System.DateTime tValue = Value.ToUniversalTime();
            double Time = tValue.ToOADate();


            char* fileNameP = null;

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            try {
                agg(StorageSetFileCreationTime(m_Storage, fileNameP, Time), 2429);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
            }
        }

    }

    /// <summary>
    /// Uses the same UTC OLE Automation conversion as SetFileCreationTime.
    /// </summary>
    public void SetFileModificationTime(string fileName, System.DateTime Value)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();

            System.DateTime tValue = Value.ToUniversalTime();
            double Time = tValue.ToOADate();

            char* fileNameP = null;

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            try {
                agg(StorageSetFileModificationTime(m_Storage, fileNameP, Time), 2467);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
            }
        }

    }

    /// <summary>
    /// Uses the same UTC OLE Automation conversion as SetFileCreationTime.
    /// </summary>
    public void SetFileLastAccessTime(string fileName, System.DateTime Value)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();

            System.DateTime tValue = Value.ToUniversalTime();
            double Time = tValue.ToOADate();

            char* fileNameP = null;

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            try {
                agg(StorageSetFileLastAccessTime(m_Storage, fileNameP, Time), 2507);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
            }
        }

    }


  /// <summary>
  /// Returns -1 for null or when there is no separator. For example, "a\b" with a backslash
  /// separator gives 1.
  /// </summary>
  public int LastPathSeparator(string fileName)
  {
      if (fileName==null)
          return -1;
      else
        return fileName.LastIndexOf(m_PathSeparator);
  }

  /// <summary>
  /// Null or empty input returns just the separator. A name that already ends with the separator is
  /// returned as is, since String.Clone returns the same instance. Otherwise one separator is
  /// appended, so "dir" becomes "dir\".
  /// </summary>
  public string AddLastPathSeparator(string fileName)
  {

      if ((fileName==null) || (fileName.Length == 0))
          return getSeparatorString();
      else
      {
        if (fileName.EndsWith(getSeparatorString()))
          return (string) fileName.Clone();
        else
        {
          StringBuilder S = new StringBuilder(fileName);
          S.Append(m_PathSeparator);

          return S.ToString();
        }
      }
  }

  /// <summary>
  /// Returns the text before the last separator, without that separator. For example, "\a\b.txt"
  /// has offset 2 and gives "\a". Both offset 0, as in "\b.txt", and -1 give String.Empty.
  /// </summary>
  public string ExtractFileDir(string fileName)
  {
      int offset = LastPathSeparator(fileName);
      if ((offset == -1) || (offset == 0))
          return String.Empty;
      else
          return fileName.Substring(0,offset);
  }

  /// <summary>
  /// Like ExtractFileDir, but keeps the separator, so "\a\b.txt" gives "\a\". Offsets 0 and -1
  /// still give String.Empty.
  /// </summary>
  public string ExtractFilePath(string fileName)
  {
      int offset = LastPathSeparator(fileName);
      if ((offset == -1) || (offset == 0))
          return String.Empty;
      else
          return fileName.Substring(0,offset+1);
  }

  /// <summary>
  /// Returns the text after the last separator, so "\a\b.txt" gives "b.txt". A name with no
  /// separator, such as "b.txt", or one whose only separator is at index 0, such as "\b.txt", gives
  /// String.Empty.
  /// </summary>
  public string ExtractFileName(string fileName)
  {
      int offset = LastPathSeparator(fileName);
      if ((offset == -1) || (offset == 0))
          return String.Empty;
      else
          return fileName.Substring(offset+1, fileName.Length - offset - 1);
  }

    /// <summary>
    /// Both tagID and tagValueType are truncated to ushort before the native call.
    /// </summary>
    public void AddTagName(int tagID, SolFSTagValueType tagValueType, string tagName)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();

            char* tagNameP = null;

            if (!(tagName == null))
                tagNameP = (char*) (void*) Marshal.StringToBSTR(tagName);
            try {
                agg(StorageAddTagName(m_Storage, (ushort)tagID, (ushort)tagValueType, tagNameP), 2579);
            } finally {
                IntPtr tagNamePtr = new IntPtr((void*)tagNameP);
                Marshal.FreeBSTR(tagNamePtr);
            }
        }

    }

    /// <summary>
    /// No strings are passed, so nothing needs marshalling or freeing.
    /// </summary>
    public void DeleteTagName(int tagID)
    {
        unsafe
        {
            CheckClosed();
            CheckActive();

             agg(StorageDeleteTagName(m_Storage, (ushort)tagID), 2592);
        }

    }


    /// <summary>
    /// Both names are marshalled before the try block, and either may be null, in which case a null
    /// pointer is passed. The native call receives both tagName and tagID.
    /// </summary>
    public void SetFileTagAsBool(string fileName, string tagName, int tagID, bool value)
    {
        unsafe
        {
            char* tagNameP = null;
            char* fileNameP = null;


            CheckClosed();
            CheckActive();

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);

            if (!(tagName == null))
                tagNameP = (char*) (void*) Marshal.StringToBSTR(tagName);
            try {
             agg(StorageSetFileTagAsBool(m_Storage, fileNameP, tagNameP, (ushort)tagID, value), 2651);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                IntPtr tagNamePtr = new IntPtr((void*)tagNameP);
                Marshal.FreeBSTR(tagNamePtr);
            }
         }
    }

    /// <summary>
    /// Three strings are marshalled as BSTRs, and each of the three may independently be null.
    /// </summary>
    public void SetFileTagAsString(string fileName, string tagName, int tagID, string value)
    {
        unsafe
        {
            char* valueP;
            char* tagNameP;
            char* fileNameP;

            valueP = null;
            tagNameP = null;
            fileNameP = null;
            CheckClosed();
            CheckActive();

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            if (!(tagName == null))
                tagNameP = (char*) (void*) Marshal.StringToBSTR(tagName);
            if (!(value == null))
                valueP = (char*) (void*) Marshal.StringToBSTR(value);
            try {
             agg(StorageSetFileTagAsString(m_Storage, fileNameP, tagNameP, (ushort)tagID, valueP), 2703);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                IntPtr tagNamePtr = new IntPtr((void*)tagNameP);
                Marshal.FreeBSTR(tagNamePtr);
                IntPtr valuePtr = new IntPtr((void*)valueP);
                Marshal.FreeBSTR(valuePtr);
            }
        }
    }

    /// <summary>
    /// The value goes to native code as a null-terminated ANSI string from StringToHGlobalAnsi, so
    /// it must be freed with FreeHGlobal. The two names are BSTRs freed with FreeBSTR.
    /// </summary>
    public void SetFileTagAsAnsiString(string fileName, string tagName, int tagID, string value)
    {
        unsafe
        {
            byte* valueP;
            char* tagNameP;
            char* fileNameP;

            valueP = null;
            tagNameP = null;
            fileNameP = null;
            CheckClosed();
            CheckActive();

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            if (!(tagName == null))
                tagNameP = (char*) (void*) Marshal.StringToBSTR(tagName);
            if (!(value == null))
                valueP = (byte*) (void*) Marshal.StringToHGlobalAnsi(value);
            try {
             agg(StorageSetFileTagAsAnsiString(m_Storage, fileNameP, tagNameP, (ushort)tagID, valueP), 2770);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                IntPtr tagNamePtr = new IntPtr((void*)tagNameP);
                Marshal.FreeBSTR(tagNamePtr);
                IntPtr valuePtr = new IntPtr((void*)valueP);
                Marshal.FreeHGlobal(valuePtr);
            }
        }
    }
    /// <summary>
    /// The value is stored as a UTC OLE Automation date, the same conversion the file-time setters
    /// use.
    /// </summary>
    public void SetFileTagAsDateTime(string fileName, string tagName, int tagID, System.DateTime value)
    {
        unsafe
        {
            char* tagNameP = null;
            char* fileNameP = null;

            CheckClosed();
            CheckActive();

            System.DateTime tvalue = value.ToUniversalTime();
            double tval = tvalue.ToOADate();

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);

            if (!(tagName == null))
                tagNameP = (char*) (void*) Marshal.StringToBSTR(tagName);
            try {
             agg(StorageSetFileTagAsDateTime(m_Storage, fileNameP, tagNameP, (ushort)tagID, tval), 2836);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                IntPtr tagNamePtr = new IntPtr((void*)tagNameP);
                Marshal.FreeBSTR(tagNamePtr);
            }
        }
    }

    /// <summary>
    /// The full 64-bit value is passed on without conversion.
    /// </summary>
    public void SetFileTagAsNumber(string fileName, string tagName, int tagID, long value)
    {
        unsafe
        {
            char* tagNameP = null;
            char* fileNameP = null;


            CheckClosed();
            CheckActive();

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);

            if (!(tagName == null))
                tagNameP = (char*) (void*) Marshal.StringToBSTR(tagName);
            try {
             agg(StorageSetFileTagAsNumber(m_Storage, fileNameP, tagNameP, (ushort)tagID, value), 2887);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                IntPtr tagNamePtr = new IntPtr((void*)tagNameP);
                Marshal.FreeBSTR(tagNamePtr);
            }
        }
    }

    /// <summary>
    /// Selects the tag by name only; no ID is passed.
    /// </summary>
    public void DeleteFileTagByName(string fileName, string tagName)
    {
        unsafe
        {
            char* tagNameP;
            char* fileNameP;

            tagNameP = null;
            fileNameP = null;
            CheckClosed();
            CheckActive();

            if (!(fileName == null))
                fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            if (!(tagName == null))
                tagNameP = (char*) (void*) Marshal.StringToBSTR(tagName);
            try {
             agg(StorageDeleteFileTagByName(m_Storage, fileNameP, tagNameP), 2935);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
                IntPtr tagNamePtr = new IntPtr((void*)tagNameP);
                Marshal.FreeBSTR(tagNamePtr);
            }
        }
    }

    /// <summary>
    /// Reflects m_Active as last cleared by Close or EjectVolume.
    /// </summary>
    public bool Active
    {
        get {
            return m_Active;
        }
    }
    /// <summary>
    /// The value is always stored. While active, the setter then passes the fixed code 120 through
    /// ConvertIOResult to agg and does not forward the value to native code.
    /// </summary>
    public virtual int Buffering
    {
        get {
          return m_Buffering;
        }
        set {
          m_Buffering = value;
          if (m_Active)
            agg(ConvertIOResult(120), 3048);
        }
    }
    /// <summary>
    /// Read-only here; the getter refuses to run after FinalClose.
    /// </summary>
    public virtual bool FixedSize
    {
        get {
          CheckClosed();
          return m_FixedSize;
        }
    }
    /// <summary>
    /// Can be changed while active, and is only stored, never forwarded to native code.
    /// </summary>
    public virtual bool CaseSensitive
    {
        get {
          return m_CaseSensitive;
        }
        set {
          CheckClosed();
          m_CaseSensitive = value;
        }
    }

    /// <summary>
    /// Write-only. While active, the value is sent to native code first, so it is stored only after
    /// that call returns.
    /// </summary>
    public virtual uint AutoCompact
    {
        set {
         unsafe {
            CheckClosed();
            if (m_Active)
                agg(StorageSetAutoCompact(m_Storage, value), 3086);
            m_AutoCompact = value;
         }
        }
    }

    /// <summary>
    /// Can be changed while active, and is stored without being forwarded.
    /// </summary>
    public SolFSCompression Compression
    {
        get { return m_Compression; }
        set { CheckClosed(); m_Compression = value; }
    }

    /// <summary>
    /// Stored as uint, so a negative value keeps its bits and reads back as the same negative int.
    /// </summary>
    public int CompressionLevel
    {
        get { return (int) m_CompressionLevel; }
        set { CheckClosed(); m_CompressionLevel = (uint) value; }
    }

    /// <summary>
    /// Can be changed while active, unlike StorageEncryption.
    /// </summary>
    public SolFSEncryption FilesEncryption
    {
        get { return m_FilesEncryption; }
        set { CheckClosed(); m_FilesEncryption = value; }
    }

    /// <summary>
    /// Can be set only while no storage is open.
    /// </summary>
    public SolFSEncryption StorageEncryption
    {
        get { return m_StorageEncryption; }
        set { CheckClosed(); CheckNotActive(); m_StorageEncryption = value; }
    }

    /// <summary>
    /// Can be set only while inactive. Null is stored as String.Empty, so the getter never returns
    /// null.
    /// </summary>
    public string FileName
    {
        get { return m_FileName; }
        set
        {
            CheckClosed();
            CheckNotActive();
            if (value != null)
                m_FileName = (string) value.Clone();
            else
                m_FileName = String.Empty;
        }
    }

    /// <summary>
    /// The setter stores the value even after FinalClose, because it does not call CheckClosed.
    /// Null becomes String.Empty, and the value reaches native code only while active. An empty
    /// logo is passed as a null pointer.
    /// </summary>
    public string Logo
    {
        get { return m_Logo; }
        set
        {   unsafe
            {
            char* logoP = null;

            if (value != null)
                m_Logo = (string) value.Clone();
            else
                m_Logo = String.Empty;
            if (!m_Active)
                return;
            string t = m_Logo;
            if (t != null && t.Length > 0)
                logoP = (char*) (void*) Marshal.StringToBSTR(m_Logo);
            try
            {
                agg(StorageSetLogo(m_Storage, logoP), 3198);
            }
            finally
            {
                if (logoP != null)
                {
                    IntPtr logoPtr = new IntPtr((void*)logoP);
                    Marshal.FreeBSTR(logoPtr);
                }
            }
            }
        }
    }

    /// <summary>
    /// Stored as uint, and can be set only while inactive.
    /// </summary>
    public int PageSize
    {
        get {  return (int) m_PageSize; }
        set {  CheckClosed(); CheckNotActive(); m_PageSize = (uint) value; }
    }

    /// <summary>
    /// Can be changed while active; null is stored as String.Empty.
    /// </summary>
    public string FilesPassword
    {
        get { return m_FilesPassword; }
        set {
                CheckClosed();
                if (value != null)
                    m_FilesPassword = (string) value.Clone();
                else
                    m_FilesPassword = String.Empty;
            }
    }

    /// <summary>
    /// Can be set only while inactive; null is stored as String.Empty.
    /// </summary>
    public string StoragePassword
    {
        get { return m_StoragePassword; }
        set
        {
            CheckClosed();
            CheckNotActive();
            if (value != null)
                m_StoragePassword = (string) value.Clone();
            else
                m_StoragePassword = String.Empty;
        }
    }

    /// <summary>
    /// Can be set only while inactive, because the path helpers and native calls depend on it.
    /// </summary>
    public char PathSeparator
    {
        get { return m_PathSeparator; }
        set { CheckClosed(); CheckNotActive(); m_PathSeparator = value; }
    }

    /// <summary>
    /// The getter reads the flag from the native structure, not from m_ReadOnly. It yields a
    /// nonzero code when the handle is null, the signature does not match, or IsActive is 0.
    /// S-&gt;ReadOnly is read only when the converted code is 0, so S is never dereferenced as
    /// null. The setter writes m_ReadOnly only while inactive.
    /// </summary>
    public virtual bool ReadOnly
    {
     get {
         unsafe
         {
         int rslt;
         void* Storage;
         bool Rslt;
         Rslt = false;
         CheckClosed();
         Storage = m_Storage;
         rslt = 0;
         KStorageStruct* S = default(KStorageStruct*);
           if (Storage == null) rslt = 87; else
           {
              S = (KStorageStruct*)Storage;
              if (S->Signature != 0x536C4673)
               rslt = 87;
              else
              {
                 if (S->IsActive == 0)
                   rslt = -34;
              }
           }

           int rslt2 = ConvertIOResult(rslt);
           if (rslt2==0)
             Rslt = S->ReadOnly != 0;
           agg(ConvertIOResult(rslt2), 3269);
           return (Rslt);
          }
        }
        set
        {
         CheckClosed();
         CheckNotActive();
         m_ReadOnly = value;
        }
    }

    public bool UseAccessTime
    {
        get {  return m_UseAccessTime;  }
        set {  CheckClosed(); CheckNotActive(); m_UseAccessTime = value;  }
    }

    public bool UseTransactions
    {
        get {  return m_UseTransactions;  }
        set {  CheckClosed(); CheckNotActive(); m_UseTransactions = value; }
    }

    /// <summary>
    /// Reads and writes g_CallbackTimeout rather than an instance field. The int and uint casts
    /// keep the bit pattern, so -1 round-trips as -1.
    /// </summary>
    public int CallbackTimeout
    {
        get {
         unsafe {
            return (int)g_CallbackTimeout;
         }
        }
        set {
         unsafe {
            g_CallbackTimeout = (uint)value;
         }
        }
    }

    /// <summary>
    /// Write-only. The value is forwarded while active and stored in either case.
    /// </summary>
    public bool DestroyOnProcessTerminated
    {
        set {
         unsafe {
            if (m_Active)
                agg(StorageSetDestroyStorageOnProcessTerminated(m_Storage, value), 3380);
            m_DestroyOnProcessTerminated = value;
         }
        }
    }

    /// <summary>
    /// Write-only, and forwarded only while active. No field keeps the value, so setting it while
    /// inactive has no lasting effect.
    /// </summary>
    public bool UseSystemCahce
    {
        set {
            unsafe {
            if (m_Active)
                agg(StorageSetUseSystemCacheEx(m_Storage, value), 3390);
            }
        }
    }

    /// <summary>
    /// Can be changed only while inactive, and has no closed check.
    /// </summary>
    public SolFSStorageType StorageType
    {
        get { return m_StorageType; }
        set { CheckNotActive(); m_StorageType = value; }
    }

    /// <summary>
    /// Can be changed only while inactive, and has no closed check.
    /// </summary>
    public int StorageCharacteristics
    {
        get { return m_StorageCharacteristics; }
        set { CheckNotActive(); m_StorageCharacteristics = value; }
    }

    /// <summary>
    /// The value is stored before it is forwarded, so m_ProcessRestrictions changes even if the
    /// native call fails.
    /// </summary>
    public bool ProcessRestrictionsEnabled
    {
        set {
         unsafe {
            m_ProcessRestrictions = value;
            if (m_Active)
                agg(StorageSetProcessRestrictions(m_Storage, value), 3433);
         }
        }
    }


    /// <summary>
    /// All the callback setters below refuse changes while a storage is open.
    /// </summary>
    public SolFSCreateFileEvent OnFileCreate
    {
        get { return FOnCreateFile; }
        set { CheckNotActive(); FOnCreateFile = value; }
    }

    public SolFSOpenFileEvent OnFileOpen
    {
        get { return FOnOpenFile; }
        set { CheckNotActive(); FOnOpenFile = value; }
    }

    public SolFSCloseFileEvent OnFileClose
    {
        get { return FOnCloseFile; }
        set { CheckNotActive(); FOnCloseFile = value; }
    }

    /// <summary>
    /// This property has only a getter; FOnFlushFile is set through OnFiileFlush.
    /// </summary>
    public SolFSFlushFileEvent OnFileFlush
    {
        get { return FOnFlushFile; }
    }

    public SolFSDeleteFileEvent OnFileDelete
    {
        get { return FOnDeleteFile; }
        set { CheckNotActive(); FOnDeleteFile = value; }
    }

    public SolFSGetFileSizeEvent OnFileGetSize
    {
        get { return FOnGetFileSize; }
        set { CheckNotActive(); FOnGetFileSize = value; }
    }

    public SolFSSetFileSizeEvent OnFileSetSize
    {
        get { return FOnSetFileSize; }
        set { CheckNotActive(); FOnSetFileSize = value; }
    }

    public SolFSSeekFileEvent OnFileSeek
    {
        get { return FOnSeekFile; }
        set { CheckNotActive(); FOnSeekFile = value; }
    }

    public SolFSReadFileEvent OnFileRead
    {
        get { return FOnReadFile; }
        set { CheckNotActive(); FOnReadFile = value; }
    }

    public SolFSWriteFileEvent OnFileWrite
    {
        get { return FOnWriteFile; }
        set { CheckNotActive(); FOnWriteFile = value; }
    }
    
    public SolFSParentSizeEvent OnParentSize
    {
        get { return FOnParentSize; }
        set { CheckNotActive(); FOnParentSize = value; }
    }

    /// <summary>
    /// Setter-only counterpart of OnFileFlush.
    /// </summary>
    public SolFSFlushFileEvent OnFiileFlush
    {
        set { CheckNotActive(); FOnFlushFile = value; }
    }

    public SolFSCalculateHashEvent OnHashCalculate
    {
        get { return FOnCalculateHash; }
        set { CheckNotActive(); FOnCalculateHash = value; }
    }

    public SolFSValidateHashEvent OnHashValidate
    {
        get { return FOnValidateHash; }
        set { CheckNotActive(); FOnValidateHash = value; }
    }

    public SolFSCryptDataEvent OnDataEncrypt
    {
        get { return FOnEncryptData; }
        set { CheckNotActive(); FOnEncryptData = value; }
    }

    public SolFSCryptDataEvent OnDataDecrypt
    {
        get { return FOnDecryptData; }
        set { CheckNotActive(); FOnDecryptData = value; }
    }

    public SolFSCompressDataEvent OnDataCompress
    {
        get { return FOnCompressData; }
        set { CheckNotActive(); FOnCompressData = value; }
    }

    public SolFSDecompressDataEvent OnDataDecompress
    {
        get { return FOnDecompressData; }
        set { CheckNotActive(); FOnDecompressData = value; }
    }

    /// <summary>
    /// This is the only callback that can be replaced while a storage is open.
    /// </summary>
    public SolFSProgressEvent OnProgress
    {
        get { return FOnProgress; }
        set { FOnProgress = value; }
    }

    /// <summary>
    /// Returns the raw handle, which is null while no storage is open. A copy held by the caller is
    /// not cleared when Close or EjectVolume nulls the field.
    /// </summary>
    public unsafe void* getHandle()
    {
            return m_Storage;
    }

    /// <summary>
    /// Static, so it works by file name without an instance or open handle.
    /// </summary>
    public static void ForceUnmount(string fileName)
    {
        unsafe
        {
         char* fileNameP = (char*) (void*) Marshal.StringToBSTR(fileName);
            try {
                 agg (StorageForceUnmount( fileNameP ), 3744);
            } finally {
                IntPtr fileNamePtr = new IntPtr((void*)fileNameP);
                Marshal.FreeBSTR(fileNamePtr);
            }
        }
    }

    /// <summary>
    /// Requires an open storage but does not call CheckClosed.
    /// </summary>
    public void AddMountingPoint(string mountingPoint)
    {
        unsafe
        {
         CheckActive();

         char* mountingPointP = (char*) (void*) Marshal.StringToBSTR(mountingPoint);
            try{
              agg (StorageAddMountingPoint( m_Storage, mountingPointP), 3794);
            } finally {
                IntPtr mountingPointPtr = new IntPtr((void*)mountingPointP);
                Marshal.FreeBSTR(mountingPointPtr);
            }
        }
    }

    /// <summary>
    /// The return value of StorageDeleteMountingPoint is not passed to agg.
    /// </summary>
    public void DeleteMountingPoint(string mountingPoint)
    {
        unsafe
        {
         CheckActive();

         char* mountingPointP = (char*) (void*) Marshal.StringToBSTR(mountingPoint);
            try{
              StorageDeleteMountingPoint( m_Storage, mountingPointP);
            } finally {
                IntPtr mountingPointPtr = new IntPtr((void*)mountingPointP);
                Marshal.FreeBSTR(mountingPointPtr);
            }
        }
    }

    /// <summary>
    /// Follows the same locked sequence as Close(bool), but calls StorageEjectVolume instead of
    /// StorageClose. CheckActive runs before the lock is taken.
    /// </summary>
    public void EjectVolume(bool Force)
    {
        unsafe
        {
         CheckActive();

    m_Lock.WaitOne();
    try
    {
       agg(StorageSetForceUnmount(m_Storage, Force), 4174);
       agg(StorageEjectVolume(m_Storage), 4175);
       m_Storage = null;
       m_Active = false;
    }
    finally
    {
        m_Lock.ReleaseMutex();
    }
   }
    }

    /// <summary>
    /// Suppresses finalization first and then calls Dispose(false), so the finalizer does not run
    /// for this object afterwards.
    /// </summary>
    public void aig()
    {
        System.GC.SuppressFinalize(this);
        Dispose(false);
    }
} // SolFSStorage


} // namespace SolFSDrv
