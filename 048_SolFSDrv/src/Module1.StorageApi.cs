/*
 * Checks opaque storage handles and forwards each request to a volume or disk driver routine,
 * turning the outcome into a Win32-style error code. Most handle-taking methods cast the handle to
 * KStorageStruct and reject null or a wrong Signature. Where required they also reject an inactive
 * storage, then make one driver call and read GetLastError if it fails. Every result passes
 * through ConvertIOResult, which maps the internal negative codes and passes other values through,
 * so converting twice gives the same value. StorageClose and StorageEjectVolume end a handle's
 * life through FreeStorage, after which the handle must not be used. A few helpers build temp
 * paths, unpack HRESULTs and convert dates to FILETIME.
 */
using System;
using System.Runtime.InteropServices;

internal partial class Module1
{

    /// <summary>
    /// Returns a malloc'd wide string holding the temp directory with FolderName appended and one
    /// trailing backslash removed, or null on failure; the caller owns it and releases it with
    /// free. For example, a temp path of C:\Temp\ and a FolderName of sub\ yield C:\Temp\sub, and a
    /// null FolderName yields C:\Temp.
    /// </summary>
    internal static unsafe char* DsAllocateTempPath(char* FolderName)
    {
        char* AllocatedFolderName = null;
        uint BufferSize;
        char* p;
        char* q;
        char w;
        char* v;
        char u;
        uint l;
        int success = 0;

        // With a zero-length buffer GetTempPathW returns the size it needs in characters,
        // including the terminator. A zero return skips everything below, and null is returned.
        BufferSize = GetTempPathW(0, null);
        if ((BufferSize)!=0)
        {
            if ((FolderName)!= null)
            {
                p = FolderName;
                if (p[0] != 0)
                {
                    do
                    {
                        p++;
                    }
                    while (!(p[0] == 0));
                }
                // Length of FolderName in characters without its terminator; an empty name gives
                // 0.
                l = (uint)(p - FolderName);
            }
            else
            {
                l = 0;
            }
            // Room for the temp path with its terminator, the folder name and one spare character.
            // For example, a requirement of 9 and a 4-character name give 14 characters, which the
            // shift below turns into 28 bytes.
            BufferSize = l + BufferSize + 1;
            AllocatedFolderName = (char*)malloc(BufferSize << 1);
            // A zero return from the second GetTempPathW leaves success at 0, so the buffer is
            // freed below instead of being returned.
            if ((AllocatedFolderName!= null) && GetTempPathW(BufferSize, AllocatedFolderName) != 0)
            {
                if ((FolderName)!= null)
                {
                    q = FolderName;
                    v = AllocatedFolderName;
                    // Moves v to the temp path's terminator so the folder name is appended in
                    // place.
                    if (v[0] != 0)
                    {
                        do
                        {
                            v++;
                        }
                        while (!(v[0] == 0));
                    }
                    // Copies FolderName one character at a time, terminator included, so the
                    // combined string stays terminated.
                    w = *FolderName;
                    v[0] = w;
                    if (w != 0)
                    {
                        do
                        {
                            v++;
                            q++;
                            u = q[0];
                            w = u;
                            v[0] = u;
                        }
                        while (!(w == 0));
                    }
                }
                p = AllocatedFolderName;
                if (p[0] != 0)
                {
                    do
                    {
                        p++;
                    }
                    while (!(p[0] == 0));
                }
                BufferSize = (uint)(p - AllocatedFolderName);
                // Drops a single trailing backslash (0x5C), so a path ending in one separator
                // comes back without it; only one character is removed. The index is valid because
                // a successful GetTempPathW leaves a non-empty string.
                if (AllocatedFolderName[(int)BufferSize - 1] == 0x5C)
                {
                    AllocatedFolderName[(int)BufferSize - 1] = (char)0;
                }
                success = 1;
            }
        }
        // The last error is captured before free and restored after it, so the caller sees the
        // error from GetTempPathW or malloc and not anything free might set.
        uint Result = GetLastError();
        if ((success)==0)
        {
            free((void*)AllocatedFolderName);
            AllocatedFolderName = null;
        }
        SetLastError(Result);
        return AllocatedFolderName;
    }

    /// <summary>
    /// Extracts a Win32 code from an HRESULT of the 0x8007xxxx form by keeping its low 16 bits, so
    /// 0x80070005 gives 5, and S_OK gives 0. Returns 1 when *Win32 was written; for any other
    /// HRESULT it returns 0 and leaves *Win32 unchanged.
    /// </summary>
    internal unsafe static int WIN32_FROM_HRESULT(int hr, uint* Win32)
    {
        if ((hr & unchecked((int)0xFFFF0000)) == unchecked((int)0x80070000))
        {
            *Win32 = (uint)(hr & 0xFFFF);
            return 1;
        }
        if ((hr) == (0 /* S_OK */))
        {
            *Win32 = 0 /* ERROR_SUCCESS */;
            return 1;
        }
        return 0;
    }


    /// <summary>
    /// Installs through the shared routine with flag 1; DsUninstallHelperDll below makes the same
    /// call with flag 0.
    /// </summary>
    internal static unsafe int DsInstallHelperDll(char* BinaryPathName, sbyte* Guid, int* RebootRequired)
    {
        return DsiInstallHelperDll(1, BinaryPathName, Guid, RebootRequired);
    }


    internal static unsafe int DsUninstallHelperDll(char* BinaryPathName, sbyte* Guid, int* RebootRequired)
    {
        return DsiInstallHelperDll(0, BinaryPathName, Guid, RebootRequired);
    }

    /// <summary>
    /// Maps internal codes in -200..-1 to Win32-style codes; any value outside that range,
    /// including 0 and codes that are already positive, is returned unchanged. Every mapped value
    /// is positive, so a second pass changes nothing. The methods below rely on this when they
    /// convert R again before returning.
    /// </summary>
    internal static int ConvertIOResult(int IOResult)
    {
        if ((IOResult >= -200) && (IOResult <= -1))
        {
            switch (IOResult)
            {
                case -1:
                    return 1005;
                case -3:
                    return 1393;
                // -5 and -7 both map to the same code.
                case -5:
                    return 183;
                case -7:
                    return 183;
                case -8:
                    return 2;
                case -9:
                    return 3;
                case -10:
                    return 32;
                case -11:
                    return 38;
                case -12:
                    return 18;
                case -13:
                    return 123;
                case -16:
                    return 86;
                case -17:
                    return 19;
                case -19:
                    return 1450;
                case -20:
                    return 1168;
                case -22:
                    return 234;
                case -24:
                    return 87;
                case -25:
                    return 112;
                case -26:
                    return 995;
                case -28:
                    return 145;
                case -30:
                    return 6;
                case -31:
                    return 5;
                // Any in-range code without its own case, such as the -34 used for an inactive
                // storage, becomes 1359.
                default:
                    return 1359;
            }
        }
        return IOResult;
    }





    /// <summary>
    /// Validates an opaque handle and writes it to *Storage. Null or a Signature mismatch gives 87,
    /// and when CheckActive is set an inactive storage gives -34, which is returned as 1359.
    /// *Storage is written before the signature is compared, so it holds the handle even when an
    /// error is returned.
    /// </summary>
    internal unsafe static int HandleToStorage(void* StorageHandle, KStorageStruct* *Storage, [MarshalAs(UnmanagedType.U1)] bool CheckActive)
    {
        int result = 0;
        if (StorageHandle == null)
        {
            result = 87;
        }
        else
        {
            *Storage = (KStorageStruct*)StorageHandle;
            // The Signature field is how a KStorageStruct is told apart from any other pointer
            // passed in as a handle.
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if (CheckActive && (((KStorageStruct*)StorageHandle)->Active==0))
                {
                    result = -34;
                }
            }
            else
            {
                result = 87;
            }
        }
        return ConvertIOResult(result);
    }


    /// <summary>
    /// Converts a day count with fractional days into FILETIME ticks of 100 ns after shifting it by
    /// 109205 days; one day is 86400 × 10^7 = 864,000,000,000 ticks. The low word is the tick count
    /// modulo 2^32 and the high word the quotient truncated by the cast. For example, a dtValue of
    /// -109205 gives 0 in both words.
    /// </summary>
    internal unsafe static void SolFSDateTimeToFileTime(double dtValue, _FILETIME* pftValue)
    {
        dtValue = (dtValue + (109205d)) * (86400d) * (10000000d);
        pftValue->dwLowDateTime = (uint)(dtValue % (4294967296d));
        pftValue->dwHighDateTime = (uint)((dtValue) / (4294967296d));
    }


    /// <summary>
    /// Inverse of SolFSDateTimeToFileTime: rebuilds the 64-bit tick count from both words, turns
    /// ticks into days and subtracts the same 109205-day shift, so a zero FILETIME gives -109205.
    /// </summary>
    internal unsafe static double FileTimeToSolFSDateTime(_FILETIME* pftValue)
    {
        double result;
        result = (((uint)(pftValue->dwHighDateTime)) * (4294967296d) + (uint)(pftValue->dwLowDateTime)) / (10000000d) / (86400d) - (109205d);
        return result;
    }

    /// <summary>
    /// Nothing is set up or torn down; StorageInit and StorageDone both return 0.
    /// </summary>
    internal static int StorageInit()
    {
        return ConvertIOResult(0);
    }


    internal static int StorageDone()
    {
        return ConvertIOResult(0);
    }


    /// <summary>
    /// Reports a fixed version value and always returns 0.
    /// </summary>
    internal unsafe static int StorageGetVersion(uint* Version)
    {
        *Version = 0x30000;
        return 0;
    }

    /// <summary>
    /// Creates a scratch StorageStruct only for the check and destroys it afterwards; if it cannot
    /// be created the result is -19, returned as 1450.
    /// </summary>
    internal unsafe static int StorageIsValidStorage(char* FileName)
    {
        StorageStruct* Storage = TStorageCreate();
        int Result;
        if (Storage == null)
        {
            Result = -19;
        }
        else
        {
            Result = TStorageIsValidStorage(Storage, FileName, false, 0, null, null, null, null, 0);
            TStorageDestroy(Storage);
        }
        return ConvertIOResult(Result);
    }


    /// <summary>
    /// Same check as StorageIsValidStorage, but it also fills the optional outputs. A non-null
    /// LogoBuffer must hold at least 64 characters, or the call fails with -24 (returned as 87)
    /// before any storage is created; a null LogoBuffer skips this check.
    /// </summary>
    internal unsafe static int StorageIsValidStorageEx(char* FileName, bool* Corrupted, uint* StorageID, uint* PageSize, char* LogoBuffer, uint LogoBufferSize)
    {
        StorageStruct* Storage;
        int Result;
        if (((LogoBuffer)!= null) && (LogoBufferSize < 64))
        {
            Result = -24;
        }
        else
        {
            Storage = TStorageCreate();
            if (Storage == null)
            {
                Result = -19;
            }
            else
            {
                Result = TStorageIsValidStorage(Storage, FileName, false, 0, Corrupted, StorageID, PageSize, LogoBuffer, LogoBufferSize);
                TStorageDestroy(Storage);
            }
        }
        return ConvertIOResult(Result);
    }





    /// <summary>
    /// Frees the cipher and compression contexts and, unless the storage is Imported, its Section,
    /// zeroing each field after freeing it so a second call finds nothing to free. Only when Free
    /// is true is the KStorageStruct itself released; after that every handle pointing to it is
    /// dangling.
    /// </summary>
    internal unsafe static void FreeStorage(KStorageStruct* Storage, [MarshalAs(UnmanagedType.U1)] bool Free)
    {
        uint PtrValue;
        uint p1;
        p1 = (uint)(Storage->CipherContext);
        if (p1 != 0)
        {
            free((void*)p1);
            Storage->CipherContext = 0;
        }
        PtrValue = (uint)(Storage->CompressionContext);
        if (PtrValue != 0)
        {
            free((void*)PtrValue);
            Storage->CompressionContext = 0;
        }
        // An Imported section is left allocated here.
        if ((Storage->Imported)==0)
        {
            PtrValue = (uint)(Storage->Section);
            if (PtrValue != 0)
            {
                free((void*)PtrValue);
                Storage->Section = 0;
            }
        }
        if (Free)
        {
            free((void*)Storage);
        }
    }


    /// <summary>
    /// Only the signature is checked, not Active, so the flag can be set on an inactive storage;
    /// StorageClose and StorageEjectVolume pass it to their close calls.
    /// </summary>
    internal unsafe static int StorageSetForceUnmount(void* StorageHandle, [MarshalAs(UnmanagedType.U1)] bool ForceUnmount)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if ((((KStorageStruct*)StorageHandle)->Signature != 1399604851))
            {
                Result = 87;
            }
        }
        // S is non-null whenever R is 0, because a null handle always sets a nonzero code before
        // this point; the same holds in every method below that uses this pattern.
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            S->ForceUnmount = ForceUnmount;
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// Applies only to disk-backed storages: when Volume is nonzero the call returns success
    /// without calling the disk routine.
    /// </summary>
    internal unsafe static int StorageSetDestroyStorageOnProcessTerminated(void* StorageHandle, [MarshalAs(UnmanagedType.U1)] bool Value)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && (S->Volume==0) && ((KSolDiskSetDestroyStorageOnProcessTerminated((uint)(S->DiskID), (Value ? 1 : 0))) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// This global form returns 120 without doing anything; caching is switched per storage through
    /// StorageSetUseSystemCacheEx.
    /// </summary>
    internal static int StorageSetUseSystemCache([MarshalAs(UnmanagedType.U1)] bool UseSystemCache)
    {
        return 120;
    }


    internal unsafe static int StorageSetUseSystemCacheEx(void* StorageHandle, [MarshalAs(UnmanagedType.U1)] bool UseSystemCache)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;
        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        // Switches system caching for the mounted volume after the signature and Active checks.
        if ((R == 0 && (KSolFSEnableSystemCaching((int)(S->VolumeHandle), (UseSystemCache ? 1 : 0)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// A physical volume always reports one mounting point; a disk-backed storage asks the disk
    /// routine for its count.
    /// </summary>
    internal unsafe static int StorageGetMountingPointCount(void* StorageHandle, uint* MountingPointCount)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            if (((int)S->Volume)!=0)
            {
                *MountingPointCount = 1;
            }
            else
            {
                if (((KSolDiskGetMountingPointCount((uint)(S->DiskID), MountingPointCount)) == 0))
                {
                    R = (int)GetLastError();
                }
            }
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// Physical volumes have no deletable mounting points and get -24, returned as 87. After a
    /// successful delete, the result of UpdateDeviceName becomes the call's result, so a failure
    /// there is reported even though the point was removed.
    /// </summary>
    internal unsafe static int StorageDeleteMountingPoint(void* StorageHandle, char* MountingPoint)
    {
        int Result;
        int R = 0;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            R = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    R = -34;
                }
            }
            else
            {
                R = 87;
            }
        }
        Result = ConvertIOResult(R);
        if ((Result)== 0)
        {
            if (((int)S->Volume)!=0)
            {
                Result = -24;
            }
            else
            {
                if (((KSolDiskDeleteMountingPoint((uint)(S->DiskID), MountingPoint)) != 0))
                {
                    Result = UpdateDeviceName(S);
                }
                else
                {
                    Result = (int)GetLastError();
                }
            }
        }
        return ConvertIOResult(Result);
    }


    /// <summary>
    /// Checks the signature but not Active. On an active storage the driver is updated first and
    /// the flag is stored only if that succeeds; on an inactive storage the flag is simply
    /// recorded.
    /// </summary>
    internal unsafe static int StorageSetProcessRestrictions(void* StorageHandle, [MarshalAs(UnmanagedType.U1)] bool RestrictionsEnabled)
    {
        KStorageStruct* S = null;
        int Result;
        int R = 0;
        if (StorageHandle == null)
        {
            R = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if ((((KStorageStruct*)StorageHandle)->Signature != 1399604851))
            {
                R = 87;
            }
        }
        Result = ConvertIOResult(R);
        if ((Result == 0))
        {
            // The same boolean is passed for both driver arguments.
            if ((((S->Active)!= 0) && (KSolFSEnableProcessRestriction((int)(S->VolumeHandle), (RestrictionsEnabled ? 1 : 0), (RestrictionsEnabled ? 1 : 0)) == 0)))
            {
                Result = (int)GetLastError();
            }
            if (Result == 0)
            {
                S->ProcessRestrictionsEnabled = RestrictionsEnabled;
            }
        }
        return ConvertIOResult(Result);
    }

    /// <summary>
    /// Frees only the Name string and zeroes it, so a repeated call frees nothing; a null Process
    /// is accepted, and the result is always 0.
    /// </summary>
    internal unsafe static int StorageClearAccessGrantedProcessStruct(StorageAccessGrantedProcessStruct* Process)
    {
        uint PtrValue;
        if ((Process)!= null)
        {
            PtrValue = (uint)(Process->Name);
            if (PtrValue != 0)
            {
                free((void*)PtrValue);
                Process->Name = 0;
            }
        }
        return ConvertIOResult(0);
    }


    /// <summary>
    /// Process must not be null, because its fields are read before the handle is checked. Giving
    /// both a nonzero ProcessID and a Name fails with -24 (returned as 87). A nonzero ProcessID
    /// removes the entry by ID; otherwise it is removed by Name.
    /// </summary>
    internal unsafe static int StorageDeleteAccessGrantedProcess(void* StorageHandle, StorageAccessGrantedProcessStruct* Process)
    {
        int Result;
        uint id;
        uint PtrValue;
        int R;
        KStorageStruct* S = null;

        id = (uint)(Process->ProcessID);
        if ((id != 0) && (((int)Process->Name)!=0))
        {
            Result = -24;
        }
        else
        {
            R = 0;
            if (StorageHandle == null)
            {
                R = 87;
            }
            else
            {
                S = (KStorageStruct*)StorageHandle;
                if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
                {
                    if ((((KStorageStruct*)StorageHandle)->Active==0))
                    {
                        R = -34;
                    }
                }
                else
                {
                    R = 87;
                }
            }
            Result = ConvertIOResult(R);
            if ((Result)== 0)
            {
                if ((id)!= 0)
                {
                    if (((KSolFSRemoveAccessGrantedProcessById((int)(S->VolumeHandle), id)) == 0))
                    {
                        Result = (int)GetLastError();
                    }
                }
                else
                {
                    PtrValue = (uint)(Process->Name);
                    if (((SolFSRemoveProcessRestrictionByName((int)(S->VolumeHandle), 1, (char*)PtrValue)) == 0))
                    {
                        Result = (int)GetLastError();
                    }
                }
            }
        }
        return ConvertIOResult(Result);
    }

    /// <summary>
    /// Reads the process-wide g_CallbackTimeout; the setter below stores any value with no handle
    /// and no range check.
    /// </summary>
    internal unsafe static int StorageGetCallbackTimeout(uint* Value)
    {
        *Value = g_CallbackTimeout;
        return 0;
    }


    internal static int StorageSetCallbackTimeout(uint Value)
    {
        g_CallbackTimeout = Value;
        return 0;
    }


    /// <summary>
    /// Reads the process-wide disk type and characteristics; StorageSetDiskProperties stores new
    /// values without checking them.
    /// </summary>
    internal unsafe static int StorageGetDiskProperties(uint* Type, uint* Characteristics)
    {
        *Type = (uint)(g_DiskType);
        *Characteristics = g_DiskCharacteristics;
        return 0;
    }


    internal static int StorageSetDiskProperties(uint Type, uint Characteristics)
    {
        g_DiskType = (int)(Type);
        g_DiskCharacteristics = Characteristics;
        return 0;
    }


    /// <summary>
    /// Opens the volume only to test whether it is formatted, then closes it. If the open fails,
    /// the volume is reported as not formatted and the call still returns 0. Encryption is queried
    /// only for formatted volumes, so for an unformatted one *Encryption is left unwritten.
    /// </summary>
    internal unsafe static int StorageGetVolumeProperties(char* VolumePath, bool* SolFSFormatted, uint* Encryption)
    {
        int Result = 0;
        int IsSolFSFormatted = 0;
        // A return of (void*)-1, the invalid-handle value, means the open failed and
        // IsSolFSFormatted stays 0.
        void* VolumeHandle = SolFSOpenVolume(VolumePath, 0x1200A0U, 0);
        if ((VolumeHandle)!= ((void*)-1))
        {
            IsSolFSFormatted = SolFSIsSolFSVolume(VolumeHandle);
            // The last error from the format check is saved across CloseHandle so the close cannot
            // overwrite it.
            uint opcode = GetLastError();
            CloseHandle(VolumeHandle);
            SetLastError(opcode);
        }
        *SolFSFormatted = (IsSolFSFormatted != 0);
        if ((*SolFSFormatted) && (KSolFSGetEncryption(VolumePath, Encryption) == 0))
        {
            Result = (int)GetLastError();
            // Access denied while reading the encryption mode is treated as success, with
            // *Encryption reported as 0.
            if ((Result) == (5 /* ERROR_ACCESS_DENIED */))
            {
                Result = 0;
                *Encryption = 0;
            }
        }
        return ConvertIOResult(Result);
    }


    /// <summary>
    /// *PhysicalVolume is cleared first, so it reads false even when the handle is rejected; Active
    /// is not checked.
    /// </summary>
    internal unsafe static int StorageIsPhysicalVolume(void* StorageHandle, bool* PhysicalVolume)
    {
        *PhysicalVolume = false;
        int Result = 0;
        KStorageStruct* S = null;
        int R;
        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if ((((KStorageStruct*)StorageHandle)->Signature != 1399604851))
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            *PhysicalVolume = (S->Volume != 0);
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// Only physical volumes can be ejected; other storages get -24, returned as 87. The volume is
    /// closed, honouring ForceUnmount, and then ejected. The handle is freed only when both steps
    /// succeed, so after a failure it stays valid for another attempt.
    /// </summary>
    internal unsafe static int StorageEjectVolume(void* StorageHandle)
    {
        KStorageStruct* S = null;
        int Result = 0;
        int R;
        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if ((((KStorageStruct*)StorageHandle)->Signature != 1399604851))
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            if (((int)S->Volume)!=0)
            {
                if (((KSolFSCloseVolume((int)(S->VolumeHandle), (S->ForceUnmount ? 1 : 0))) == 0))
                {
                    R = (int)GetLastError();
                }
                // The eject runs only if the close succeeded, so R keeps the close error when both
                // would fail.
                if ((R == 0) && ((KSolFSEjectVolume((int)(S->VolumeHandle))) == 0))
                {
                    R = (int)GetLastError();
                }
                if (R == 0)
                {
                    FreeStorage(S, true);
                }
            }
            else
            {
                R = -24;
            }
        }
        return ConvertIOResult(R);
    }




    /// <summary>
    /// Release callbacks for the encryption and compression contexts; each frees the context
    /// pointer it receives.
    /// </summary>
    internal unsafe static void KEncryptionExit(void* UserContext)
    {
        free(UserContext);
    }


    internal unsafe static void KCompressionExit(void* UserContext)
    {
        free(UserContext);
    }

    /// <summary>
    /// A physical volume is closed with one driver call. A disk-backed storage is closed and then
    /// destroyed, and the destroy step runs only if the close succeeded. The KStorageStruct is
    /// freed only on full success, so after any failure the handle stays valid and the call can be
    /// repeated.
    /// </summary>
    internal unsafe static int StorageClose(void* StorageHandle)
    {
        KStorageStruct* S = null;
        int Result = 0;
        int R;
        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if ((((KStorageStruct*)StorageHandle)->Signature != 1399604851))
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            bool Closed = false;
            if (((int)S->Volume)!=0)
            {
                Closed = ((KSolFSCloseVolume((int)(S->VolumeHandle), (S->ForceUnmount ? 1 : 0))) != 0);
            }
            else
            {
                if (((KSolDiskCloseStorage((uint)(S->DiskID), (S->ForceUnmount ? 1 : 0))) == 0))
                {
                    R = (int)GetLastError();
                }
                if (R == 0)
                {
                    Closed = ((KSolDiskDestroyStorage((uint)(S->DiskID), 1)) != 0);
                }
            }
            // Closed stays false when an earlier step already set R. GetLastError is read here
            // only when no earlier error was recorded, so the first error is kept.
            if ((R == 0) && !Closed)
            {
                R = (int)GetLastError();
            }
            if (R == 0)
            {
                FreeStorage(S, true);
            }
        }
        return ConvertIOResult(R);
    }

    /// <summary>
    /// Returns 120 unchanged, because ConvertIOResult passes positive codes through.
    /// </summary>
    internal static int StorageSetTrialExpired()
    {
        return ConvertIOResult(120);
    }

    /// <summary>
    /// After the signature and Active checks, asks the driver for the encryption mode of the
    /// mounted volume.
    /// </summary>
    internal unsafe static int StorageGetEncryption(void* StorageHandle, uint* Encryption)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if (((KStorageStruct*)StorageHandle)->Active==0)
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((KSolFSGetEncryption((int)(S->VolumeHandle), Encryption)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// PasswordLen arrives in bytes and is halved to wide characters, so 16 bytes become 8
    /// characters. If opening the volume fails, Success stays 0 and the error from the open is
    /// returned.
    /// </summary>
    internal unsafe static int StorageSetPassword(void* StorageHandle, char* Password, uint PasswordLen)
    {
        void* VolumeHandle;
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            int Success = 0;
            VolumeHandle = SolFSOpenVolume((int)(S->VolumeHandle), 0x1200A0U, 0);
            if ((VolumeHandle)!= ((void*)-1))
            {
                Success = SolFSSetPassword(VolumeHandle, Password, PasswordLen >> 1);
                uint opcode = GetLastError();
                CloseHandle(VolumeHandle);
                // The last error from SolFSSetPassword is restored after CloseHandle, so the
                // failure branch below reads the right code.
                SetLastError(opcode);
            }
            if (Success == 0)
            {
                R = (int)GetLastError();
            }
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// Both password lengths are halved from bytes to wide characters before they reach the driver.
    /// </summary>
    internal unsafe static int StorageSetEncryption(void* StorageHandle, uint Encryption, char* OldPassword, uint OldPasswordLen, char* NewPassword, uint NewPasswordLen)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((KSolFSSetEncryption((int)(S->VolumeHandle), Encryption, OldPassword, OldPasswordLen >> 1, NewPassword, NewPasswordLen >> 1, 0, 0)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// Not supported: returns 120 and leaves *Changed unwritten.
    /// </summary>
    internal unsafe static int StorageIsMediaChanged(void* StorageHandle, bool* Changed)
    {
        return ConvertIOResult(120);
    }


    /// <summary>
    /// Copies the ReadOnly flag kept in the storage record; no driver call is made.
    /// </summary>
    internal unsafe static int StorageIsReadOnly(void* StorageHandle, bool* ReadOnly)
    {
        int Result = 0;
        KStorageStruct* S = null;
        int R;
        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            *ReadOnly = S->ReadOnly;
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// This getter and the page-count setter, logo, last-access, last-write and auto-compact
    /// accessors below share one pattern. Each checks the signature and Active, makes one driver
    /// call and reads GetLastError only when that call returns 0.
    /// </summary>
    internal unsafe static int StorageGetMaxPageCount(void* StorageHandle, uint* PagesCount)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((KSolFSGetMaxPageCount((int)(S->VolumeHandle), PagesCount)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    internal unsafe static int StorageSetMaxPageCount(void* StorageHandle, uint PagesCount)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((KSolFSSetMaxPageCount((int)(S->VolumeHandle), PagesCount)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    internal unsafe static int StorageSetLogo(void* StorageHandle, char* Logo)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        // The logo is stored as the volume label.
        if ((R == 0 && ((KSolFSSetVolumeLabel((int)(S->VolumeHandle), Logo)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    internal unsafe static int StorageGetCaseSensitive(void* StorageHandle, bool* Value)
    {
        return 0;
    }


    /// <summary>
    /// Only case-insensitive mode is accepted: true is rejected with 87, and false returns 0
    /// without changing anything.
    /// </summary>
    internal unsafe static int StorageSetCaseSensitive(void* StorageHandle, [MarshalAs(UnmanagedType.U1)] bool Value)
    {
        int Result;
        if ((Value != false))
        {
            Result = 87;
        }
        else
        {
            Result = 0;
        }
        return Result;
    }


    /// <summary>
    /// The separator is always a backslash; StorageSetSeparator accepts only 0x5C, the same
    /// character, and rejects anything else with 87.
    /// </summary>
    internal unsafe static int StorageGetSeparator(void* StorageHandle, char* Value)
    {
        Value[0] = '\\';
        return 0;
    }


    internal unsafe static int StorageSetSeparator(void* StorageHandle, [MarshalAs(UnmanagedType.U2)] char Value)
    {
        int Result = 0;
        if (Value != 0x5C)
        {
            Result = 87;
        }
        return Result;
    }


    /// <summary>
    /// Reads TransactionsEnabled after a signature check only, so it also works on an inactive
    /// storage.
    /// </summary>
    internal unsafe static int StorageGetUseTransactions(void* StorageHandle, bool* Value)
    {
        int Result = 0;
        KStorageStruct* S = null;
        int R;
        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if ((((KStorageStruct*)StorageHandle)->Signature != 1399604851))
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            Value[0] = S->TransactionsEnabled;
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// TransactionsEnabled changes only while Active is 0; on an active storage the call still
    /// returns success but leaves the flag as it was.
    /// </summary>
    internal unsafe static int StorageSetUseTransactions(void* StorageHandle, [MarshalAs(UnmanagedType.U1)] bool Value)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if ((((KStorageStruct*)StorageHandle)->Signature != 1399604851))
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && (S->Active==0)))
        {
            S->TransactionsEnabled = Value;
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// Access-time tracking can be neither read nor changed; both calls return 120.
    /// </summary>
    internal unsafe static int StorageGetUseAccessTime(void* StorageHandle, bool* Value)
    {
        return ConvertIOResult(120);
    }


    internal unsafe static int StorageSetUseAccessTime(void* StorageHandle, [MarshalAs(UnmanagedType.U1)] bool Value)
    {
        return ConvertIOResult(120);
    }


    internal unsafe static int StorageGetLastAccessTime(void* StorageHandle, double* Time)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((KSolFSGetLastAccessTime((int)(S->VolumeHandle), Time)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    internal unsafe static int StorageGetLastWriteTime(void* StorageHandle, double* Time)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((KSolFSGetLastWriteTime((int)(S->VolumeHandle), Time)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    internal unsafe static int StorageGetAutoCompact(void* StorageHandle, uint* Percent)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((KSolFSGetAutoCompact((int)(S->VolumeHandle), Percent)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    internal unsafe static int StorageSetAutoCompact(void* StorageHandle, uint Percent)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((KSolFSSetAutoCompact((int)(S->VolumeHandle), Percent)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// Buffering is fixed: the getter always reports one page per cluster, and the setter returns
    /// 120.
    /// </summary>
    internal unsafe static int StorageGetBuffering(void* StorageHandle, uint* PagesPerCluster)
    {
        *PagesPerCluster = 1;
        return 0;
    }


    internal unsafe static int StorageSetBuffering(void* StorageHandle, uint PagesPerCluster)
    {
        return ConvertIOResult(120);
    }




    /// <summary>
    /// Idle processing is not supported and returns 120.
    /// </summary>
    internal unsafe static int StorageOnIdle(void* StorageHandle)
    {
        return ConvertIOResult(120);
    }


    /// <summary>
    /// After the usual signature and Active checks, asks the driver to create LinkName pointing at
    /// DestinationName.
    /// </summary>
    internal unsafe static int StorageLink(void* StorageHandle, char* LinkName, char* DestinationName)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R)== 0)
        {
            if (((KSolFSCreateLink((int)(S->VolumeHandle), LinkName, DestinationName)) == 0))
            {
                R = (int)GetLastError();
            }
        }
        return ConvertIOResult(R);
    }


    /// <summary>
    /// The form that returns an allocated string is not supported; StorageGetLinkDestinationEx
    /// fills a caller buffer instead.
    /// </summary>
    internal unsafe static int StorageGetLinkDestination(void* StorageHandle, char* LinkName, char* *DestinationName)
    {
        return ConvertIOResult(120);
    }


    /// <summary>
    /// Copies the link target into the caller-supplied DestinationBuffer, passing
    /// DestinationBufferSize to the driver by pointer together with it.
    /// </summary>
    internal unsafe static int StorageGetLinkDestinationEx(void* StorageHandle, char* LinkName, char* DestinationBuffer, uint* DestinationBufferSize)
    {
        int Result = 0;
        int R;
        KStorageStruct* S = null;

        if (StorageHandle == null)
        {
            Result = 87;
        }
        else
        {
            S = (KStorageStruct*)StorageHandle;
            if (((KStorageStruct*)StorageHandle)->Signature == 1399604851)
            {
                if ((((KStorageStruct*)StorageHandle)->Active==0))
                {
                    Result = -34;
                }
            }
            else
            {
                Result = 87;
            }
        }
        R = ConvertIOResult(Result);
        if ((R == 0 && ((SolFSGetLinkDestination((int)(S->VolumeHandle), LinkName, 0, DestinationBuffer, DestinationBufferSize)) == 0)))
        {
            R = (int)GetLastError();
        }
        return ConvertIOResult(R);
    }
}
