/*
 * Wraps Win32 file, service and volume calls and driver entry points behind integer-returning
 * helpers for a storage layer. The Storage* methods that take a storage handle cast it to
 * KStorageStruct and reject a null handle or one whose Type field differs from a fixed value. They
 * then forward to a driver call keyed by the structure's DosDeviceName, turn a zero return into
 * GetLastError, and pass each result through ConvertIOResult. Ds* and KSol* helpers open a volume
 * or service handle, run one operation, and carry the thread's last error across the cleanup
 * calls, so the caller sees the operation's error rather than the close's. The second partial
 * block works on raw structures at fixed offsets: a cluster use count, an 80-byte cluster list,
 * enumerator cleanup and file handler time accessors.
 */
using System;
using System.Runtime.InteropServices;

namespace MivolinSolFSDrv
{
    internal partial class Module1
    {

        /// <summary>
        /// Resolves a link through the storage's driver volume, passing 1 as the third argument of
        /// SolFSGetLinkDestination, the same value KSolFSResolveLink uses, unlike
        /// KSolFSGetLinkDestination's 0. Before the call it checks the handle, its Type tag and a
        /// byte at offset 60 of the structure; any failed check leaves a nonzero code, and the
        /// driver is never called.
        /// </summary>
        internal unsafe static int StorageResolveLink(void* StorageHandle, Char* LinkName, Char* DestinationBuffer, UInt32* DestinationBufferSize)
        {
            Int32 Result;
            // Starts as null so the dereference below is reached only through the Result == 0
            // path, which requires the handle to have been assigned here.
            KStorageStruct* PStorage = null;

            Result = 0;
            if (StorageHandle == null)
                Result = 87;
            else
            {
                PStorage = (KStorageStruct*)StorageHandle;

                if (((KStorageStruct*)StorageHandle)->Type != 1399604851)
                    Result = 87;
                else
                {
                    // A zero byte at offset 60 of the storage structure rejects the call with its
                    // own code, distinct from the null-handle and wrong-type code.
                    if (*((byte*)StorageHandle + 60) == 0)
                        Result = -34;
                }
            }

            // Validation codes are converted first, and the driver call runs only when the
            // converted value is 0; the driver call itself reports failure by returning 0, after
            // which the thread's last error becomes the result.
            Result = ConvertIOResult(Result);
            if ((Result == 0) && (SolFSGetLinkDestination(PStorage->DosDeviceName, LinkName, 1, DestinationBuffer, DestinationBufferSize) == 0))
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);
        }


        /// <summary>
        /// Plain search start: forwards to StorageFindFirstEx with 0 as the extra final argument.
        /// </summary>
        internal unsafe static int StorageFindFirst(void* StorageHandle, StorageSearchStruct* Search, Char* Mask, UInt32 Attributes)
        {
            return ConvertIOResult(StorageFindFirstEx(StorageHandle, Search, Mask, Attributes, 0));
        }

        /// <summary>
        /// Returns a fixed converted code, reading neither argument.
        /// </summary>
        internal unsafe static int StorageRemoveChangeNotification(void* StorageHandle, void* ChangeNotification)
        {
            return ConvertIOResult(120);
        }



        /// <summary>
        /// Opens or creates the file through StorageCreateFile and then applies the compression
        /// settings to the new handle. If the compression call fails, the handle is closed and
        /// *File is set to 0, so the caller never receives an open handle alongside an error code.
        /// </summary>
        internal unsafe static int StorageCreateFileCompressed(void* StorageHandle, Char* FileName, Boolean ReadEnabled, Boolean WriteEnabled, Boolean ShareDenyRead, Boolean ShareDenyWrite, UInt32 Encryption, Char* Password, UInt32 PasswordLen, UInt32 Compression, UInt32 CompressionLevel, UInt32 PagesPerCluster, void** File, Boolean OpenExisting, Boolean TruncateExisting)
        {
            Int32 Result;

            Result = StorageCreateFile(StorageHandle, FileName, ReadEnabled, WriteEnabled, ShareDenyRead, ShareDenyWrite, Encryption, Password, PasswordLen, File, OpenExisting, TruncateExisting);
            if (Result == 0)
            {
                // The handle is read from *File as a 32-bit value, so the compression call
                // operates on the handle StorageCreateFile just stored there.
                if (KSolFSSetFileCompression(*((Int32*)File), Compression, CompressionLevel, PagesPerCluster, Password, PasswordLen / 2) == 0)
                {
                    // The compression error is captured before CloseHandle runs; the close's own
                    // error is read and discarded, so Result keeps the compression failure.
                    Result = (Int32)GetLastError();
                    if (CloseHandle(*(Int32*)File) == 0)
                        GetLastError();

                    *((Int32*)File) = 0;
                }
            }

            return ConvertIOResult(Result);

        }



        /// <summary>
        /// Closes a file handle returned by the storage create or open path; a failed CloseHandle
        /// yields GetLastError as the result.
        /// </summary>
        internal unsafe static int StorageCloseFile(void* File)
        {
            Int32 Result;

            Result = 0;
            if (CloseHandle(File) == 0)
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);
        }

        internal unsafe static int StorageFlushFile(void* File)
        {
            Int32 Result;

            Result = 0;
            // Flushes the Win32 file buffers of the handle.
            if (FlushFileBuffers(File) == 0)
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Performs the same FlushFileBuffers call as StorageFlushFile and gives the same result;
        /// Flags is not read.
        /// </summary>
        internal unsafe static int StorageFlushFileEx(void* File, UInt32 Flags)
        {
            Int32 Result;

            Result = 0;
            if (FlushFileBuffers(File) == 0)
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Reads the low 32 bits of the file size into *FileSize, writing the value before the
        /// error check, so on failure the caller's variable holds 0xFFFFFFFF.
        /// </summary>
        internal unsafe static int StorageGetFileSize(void* File, UInt32* FileSize)
        {
            UInt32 Size;
            Int32 Result;

            Result = 0;
            // Passing null for the high-order part means GetFileSize returns only the low 32 bits,
            // with 0xFFFFFFFF as its failure value.
            Size = GetFileSize(File, (void*)0);
            *((Int32*)FileSize) = (Int32)Size;
            if (Size == 0xFFFFFFFF)
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);
        }


        /// <summary>
        /// Resizes a file in three Win32 steps and keeps the caller's file position where it is
        /// still meaningful. First it records the current position, then it seeks to FileSize and
        /// calls SetEndOfFile. Each step runs only if the previous one converted to 0.
        /// </summary>
        internal unsafe static int StorageSetFileSize(void* File, UInt32 FileSize)
        {
            UInt32 FilePointer;
            Int32 Result;


            Result = 0;
            // Seeking 0 from FILE_CURRENT is how the current position is read; it is saved so it
            // can be restored after the end-of-file move.
            FilePointer = SetFilePointer(File, 0, (Int32*)0, FILE_CURRENT);
            if (FilePointer == 0xFFFFFFFF)
                Result = (Int32)GetLastError();

            Result = ConvertIOResult(ConvertIOResult(Result));
            if (Result == 0)
            {
                Result = 0;
                // SetEndOfFile cuts or extends the file at the current pointer, so the pointer
                // must be moved to the new size first.
                if (SetFilePointer(File, (Int32)FileSize, (Int32*)0, FILE_BEGIN) == 0xFFFFFFFF)
                    Result = (Int32)GetLastError();

                Result = ConvertIOResult(Result);
                if (Result == 0)
                {
                    Result = 0;
                    if (SetEndOfFile(File) == 0)
                        Result = (Int32)GetLastError();

                    Result = ConvertIOResult(Result);
                    if (Result == 0)
                    {
                        // The old position is restored only when it lies inside the new size.
                        // Example: pointer at 10, new size 50, so it goes back to 10. Pointer at
                        // 100, new size 50, so it stays at 50, the new end, because SetEndOfFile
                        // left it there.
                        if (FilePointer < FileSize)
                        {
                            Result = 0;
                            if (SetFilePointer(File, (Int32)FilePointer, (Int32*)0, FILE_BEGIN) == 0xFFFFFFFF)
                                Result = (Int32)GetLastError();

                            Result = ConvertIOResult(Result);
                        }
                    }
                }
            }

            return ConvertIOResult(Result);
        }


        /// <summary>
        /// Sets end of file at whatever the handle's current pointer is; callers must position the
        /// pointer first, as StorageSetFileSize does.
        /// </summary>
        internal unsafe static int StorageSetEndOfFile(void* File)
        {
            Int32 Result;

            Result = 0;
            if (SetEndOfFile(File) == 0)
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Maps Origin to a Win32 move method: 0 is FILE_BEGIN, 1 is current position, and any
        /// other value falls through to FILE_END. For example, Origin 2 or 7 both seek from the
        /// end. The new position is written to *Position even when the seek fails, in which case it
        /// holds 0xFFFFFFFF.
        /// </summary>
        internal unsafe static int StorageSeekFile(void* File, Int32 Offset, UInt16 Origin, UInt32* Position)
        {
            UInt32 MoveMethod;
            UInt32 FilePointer;
            Int32 Result;

            Result = 0;
            if (Origin == 0)
                MoveMethod = FILE_BEGIN;
            else if (Origin == 1)
                MoveMethod = 1;
            else
                MoveMethod = FILE_END;

            FilePointer = SetFilePointer(File, Offset, (Int32*)0, MoveMethod);
            *((Int32*)Position) = (Int32)FilePointer;
            if (FilePointer == 0xFFFFFFFF)
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Reports the current position by seeking 0 bytes from FILE_CURRENT, which moves nothing
        /// and returns the pointer; only the low 32 bits are reported.
        /// </summary>
        internal unsafe static int StorageTellFile(void* File, UInt32* Position)
        {
            UInt32 FilePointer;
            Int32 Result;

            Result = 0;
            FilePointer = SetFilePointer(File, 0, (Int32*)0, FILE_CURRENT);
            *((Int32*)Position) = (Int32)FilePointer;
            if (FilePointer == 0xFFFFFFFF)
                Result = (Int32)GetLastError();

            return ConvertIOResult(ConvertIOResult(Result));
        }

        /// <summary>
        /// Synchronous read: the overlapped argument is null, so ReadFile fills *Read with the byte
        /// count and returns when done.
        /// </summary>
        internal unsafe static int StorageReadFile(void* File, void* Buffer, Int32 BufferSize, UInt32* Read)
        {
            Int32 Result;

            Result = 0;
            if (ReadFile(File, Buffer, (UInt32)BufferSize, Read, (void*)0) == 0)
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Synchronous write mirroring StorageReadFile, with the byte count returned through
        /// *Written.
        /// </summary>
        internal unsafe static int StorageWriteFile(void* File, void* Buffer, Int32 BufferSize, UInt32* Written)
        {
            Int32 Result;

            Result = 0;
            if (WriteFile(File, Buffer, (UInt32)BufferSize, Written, (void*)0) == 0)
                Result = (Int32)GetLastError();

            return ConvertIOResult(Result);

        }


        /// <summary>
        /// Registers a tag name on the storage's volume via KSolFSAddTagName after the same null
        /// and Type checks used by the other handle-based methods.
        /// </summary>
        internal unsafe static int StorageAddTagName(void* StorageHandle, UInt16 TagID, UInt16 TagValueType, Char* TagName)
        {
            int Result;
            KStorageStruct *PStorage;

            Result = 0;
            PStorage = null;
            if (StorageHandle == null)
                Result = 87;
            else
            {
                PStorage = (KStorageStruct *)StorageHandle;
                if (((KStorageStruct *)StorageHandle)->Type != 1399604851)
                    Result = 87;
            }

            Result = ConvertIOResult(Result);
            if ((Result == 0) && (KSolFSAddTagName(PStorage->DosDeviceName, TagID, TagValueType, TagName) == 0))
                Result = (int)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Removes a tag name by ID on the storage's volume after the shared handle checks.
        /// </summary>
        internal unsafe static int StorageDeleteTagName(void* StorageHandle, UInt16 TagID)
        {
            int Result;
            KStorageStruct *PStorage;

            Result = 0;
            PStorage = null;
            if (StorageHandle == null)
                Result = 87;
            else
            {
                PStorage = (KStorageStruct*)StorageHandle;
                if (((KStorageStruct *)StorageHandle)->Type != 1399604851)
                    Result = 87;
            }
            Result = ConvertIOResult(Result);
            if ((Result == 0) && (KSolFSDeleteTagName(PStorage->DosDeviceName, TagID) == 0))
                Result = (int)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Fetches the number of registered tag names into *Count; *Count is only touched by the
        /// driver call, which is skipped when the handle fails validation.
        /// </summary>
        internal unsafe static int StorageGetTagNamesCount(void* StorageHandle, UInt32 *Count)
        {
            int Result;
            KStorageStruct *PStorage;

            Result = 0;
            PStorage = null;
            if (StorageHandle == null)
                Result = 87;
            else
            {
                PStorage = (KStorageStruct*)StorageHandle;
                if (((KStorageStruct *)StorageHandle)->Type != 1399604851)
                    Result = 87;
            }

            Result = ConvertIOResult(Result);
            if ((Result == 0) && (KSolFSGetTagNamesCount(PStorage->DosDeviceName, Count) == 0))
                Result = (int)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Reads one tag name entry by index; the signed Index is cast to uint, so a negative index
        /// reaches the driver as a large unsigned value.
        /// </summary>
        internal unsafe static int StorageGetTagName(void* StorageHandle, int Index, UInt16* TagID, UInt16* TagValueType, Char* TagNameBuffer, UInt32* TagNameBufferSize)
        {
            int Result;
            KStorageStruct *PStorage;

            Result = 0;
            PStorage = null;
            if (StorageHandle == null)
                Result = 87;
            else
            {
                PStorage = (KStorageStruct*)StorageHandle;
                if (((KStorageStruct *)StorageHandle)->Type != 1399604851)
                    Result = 87;
            }

            Result = ConvertIOResult(Result);
            if ((Result == 0) && (KSolFSGetTagName(PStorage->DosDeviceName, (uint)Index, TagID, TagValueType, TagNameBuffer, TagNameBufferSize) == 0))
                Result = (int)GetLastError();

            return ConvertIOResult(Result);
        }

        /// <summary>
        /// Validates the storage handle like the other methods but passes only the search structure
        /// to the driver, so the query continues from state held in Search.
        /// </summary>
        internal unsafe static int StorageFindByQueryNext(void* StorageHandle, StorageSearchStruct* Search)
        {
            int Result;

            Result = 0;
            if (StorageHandle == null)
                Result = 87;
            else
            {
                if (((KStorageStruct *)StorageHandle)->Type != 1399604851)
                    Result = 87;
            }

            Result = ConvertIOResult(Result);
            if ((Result == 0) && (KSolFSFindByQueryNext(Search) == 0))
                Result = (int)GetLastError();

            return ConvertIOResult(Result);
        }






        /// <summary>
        /// Thin wrapper over the C runtime memchr.
        /// </summary>
        internal unsafe static void* memchr(void* _Pv, int _C, uint _N)
        {
            return CrtMemChr(_Pv, _C, _N);
        }

        /// <summary>
        /// Thin wrapper over the C runtime wcsstr; DsStrStr uses it to find each candidate match.
        /// </summary>
        internal unsafe static Char* wcsstr(Char* _Str, Char* _SubStr)
        {
            return CrtWcsStr(_Str, _SubStr);
        }

        internal unsafe static int DeleteFile(Char* lpFileName)
        {
            return DeleteFileW(lpFileName);
        }

        internal unsafe static int CopyFile(Char* lpExistingFileName, Char* lpNewFileName, int bFailIfExists)
        {
            return CopyFileW(lpExistingFileName, lpNewFileName, bFailIfExists);
        }

        /// <summary>
        /// Reports the result of DsIsWow64Process directly.
        /// </summary>
        internal static int DsIsX64System()
        {
            return DsIsWow64Process();
        }


        /// <summary>
        /// Deletes a service from the service control manager. Returns 1 only when the manager, the
        /// service and DeleteService all succeed; otherwise it returns 0.
        /// </summary>
        internal unsafe static int DsUnregisterService(Char* ServiceName)
        {
            SC_HANDLE__ *Service;
            SC_HANDLE__ *HandleSCManager;
            uint Result;
            int Unregistered;

            Unregistered = 0;
            Service = null;
            HandleSCManager = OpenSCManagerW(null, null, SC_MANAGER_ALL_ACCESS);
            if (HandleSCManager != null)
            {
                Service = OpenServiceW(HandleSCManager, ServiceName, DELETE);
                if (Service != null)
                    Unregistered = (DeleteService(Service) == 0) ? 0 : 1;
            }

            // The last error is captured before the handles are closed and restored afterwards, so
            // CloseServiceHandle cannot overwrite the error from the open or delete step.
            Result = GetLastError();
            if (HandleSCManager != null)
                CloseServiceHandle(HandleSCManager);

            if (Service != null)
                CloseServiceHandle(Service);

            SetLastError(Result);
            return Unregistered;
        }

        /// <summary>
        /// Queries whether a service exists and, if so, its status. Returns 1 in two cases: the
        /// service is absent, with *ServiceInstalled left 0, or the service is present, with
        /// *ServiceInstalled set to 1, and either no status buffer was given or QueryServiceStatus
        /// succeeded. Any other failure returns 0 with the last error preserved.
        /// </summary>
        internal unsafe static int DsGetServiceStatus(Char* ServiceName, Int32* ServiceInstalled, _SERVICE_STATUS* ServiceStatus)
        {
            SC_HANDLE__* Service;
            SC_HANDLE__* HandleSCManager;
            uint Result;
            int Success;

            *ServiceInstalled = 0;
            Service = null;
            Success = 0;
            HandleSCManager = OpenSCManagerW(null, null, SC_MANAGER_CONNECT);
            if (HandleSCManager != null)
            {
                Service = OpenServiceW(HandleSCManager, ServiceName, SERVICE_QUERY_STATUS);
                if (Service == null)
                {
                    // A missing service counts as a successful answer rather than an error, so
                    // callers can tell "not installed" apart from a failed query.
                    if (GetLastError() == ERROR_SERVICE_DOES_NOT_EXIST)
                        Success = 1;
                }
                else
                {
                    *ServiceInstalled = 1;
                    if ((ServiceStatus == null) || (QueryServiceStatus(Service, ServiceStatus) != 0))
                        Success = 1;
                }
            }

            Result = GetLastError();
            if (Service != null)
                CloseServiceHandle(Service);

            if (HandleSCManager != null)
                CloseServiceHandle(HandleSCManager);

            SetLastError(Result);
            return Success;
        }



        /// <summary>
        /// The shutdown privilege must be acquired first; if DsSetShutdownPrivilege returns 0, no
        /// shutdown is attempted and 0 is returned.
        /// </summary>
        internal unsafe static int DsShutdownSystem(uint Timeout, int ForceAppsClosed, int RebootAfterShutdown)
        {
            if (DsSetShutdownPrivilege() == 0)
                return 0;
            else
                return InitiateSystemShutdownW(null, null, Timeout, ForceAppsClosed, RebootAfterShutdown);
        }

        /// <summary>
        /// Copies a file, optionally with WOW64 file system redirection turned off for the
        /// duration. Returns 1 on success or 0 on failure; the copy's last error survives the
        /// redirection revert.
        /// </summary>
        internal unsafe static int DsCopyFile(Char* ExistingFileName, Char* NewFileName, int FailIfExists, int DisableWow64Redirection)
        {
            void* Wow64OldValue;
            uint Attributes;
            int Result;

            Result = 0;
            Wow64OldValue = null;
            if (DisableWow64Redirection != 0)
                Wow64OldValue = DsDisableWow64Redirection();

            // When overwriting is allowed, the read-only bit is cleared on an existing target
            // first, so CopyFileW can replace it instead of failing on access.
            if (FailIfExists == 0)
            {
                Attributes = GetFileAttributesW(NewFileName);
                if (Attributes != 0xFFFFFFFF)
                    SetFileAttributesW(NewFileName, Attributes & (~FILE_ATTRIBUTE_READONLY));
            }

            if (CopyFileW(ExistingFileName, NewFileName, FailIfExists) != 0)
                Result = 1;

            // Saved before DsRevertWow64Redirection runs and restored after it, so the caller sees
            // the copy's error.
            uint error = GetLastError();
            if (DisableWow64Redirection != 0)
                DsRevertWow64Redirection(Wow64OldValue);

            SetLastError(error);

            return Result;
        }

        /// <summary>
        /// Moves a file with MoveFileExW under the same optional redirection bracket and error
        /// preservation as DsCopyFile.
        /// </summary>
        internal unsafe static int DsMoveFileEx(Char* ExistingFileName, Char* NewFileName, uint Flags, int DisableWow64Redirection)
        {
            void* Wow64OldValue;
            int Result;

            Result = 0;
            Wow64OldValue = null;
            if (DisableWow64Redirection != 0)
                Wow64OldValue = DsDisableWow64Redirection();

            if (MoveFileExW(ExistingFileName, NewFileName, Flags) != 0)
                Result = 1;

            uint error = GetLastError();
            if (DisableWow64Redirection != 0)
                DsRevertWow64Redirection(Wow64OldValue);

            SetLastError(error);

            return Result;
        }


        /// <summary>
        /// Deletes a file, clearing its read-only bit first. If DeleteFileW fails, it reopens the
        /// file with FILE_FLAG_DELETE_ON_CLOSE and closes it, so the system removes the file once
        /// every handle is closed. In that fallback path the method still returns 0.
        /// </summary>
        internal unsafe static int DsDeleteFile(Char* FileName, int DisableWow64Redirection)
        {
            void* Wow64OldValue;
            void* HandleFile;
            uint Attributes;
            int Result;

            Result = 0;
            Wow64OldValue = null;
            if (DisableWow64Redirection != 0)
                Wow64OldValue = DsDisableWow64Redirection();

            Attributes = GetFileAttributesW(FileName);
            if (Attributes != 0xFFFFFFFF)
                SetFileAttributesW(FileName, Attributes & (~FILE_ATTRIBUTE_READONLY));

            if (DeleteFileW(FileName) == 0)
            {
                HandleFile = CreateFileW(FileName, GENERIC_READ | FILE_WRITE_ATTRIBUTES, FILE_SHARE_DELETE, (void*)0, OPEN_EXISTING, FILE_FLAG_DELETE_ON_CLOSE, null);
                if (HandleFile != INVALID_HANDLE_VALUE)
                    CloseHandle(HandleFile);
            }
            else
                Result = 1;

            uint error;
            error = GetLastError();
            if (DisableWow64Redirection != 0)
                DsRevertWow64Redirection(Wow64OldValue);

            SetLastError(error);

            return Result;
        }

        /// <summary>
        /// Returns 1 only when the path exists and is not a directory. On a hit the last error is
        /// set to 0; otherwise it holds whatever GetFileAttributesW left.
        /// </summary>
        internal unsafe static int DsDoesFileExist(Char* FileName, int DisableWow64Redirection)
        {
            void* Wow64OldValue;
            uint Attributes;
            int Result;

            Result = 0;
            Wow64OldValue = null;
            if (DisableWow64Redirection != 0)
                Wow64OldValue = DsDisableWow64Redirection();

            Attributes = GetFileAttributesW(FileName);
            if ((Attributes != 0xFFFFFFFF) && (((Attributes & FILE_ATTRIBUTE_DIRECTORY)) == 0))
            {
                Result = 1;
                SetLastError(0);
            }

            uint error = GetLastError();
            if (DisableWow64Redirection != 0)
                DsRevertWow64Redirection(Wow64OldValue);

            SetLastError(error);

            return Result;
        }

        /// <summary>
        /// Counterpart of DsDoesFileExist: returns 1 only when the path exists and has the
        /// directory attribute.
        /// </summary>
        internal unsafe static int DsDoesDirectoryExist(Char* FileName, int DisableWow64Redirection)
        {
            void* Wow64OldValue;
            uint Attributes;
            int Result;

            Result = 0;
            Wow64OldValue = null;
            if (DisableWow64Redirection != 0)
                Wow64OldValue = DsDisableWow64Redirection();

            Attributes = GetFileAttributesW(FileName);
            if ((Attributes != 0xFFFFFFFF) && ((Attributes & FILE_ATTRIBUTE_DIRECTORY) != 0))
            {
                Result = 1;
                SetLastError(0);
            }

            uint error = GetLastError();
            if (DisableWow64Redirection != 0)
                DsRevertWow64Redirection(Wow64OldValue);

            SetLastError(error);

            return Result;
        }

        /// <summary>
        /// Finds StrSearch in Str as a whole token. A match counts only if it starts at index 0 or
        /// follows a character from Delimiters, and it either reaches the end of Str or is followed
        /// by a delimiter. The search resumes one character past each rejected match, and null is
        /// returned when none qualifies. With an empty Delimiters string, only a match starting at
        /// index 0 and running to the end of Str is returned.
        /// </summary>
        internal unsafe static Char* DsStrStr(Char* Str, Char* StrSearch, Char* Delimiters)
        {
            int DelimiterFound;
            Char* Result;
            Char *pChar;
            Char *pStrSearchEnd;
            Char *pDelimitersEnd;
            uint StrLen;
            uint StrSearchLen;
            uint DelimitersLen;
            uint i;
            uint j;

            DelimiterFound = 0;

            pChar = Str;
            while (*pChar != 0)
                pChar += 1;
            StrLen = (uint)(pChar - Str);

            pStrSearchEnd = StrSearch;
            while (*pStrSearchEnd != 0)
                pStrSearchEnd += 1;
            StrSearchLen = (uint)(pStrSearchEnd - StrSearch);

            pDelimitersEnd = Delimiters;
            while (*pDelimitersEnd != 0)
                pDelimitersEnd += 1;
            DelimitersLen = (uint)(pDelimitersEnd - Delimiters);

            // Starting one before Str lets the first loop pass call wcsstr on Str itself, since
            // each pass searches from Result + 1.
            Result = Str - 1;
            while (true)
            {
                Result = wcsstr(Result + 1, StrSearch);
                if (Result == null)
                    break;

                i = (uint)(Result - Str);
                // Example: Str "a;bc;b", StrSearch "b", Delimiters ";". The first match is at
                // index 2, preceded by ';' but followed by 'c', so the search continues. The next
                // match is at index 5, preceded by ';', and 5 + 1 >= 6 reaches the end, so a
                // pointer to index 5 is returned.
                if (i > 0)
                {
                    if (0 < DelimitersLen)
                    {
                        DelimiterFound = 0;
                        for (j = 0; j < DelimitersLen; j += 1)
                        {
                            if (Result[-1] == Delimiters[j])
                            {
                                DelimiterFound = 1;
                                break;
                            }
                        }

                        if (DelimiterFound == 0)
                            continue;
                    }
                    else if (DelimiterFound == 0)
                        continue;
                }

                // A match that ends at or past the end of Str needs no trailing delimiter and is
                // returned at once.
                if ((i + StrSearchLen) >= StrLen)
                    break;

                if (0 < DelimitersLen)
                {
                    DelimiterFound = 0;
                    for (j = 0; j < DelimitersLen; j += 1)
                    {
                        if (Result[StrSearchLen] == Delimiters[j])
                        {
                            DelimiterFound = 1;
                            break;
                        }
                    }

                    if (DelimiterFound != 0)
                        break;
                }
                else if (DelimiterFound != 0)
                    break;
            }

            return Result;
        }

        /// <summary>
        /// Converts an NTSTATUS value to a Win32 error code via LsaNtStatusToWinError.
        /// </summary>
        internal static uint NtStatusToWinError(int Status)
        {
            return LsaNtStatusToWinError(Status);
        }




        /// <summary>
        /// Creates a storage through KSolDiskCreateStorageEx, supplying three fixed values for the
        /// extra parameters that this short form does not expose.
        /// </summary>
        internal unsafe static int KSolDiskCreateStorage(int Type, uint Characteristics, int DestroyOnProcessTerminated, SByte* LicenseKey, uint*StorageId)
        {
            return KSolDiskCreateStorageEx(
                  Type,
                  Characteristics,
                  512,
                  2,
                  32,
                  DestroyOnProcessTerminated,
                  LicenseKey,
                  StorageId
                  );
        }




        /// <summary>
        /// Looks up the storage ID behind a mounting point name. *StorageId is preset to
        /// 0xFFFFFFFF, so it keeps that value when the volume cannot be opened or is not a SolDisk
        /// storage. Returns 1 only when both driver checks succeed.
        /// </summary>
        internal unsafe static int KSolDiskGetStorageIdByMountingPointName(Char* MountingPointName, uint* StorageId)
        {
            void* HandleVolume;
            int Success;

            Success = 0;
            *StorageId = 0xFFFFFFFF;
            HandleVolume = SolDiskOpenVolumeByName(MountingPointName, 0x1200A0, 0);
            // On an open failure it returns immediately, leaving the open call's last error in
            // place; there is no handle to close.
            if (HandleVolume == INVALID_HANDLE_VALUE)
                return 0;

            if ((SolDiskIsSolDiskStorage(HandleVolume) != 0) && (SolDiskGetStorageId(HandleVolume, StorageId) != 0))
                Success = 1;

            // The error is saved around CloseHandle so the caller sees the result of the driver
            // queries, not the close.
            uint Error;
            Error = GetLastError();
            CloseHandle(HandleVolume);

            SetLastError(Error);

            return Success;
        }


        /// <summary>
        /// Adds a mounting point with every optional argument zeroed or null.
        /// </summary>
        internal unsafe static int KSolDiskAddMountingPoint(uint StorageId, Char* MountingPoint)
        {
            return SolDiskAddMountingPoint(StorageId, MountingPoint, 0, 0, 0, 0, 0);
        }


        /// <summary>
        /// Same call as KSolDiskAddMountingPoint but passes LocalLink and the logon ID through to
        /// their positions.
        /// </summary>
        internal unsafe static int KSolDiskAddMountingPointEx(uint StorageId, Char *MountingPoint, Int32 LocalLink, _LUID *AuthenticationId)
        {
            return SolDiskAddMountingPoint(StorageId, MountingPoint, 0, 0, LocalLink, 0, AuthenticationId);
        }


        /// <summary>
        /// Opens the volume by name, asks the driver whether it is a SolDisk storage, then closes
        /// the handle while keeping the query's last error.
        /// </summary>
        internal unsafe static int KSolDiskIsSolDiskStorage(Char* DosDeviceName)
        {
            void* HandleVolume;

            HandleVolume = SolDiskOpenVolumeByName(DosDeviceName, 0x1200A0, 0);
            if (HandleVolume == INVALID_HANDLE_VALUE)
                return 0;

            int Success;

            Success = SolDiskIsSolDiskStorage(HandleVolume);

            uint Error;
            Error = GetLastError();
            CloseHandle(HandleVolume);

            SetLastError(Error);

            return Success;
        }





        /// <summary>
        /// Releases a buffer with the C runtime free, so it must only be given memory allocated
        /// with malloc from the same runtime.
        /// </summary>
        internal unsafe static void KSolFSFreeBuffer(void* Buf)
        {
            free(Buf);
        }


        /// <summary>
        /// Same open, query, close-and-keep-error pattern as KSolDiskIsSolDiskStorage, applied to a
        /// SolFS volume.
        /// </summary>
        internal unsafe static int KSolFSIsSolFSVolume(Char* lpDosDeviceName)
        {
            void* HandleVolume;

            HandleVolume = SolFSOpenVolume(lpDosDeviceName, 0x1200A0, 0);
            if (HandleVolume == INVALID_HANDLE_VALUE)
                return 0;

            int Success;

            Success = SolFSIsSolFSVolume(HandleVolume);

            uint Error;
            Error = GetLastError();
            CloseHandle(HandleVolume);

            SetLastError(Error);

            return Success;
        }


        /// <summary>
        /// The four Add wrappers share one driver call; the second argument is 1 for an
        /// access-granted rule and 0 for an access-denied rule.
        /// </summary>
        internal unsafe static int KSolFSAddAccessGrantedProcessById(char* DosDeviceName, uint ProcessId, int IncludeChildren, uint DesiredAccess)
        {
            return SolFSAddProcessRestrictionById(DosDeviceName, 1, ProcessId, IncludeChildren, DesiredAccess);
        }


        internal unsafe static int KSolFSAddAccessDeniedProcessById(Char *DosDeviceName, uint ProcessId, int IncludeChildren, uint DesiredAccess)
        {
            return SolFSAddProcessRestrictionById(DosDeviceName, 0, ProcessId, IncludeChildren, DesiredAccess);
        }

        internal unsafe static int KSolFSAddAccessGrantedProcessByName(Char *DosDeviceName, Char *ProcessName, int IncludeChildren, uint DesiredAccess)
        {
            return SolFSAddProcessRestrictionByName(DosDeviceName, 1, ProcessName, IncludeChildren, DesiredAccess);
        }


        internal unsafe static int KSolFSAddAccessDeniedProcessByName(Char* DosDeviceName, Char* ProcessName, int IncludeChildren, uint DesiredAccess)
        {
            return SolFSAddProcessRestrictionByName(DosDeviceName, 0, ProcessName, IncludeChildren, DesiredAccess);
        }

        /// <summary>
        /// Removal uses the same 1 and 0 flag convention to choose the granted or denied list.
        /// </summary>
        internal unsafe static int KSolFSRemoveAccessGrantedProcessByName(Char *DosDeviceName, Char *ProcessName)
        {
            return SolFSRemoveProcessRestrictionByName(DosDeviceName, 1, ProcessName);
        }


        internal unsafe static int KSolFSRemoveAccessDeniedProcessByName(Char* DosDeviceName, Char* ProcessName)
        {
            return SolFSRemoveProcessRestrictionByName(DosDeviceName, 0, ProcessName);
        }


        /// <summary>
        /// The Get wrappers read one rule by Index from the granted list (flag 1) or the denied
        /// list (flag 0).
        /// </summary>
        internal unsafe static int KSolFSGetAccessGrantedProcessById(Char *DosDeviceName, uint Index, uint *ProcessId, Int32 *IncludeChildren, uint *DesiredAccess)
        {
            return SolFSGetProcessRestrictionById(DosDeviceName, 1, Index, ProcessId, IncludeChildren, DesiredAccess);
        }


        internal unsafe static int KSolFSGetAccessDeniedProcessById(Char *DosDeviceName, uint Index, uint *ProcessId, Int32 *IncludeChildren, uint *DesiredAccess)
        {
            return SolFSGetProcessRestrictionById(DosDeviceName, 0, Index, ProcessId, IncludeChildren, DesiredAccess);
        }

        internal unsafe static int KSolFSGetAccessGrantedProcessByName(Char* DosDeviceName, uint Index, void *Name, uint *NameLen, Int32 *IncludeChildren, uint *DesiredAccess)
        {
            return SolFSGetProcessRestrictionByName(DosDeviceName, 1, Index, Name, NameLen, IncludeChildren, DesiredAccess);
        }


        internal unsafe static int KSolFSGetAccessDeniedProcessByName(Char* DosDeviceName, uint Index, void *Name, uint *NameLen, Int32 *IncludeChildren, uint *DesiredAccess)
        {
            return SolFSGetProcessRestrictionByName(DosDeviceName, 0, Index, Name, NameLen, IncludeChildren, DesiredAccess);
        }

        internal static unsafe void SolFSSetStorageSizeExit(_UCB_WORKER* Worker, void* UserContext)
        {
        }
        /// <summary>
        /// Opens the volume, sets its password through the driver, and closes the handle,
        /// preserving the SetPassword call's last error for the caller.
        /// </summary>
        internal unsafe static int KSolFSSetPassword(char* lpDosDeviceName, char* lpPassword, uint PasswordLen)
        {
            void *HandleVolume;
            int Success;

            HandleVolume = SolFSOpenVolume(lpDosDeviceName, 0x1200A0, 0);
            if (HandleVolume == INVALID_HANDLE_VALUE)
                return 0;

            Success = SolFSSetPassword(HandleVolume, lpPassword, PasswordLen);

            uint Error;
            Error = GetLastError();
            CloseHandle(HandleVolume);

            SetLastError(Error);

            return Success;

        }

        /// <summary>
        /// Passes 0 in the third argument of SolFSGetLinkDestination; KSolFSResolveLink and
        /// StorageResolveLink pass 1.
        /// </summary>
        internal unsafe static int KSolFSGetLinkDestination(Char* DosDeviceName, Char* LinkName, Char* DestinationBuffer, UInt32* DestinationBufferSize)
        {
            return SolFSGetLinkDestination(DosDeviceName, LinkName, 0, DestinationBuffer, DestinationBufferSize);
        }


        internal unsafe static int KSolFSResolveLink(Char* DosDeviceName, Char* LinkName, Char* DestinationBuffer, UInt32* DestinationBufferSize)
        {
            return SolFSGetLinkDestination(DosDeviceName, LinkName, 1, DestinationBuffer, DestinationBufferSize);
        }




        /// <summary>
        /// Stores a UTF-16 string tag. The byte length counts two bytes per character plus the
        /// two-byte terminator; for example, "abc" gives 2 * 3 + 2 = 8 bytes.
        /// </summary>
        internal unsafe static int KSolFSSetFileTagAsString(Char* FileName, Char* TagName, UInt16 TagID, Char* Value)
        {
            Char *ValueEnd;
            uint ValueLen;

            ValueEnd = Value;
            while (*ValueEnd != 0)
                ValueEnd += 1;

            ValueLen = (uint)(ValueEnd - Value);
            return KSolFSSetFileTagData(FileName, 598752, TagName, TagID, Value, ((2 * ValueLen) + 2));
        }


        /// <summary>
        /// The caller's *ValueBufferSize is passed both as the buffer capacity and, through the
        /// pointer, as the place where the driver reports the size.
        /// </summary>
        internal unsafe static int KSolFSGetFileTagAsString(Char* FileName, Char* TagName, UInt16 TagID, Char* ValueBuffer, UInt32* ValueBufferSize)
        {
            return KSolFSGetFileTagData(FileName, 598748, TagName, TagID, ValueBuffer, *ValueBufferSize, ValueBufferSize);
        }

        /// <summary>
        /// ANSI variant: one byte per character plus the terminator, so "abc" is stored as 4 bytes.
        /// </summary>
        internal unsafe static int KSolFSSetFileTagAsAnsiString(Char* FileName, Char* TagName, UInt16 TagID, SByte* Value)
        {
            SByte *ValueEnd;
            uint ValueLen;

            ValueEnd = Value;
            while (*ValueEnd != 0)
                ValueEnd += sizeof(SByte);

            ValueLen = (uint)(ValueEnd - Value);
            return KSolFSSetFileTagData(FileName, 598760, TagName, TagID, Value, (ValueLen + 1));
        }


        internal unsafe static int KSolFSGetFileTagAsAnsiString(Char* FileName, Char *TagName, UInt16 TagID, SByte *ValueBuffer, UInt32 *ValueBufferSize)
        {
            return KSolFSGetFileTagData(FileName, 598756, TagName, TagID, ValueBuffer, *ValueBufferSize, ValueBufferSize);
        }


        /// <summary>
        /// Reads a fixed 8-byte value into a double and passes a null size pointer, since the
        /// length is known.
        /// </summary>
        internal unsafe static int KSolFSGetFileTagAsDateTime(Char* FileName, Char* TagName, UInt16 TagID, Double* Value)
        {
            return KSolFSGetFileTagData(FileName, 598764, TagName, TagID, Value, 8, null);
        }


        /// <summary>
        /// Number tags are likewise read as a fixed 8-byte value into a LARGE_INTEGER.
        /// </summary>
        internal unsafe static int KSolFSGetFileTagAsNumber(Char* FileName, Char* TagName, UInt16 TagID, _LARGE_INTEGER *Value)
        {
            return KSolFSGetFileTagData(FileName, 598772, TagName, TagID, Value, 8, null);
        }



        /// <summary>
        /// The format and repair callbacks in this group each return 0 without reading their
        /// arguments.
        /// </summary>
        internal unsafe static int SolFSFormatRepairCreateFileCB(uint UserData, Char* FileName, void** File, Boolean Overwrite, Boolean IsJournalFile)
        {
            return 0;
        }


        internal unsafe static int SolFSFormatRepairOpenFileCB(uint UserData, Char *FileName, void **File, bool *ReadOnly, Boolean IsJournalFile)
        {
            return 0;
        }


        internal unsafe static int SolFSFormatRepairCloseFileFunc(uint UserData, void** File)
        {
            return 0;
        }


        internal unsafe static int SolFSFormatRepairFlushFileCB(uint UserData, void *File)
        {
            return 0;
        }


        internal unsafe static int SolFSFormatRepairDeleteFileCB(uint UserData, Char *FileName)
        {
            return 0;
        }




        /// <summary>
        /// Chooses a cluster size in bytes from a device size in bytes, with thresholds in whole
        /// MiB (1048576 bytes). For example, 10 MiB is above 8 MiB but not above 30 MiB, giving
        /// 2048. A size of 0 gives 65536, and anything at or below 1 MiB gives 512.
        /// </summary>
        internal static uint CalcClusterSize(UInt64 llCardSize)
        {
            uint Result;

            if (llCardSize == 0)
                Result = 65536;
            else if (llCardSize > (500 * 1048576))
                Result = 8192;
            else if (llCardSize > (30 * 1048576))
                Result = 4096;
            else if (llCardSize > (8 * 1048576))
                Result = 2048;
            else if (llCardSize > (1 * 1048576))
                Result = 1024;
            else
                Result = 512;

            return Result;
        }


        /// <summary>
        /// Starting the log sends 0, or a value with only the top bit set when OverwriteLogFile is
        /// nonzero; stop, enable and disable send 1, 2 and 3 through the same control call.
        /// </summary>
        internal static int KSolFSStartKLog(int OverwriteLogFile)
        {
            Int32 Control;

            Control = 0;
            if (OverwriteLogFile != 0)
                Control = unchecked((int)0x80000000);

            return KSolFSKLogIoctl(unchecked((uint)Control));
        }

        internal static int KSolFSStopKLog()
        {
            return KSolFSKLogIoctl(1);
        }

        internal static int KSolFSEnableKLog()
        {
            return KSolFSKLogIoctl(2);
        }

        internal static int KSolFSDisableKLog()
        {
            return KSolFSKLogIoctl(3);
        }

    }

    internal unsafe partial class Module1
    {
        /// <summary>
        /// Atomically increments the use count held in the 32-bit field at byte offset 36; it pairs
        /// with TDataClusterUnUse.
        /// </summary>
        internal static unsafe void TDataClusterUse(DataClusterStruct* Self)
        {
            InterlockedIncrement(((Int32*)Self) + 9);
        }

        /// <summary>
        /// Atomically decrements the use count. When it reaches 0, the cluster is saved first if
        /// bit 2 of the flags at byte offset 40 is set, then destroyed. The save result is copied
        /// into *Result only when *Result is still 0, so an earlier error from the caller is not
        /// overwritten.
        /// </summary>
        internal static unsafe void TDataClusterUnUse(DataClusterStruct* Self, int* Result)
        {
            Int32 BytesRead;

            BytesRead = 0;
            if (InterlockedDecrement(((Int32*)Self) + 9) == 0)
            {
                if ((*(((Int32*)Self) + 10) & 2) != 0)
                    BytesRead = TDataClusterSave(Self);
                TDataClusterDestroy(Self);
            }

            if (*Result == 0)
                *Result = BytesRead;
        }

        /// <summary>
        /// Allocates an 80-byte list and sets the first three 32-bit fields to 0, the byte at
        /// offset 12 to 1, and the field at offset 16 to TDataClustersListInfo. If malloc fails,
        /// null is returned and nothing is written.
        /// </summary>
        internal static unsafe DataClustersListStruct* TDataClustersListCreate()
        {
            DataClustersListStruct* Result;

            Result = (DataClustersListStruct*)malloc(80);
            if (Result != null)
            {
                *((Int32*)Result) = 0;
                *((Int32*)Result + 1) = 0;
                *((Int32*)Result + 2) = 0;
                *((SByte*)Result + 12) = 1;
                *((Int32*)Result + 4) = TDataClustersListInfo;
            }
            return Result;
        }

        /// <summary>
        /// Empties the list through TListSetCount before freeing anything. The block pointed to by
        /// the first field is freed only when the field at offset 8 is nonzero, and then both
        /// fields are zeroed. The list structure itself is freed last.
        /// </summary>
        internal static unsafe void TDataClustersListDestroy(DataClustersListStruct* Self)
        {
            TListSetCount((ListStruct*)Self, 0);
            if (0 != *((Int32*)Self + 2))
            {
                free((void*)*((Int32*)Self));
                *((Int32*)Self) = 0;
                *((Int32*)Self + 2) = 0;
            }
            free(Self);
        }




        /// <summary>
        /// Comparator ordering items by their leading 64-bit value read as unsigned. For example,
        /// 4096 against 8192 gives -1, and equal values give 0.
        /// </summary>
        internal static unsafe int TDataClustersListCompareItems(void* Item1, void* Item2)
        {
            UInt64 Offset2;
            UInt64 Offset1;

            Offset1 = (UInt64)*((Int64*)Item1);
            Offset2 = (UInt64)*((Int64*)Item2);

            if (Offset1 < Offset2)
                return -1;
            if (Offset1 > Offset2)
                return 1;
            return 0;
        }


        /// <summary>
        /// Returns the enumerator's held object, identified by the field at offset 8, to the
        /// storage stored in the first field, then zeroes the ID, so a second close does nothing.
        /// Always returns 0.
        /// </summary>
        internal static unsafe int TStorageEnumeratorClose(StorageEnumeratorStruct* Self)
        {
            uint ObjectID;

            ObjectID = (uint)*((Int32*)Self + 2);
            if (ObjectID != 0)
            {
                TStorageReturnObject(*((Int32*)Self), ObjectID, false);
                *((Int32*)Self + 2) = 0;
            }

            return 0;
        }


        /// <summary>
        /// Undoes a lock in one of three ways. For the object embedded at offset 40 of the
        /// enumerator, it releases the Mutex whose GCHandle is stored at offset 76; ReleaseMutex
        /// requires the calling thread to own it. An object equal to the value at offset 8 is left
        /// alone. Any other object has its counter at offset 40 decremented and is handed back to
        /// its storage's cache.
        /// </summary>
        internal static unsafe void TStorageEnumeratorUnlockObject(StorageEnumeratorStruct *Self, ObjectHolderStruct *Holder, StorageObjectStruct *Object)
        {
            if ((byte*)Object == (byte*)Self + 40)
                (GCHandle.FromIntPtr(new IntPtr(*(Int32*)((byte*)Self + 76))).Target as System.Threading.Mutex).ReleaseMutex();
            else if ((IntPtr)Object != new IntPtr(*((Int32*)Self + 2)))
            {
                InterlockedDecrement((Int32*)((byte*)Object + 40));
                TStorageAddObjectToCache(*((Int32*)Object), Object);
            }
        }


        /// <summary>
        /// The position is kept as a 64-bit value at byte offset 24 of the handler.
        /// </summary>
        internal static unsafe UInt64 TStorageFileHandlerPosition(StorageFileHandlerStruct *Self)
        {
            return (UInt64)*((Int64*)((byte*)Self + 24));
        }


        /// <summary>
        /// The time accessors select one time with a mask: 1 for creation, 2 for modification, 4
        /// for last access. Only the matching out pointer is non-null.
        /// </summary>
        internal static unsafe int TStorageFileHandlerGetCreationTime(StorageFileHandlerStruct *Self, double* Time)
        {
            return TStorageFileHandlerGetTimes(Self, 1, Time, null, null);
        }

        /// <summary>
        /// Setters pass 0.0 for the times not selected by the mask.
        /// </summary>
        internal static unsafe int TStorageFileHandlerSetCreationTime(StorageFileHandlerStruct *Self, double NewTime)
        {
            return TStorageFileHandlerSetTimes(Self, 1, NewTime, 0.0, 0.0);
        }


        internal static unsafe int TStorageFileHandlerGetModificationTime(StorageFileHandlerStruct *Self, double* Time)
        {
            return TStorageFileHandlerGetTimes(Self, 2, null, Time, null);
        }


        internal static unsafe int TStorageFileHandlerSetModificationTime(StorageFileHandlerStruct *Self, double NewTime)
        {
            return TStorageFileHandlerSetTimes(Self, 2, 0.0, NewTime, 0.0);
        }

        internal static unsafe int TStorageFileHandlerGetLastAccessTime(StorageFileHandlerStruct* Self, double* Time)
        {
            return TStorageFileHandlerGetTimes(Self, 4, null, null, Time);
        }

    }
}
