/*
 * Provides the raw-memory list, storage-object, holder and page helpers of a paged storage engine,
 * and converts page contents between byte orders. Lists are malloc'd blocks that keep an item
 * array pointer, count, capacity, sorted flag and compare function at fixed offsets; create, grow,
 * set-capacity, delete and destroy all work on those fields. A storage object points back to its
 * storage at offset 0, finds its Mutex through a GCHandle stored at offset 36 and keeps its
 * current transaction at offset 48. The size operations lock that Mutex, open a private
 * transaction when none is attached, do the work, then commit on success or roll back on failure.
 * TStorageSwapData reads a page's type word and byte-swaps each field of that page layout in
 * place, in whichever direction Reading selects.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;

internal unsafe partial class Module1
{
    /// <summary>
    /// Passes 4u as the selector and 0.0 for the first two time values, so only the third time
    /// argument carries NewTime.
    /// </summary>
    internal static int TStorageFileHandlerSetLastAccessTime(StorageFileHandlerStruct* Self, double NewTime)
    {
        return TStorageFileHandlerSetTimes(Self, 4u, 0.0, 0.0, NewTime);
    }

    /// <summary>
    /// The 20-byte block holds the item array pointer (0), count (4), capacity (8), sorted flag
    /// (12) and compare function (16); returns null when malloc fails, with nothing initialised.
    /// </summary>
    internal static ListStruct* TListCreate()
    {
        var result = (ListStruct*)malloc(0x14);
        if (result != null)
        {
            *(int*)result = 0;
            *(int*)((nuint)result + 4) = 0;
            *(int*)((nuint)result + 8) = 0;
            *(sbyte*)((nuint)result + 12) = 0;
            *(int*)((nuint)result + 16) = ListCompareFunction;
        }
        return result;
    }

    /// <summary>
    /// Drops the count to zero, frees the item array if any capacity is allocated, then frees the
    /// block itself, so Self must not be used after this call.
    /// </summary>
    internal static void TListDestroy(ListStruct* Self)
    {
        TListSetCount(Self, 0);
        if (0 != *(int*)((nuint)Self + 8))
        {
            free(*(int*)Self);
            *(int*)Self = 0;
            *(int*)((nuint)Self + 8) = 0;
        }
    
        free((void*)Self);
    }

    /// <summary>
    /// The growth step depends on the current capacity: 4 when it is 8 or less, 16 up to 64, and a
    /// quarter above that. For example 0 becomes 4, 20 becomes 36 and 100 becomes 125.
    /// </summary>
    internal static int TListGrow(ListStruct* Self)
    {
        var num = *(int*)((nuint)Self + 8);
        int num2 = num > 64 ? num / 4 : (num <= 8 ? 4 : 16);
        return TListSetCapacity(Self, num + num2);
    }

    /// <summary>
    /// Returns 0 on success or -19 when allocation fails. On failure the old array and capacity are
    /// left untouched. The count is not checked against NewCapacity.
    /// </summary>
    internal static int TListSetCapacity(ListStruct* Self, int NewCapacity)
    {
        int result = 0;
        if (NewCapacity != *(int*)((nuint)Self + 8))
        {
            if (NewCapacity != 0)
            {
                var handle = (void*)(*(int*)Self);
                // Each slot is 4 bytes (NewCapacity << 2); an existing array is resized with
                // realloc, and a first array comes from malloc.
                void** handle2 = handle != null ? ((void**)realloc(handle, (uint)(NewCapacity << 2))) : ((void**)malloc((uint)(NewCapacity << 2)));
                if (handle2 == null)
                {
                    result = -19;
                    return result;
                }

                *(int*)Self = (int)handle2;
            }
            else
            {
                // A capacity of zero releases the array and clears the pointer, so the next growth
                // allocates with malloc again.
                free(*(int*)Self);
                *(int*)Self = 0;
            }

            *(int*)((nuint)Self + 8) = NewCapacity;
        }

        return result;
    }

    /// <summary>
    /// Orders items by their addresses as unsigned values, returning -1, 0 or 1.
    /// </summary>
    internal static int TListCompareItems(void* Item1, void* Item2)
    {
        return (nuint)Item1 < (nuint)Item2 ? (-1) : ((nuint)Item1 > (nuint)Item2 ? 1 : 0);
    }

    /// <summary>
    /// Same release steps as TListDestroy but keeps the list block, leaving an empty list with zero
    /// capacity that can be reused.
    /// </summary>
    internal static void TListClear(ListStruct* Self)
    {
        TListSetCount(Self, 0);
        if (0 != *(int*)((nuint)Self + 8))
        {
            free(*(int*)Self);
            *(int*)Self = 0;
            *(int*)((nuint)Self + 8) = 0;
        }
    }

    /// <summary>
    /// The count is decremented first and then the items after Index are shifted down one slot.
    /// Example: count 5, Index 1, new count 4, so items 2..4 (three slots, 12 bytes) move to slots
    /// 1..3. Deleting the last item moves nothing.
    /// </summary>
    internal static void TListDelete(ListStruct* Self, int Index)
    {
        *(int*)((nuint)Self + 4) = *(int*)((nuint)Self + 4) - 1;
        int num = *(int*)((nuint)Self + 4);
        if (Index < num)
        {
            int num2 = *(int*)Self;
            var destination = (int*)((nuint)num2 + (nuint)(Index * 4));
            // The byte length is (num - Index) << 2: subtraction binds tighter than the shift, so
            // this is the number of trailing items times 4.
            memmove(destination, (void*)((nuint)destination + 4), num - Index << 2);
        }
    }

    /// <summary>
    /// Links the object into the tree: parent at offset 28, depth at offset 44 (1 without a parent,
    /// otherwise the parent's depth plus 1), holder at offset 24 with the holder pointing back at
    /// offset 16, and the base page number at offset 32.
    /// </summary>
    internal static void TStorageObjectSet(StorageObjectStruct* Self, StorageObjectStruct* Parent, ObjectHolderStruct* Holder, uint BasePageNumber)
    {
        *(int*)((nuint)Self + 28) = (int)Parent;
        if (Parent == null)
        {
            *(int*)((nuint)Self + 44) = 1;
        }
        else
        {
            *(int*)((nuint)Self + 44) = *(int*)((nuint)Parent + 44) + 1;
        }
    
        *(int*)((nuint)Self + 24) = (int)Holder;
        *(int*)((nuint)Holder + 16) = (int)Self;
        *(int*)((nuint)Self + 32) = (int)BasePageNumber;
    }

    /// <summary>
    /// Offset 36 holds a GCHandle whose Target is the object's Mutex; WaitOne blocks until it is
    /// acquired, and each call must be paired with TStorageObjectUnLock on the same thread.
    /// </summary>
    internal static void TStorageObjectLock(StorageObjectStruct* Self)
    {
        var gCHandle = (GCHandle)(IntPtr)(*(int*)((nuint)Self + 36));
        (gCHandle.Target as Mutex).WaitOne();
    }

    internal static void TStorageObjectUnLock(StorageObjectStruct* Self)
    {
        var gCHandle = (GCHandle)(IntPtr)(*(int*)((nuint)Self + 36));
        (gCHandle.Target as Mutex).ReleaseMutex();
    }

    /// <summary>
    /// Raises the use counter at offset 40 atomically and takes the object out of its storage's
    /// cache (storage pointer at offset 0) while it is in use.
    /// </summary>
    internal static void TStorageObjectUse(StorageObjectStruct* Self)
    {
        InterlockedIncrement((int*)((nuint)Self + 40));
        TStorageDeleteObjectFromCache(*(int*)Self, Self);
    }

    /// <summary>
    /// Lowers the use counter atomically, returns the new value, and puts the object back into the
    /// storage's cache; the Mutex is not released here.
    /// </summary>
    internal static int TStorageObjectUnUseAndUnLock(StorageObjectStruct* Self)
    {
        int result = InterlockedDecrement((int*)((nuint)Self + 40));
        TStorageAddObjectToCache(*(int*)Self, Self);
        return result;
    }

    /// <summary>
    /// Returns -10 when a transaction is already attached at offset 48. Otherwise it starts one
    /// with mode 2u, stores it in that field, and registers the object with it.
    /// </summary>
    internal static int TStorageObjectStartTransaction(StorageObjectStruct* Self)
    {
        int result;
        var transaction = (TransactionStruct**)((nuint)Self + 48);
        if (*(int*)transaction != 0)
        {
            result = -10;
        }
        else
        {
            result = TStorageStartTransaction(*(int*)Self, transaction, 2u);
            if (result == 0)
            {
                result = TTransactionAddObject(*(TransactionStruct**)transaction, Self);
            }
        }
    
        return result;
    }

    /// <summary>
    /// Like TStorageObjectStartTransaction, but an existing transaction is accepted and reported
    /// with OwnTransaction false. OwnTransaction is true only when this call started the
    /// transaction, and the caller then owns its commit or rollback.
    /// </summary>
    internal static int TStorageObjectCheckTransaction(StorageObjectStruct* Self, bool* OwnTransaction)
    {
        int result = 0;
        var transaction = (TransactionStruct**)((nuint)Self + 48);
        if (*(int*)transaction != 0)
        {
            *OwnTransaction = false;
        }
        else
        {
            *OwnTransaction = true;
            result = TStorageStartTransaction(*(int*)Self, transaction, 2u);
            if (result == 0)
            {
                result = TTransactionAddObject(*(TransactionStruct**)transaction, Self);
            }
        }
    
        return result;
    }

    /// <summary>
    /// Commits, or in the next method rolls back, the transaction held at offset 48, passing zeros
    /// for the other two arguments.
    /// </summary>
    internal static int TStorageObjectCommitTransaction(StorageObjectStruct* Self)
    {
        return TStorageCommitTransaction(*(int*)Self, *(int*)((nuint)Self + 48), 0, 0u);
    }

    internal static void TStorageObjectRollbackTransaction(StorageObjectStruct* Self)
    {
        TStorageRollbackTransaction(*(int*)Self, *(int*)((nuint)Self + 48), 0, 0u);
    }

    /// <summary>
    /// Adds a tag with no data (size 0) and returns the new tag's page number through
    /// TagPageNumber.
    /// </summary>
    internal static int TStorageObjectAddEmptyTag(StorageObjectStruct* Self, ushort TagID, uint* TagPageNumber, TransactionStruct* Transaction)
    {
        return TStorageObjectAddTag(Self, TagID, 0, 0u, TagPageNumber, Transaction);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool TStorageObjectIsTagInheritable(ushort TagID)
    {
        // Only tag ID 6 counts as inheritable; every other ID returns false.
        return TagID == 6;
    }

    /// <summary>
    /// Combines type bits chosen from Attributes with the permission bits of BaseFileMode. Bits
    /// 12–15 of the base are cleared and replaced by the type bits; passing uint.MaxValue as the
    /// base selects a default.
    /// </summary>
    internal static void TStorageObjectComposeFileMode(uint Attributes, uint BaseFileMode, uint* ResultFileMode)
    {
        uint num = Attributes & 2;
        // With attribute bit 0x2 set the type bits are 16384. Otherwise they are ((Attributes &
        // 0x20) | 0x80) << 8, giving 0x8000, or 0xA000 when bit 0x20 is set.
        uint num2 = ((num != 0) ? 16384u : ((Attributes & 0x20u | 0x80u) << 8));
        if (BaseFileMode == uint.MaxValue)
        {
            // Example: Attributes 0 and base uint.MaxValue give a base of 438 and type 0x8000, so
            // the result is 32768 | 438 = 33206.
            BaseFileMode = ((num == 0) ? 438u : ((uint)511));
        }
    
        *(int*)ResultFileMode = (int)(BaseFileMode & 0xFFFF0FFFu) | (int)num2;
    }

    /// <summary>
    /// Runs under the object's Mutex for the whole operation and returns the first failure code. If
    /// no transaction was attached it opens one, and then commits or rolls back that private
    /// transaction before unlocking.
    /// </summary>
    internal static int TStorageObjectSetDataSize(StorageObjectStruct* Self, ulong NewSize, [MarshalAs(UnmanagedType.U1)] bool ChangeActualSize, [MarshalAs(UnmanagedType.U1)] bool IncreaseSize)
    {
        bool flag = false;
        int num = 0;
        var gCHandle = (GCHandle)(IntPtr)(*(int*)((nuint)Self + 36));
        (gCHandle.Target as Mutex).WaitOne();
        // flag records that this call owns the transaction, so a caller's outer transaction is
        // never committed or rolled back from here.
        if (*(int*)((nuint)Self + 48) == 0)
        {
            flag = true;
            num = TStorageStartTransaction(*(int*)Self, (TransactionStruct**)((nuint)Self + 48), 2u);
            if (0 == num)
            {
                num = TTransactionAddObject(*(TransactionStruct**)((nuint)Self + 48), Self);
            }
        }

        int num2 = num;
        if (num == 0)
        {
            num2 = TStorageObjectInternalSetDataSize(Self, NewSize, ChangeActualSize, IncreaseSize);
        }

        // The commit result replaces a success code, so a failed commit is reported; on failure
        // the rollback's outcome is ignored and the original error is kept.
        if (flag)
        {
            if (num2 == 0)
            {
                num2 = TStorageCommitTransaction(*(int*)Self, *(int*)((nuint)Self + 48), 0, 0u);
            }
            else
            {
                TStorageRollbackTransaction(*(int*)Self, *(int*)((nuint)Self + 48), 0, 0u);
            }
        }
    
        // The handle is read again from offset 36 so that the same Mutex acquired above is
        // released on every path.
        var gCHandle2 = (GCHandle)(IntPtr)(*(int*)((nuint)Self + 36));
        (gCHandle2.Target as Mutex).ReleaseMutex();
        return num2;
    }

    /// <summary>
    /// Uses the same lock and private-transaction pattern as TStorageObjectSetDataSize, refreshing
    /// the size fields through TStorageObjectRetriveActualDataSize before reading them.
    /// </summary>
    internal static int TStorageObjectGetActualDataSize(StorageObjectStruct* Self, ulong* ActualDataSize)
    {
        bool flag = false;
        int num = 0;
        var gCHandle = (GCHandle)(IntPtr)(*(int*)((nuint)Self + 36));
        (gCHandle.Target as Mutex).WaitOne();
        if (*(int*)((nuint)Self + 48) == 0)
        {
            flag = true;
            num = TStorageStartTransaction(*(int*)Self, (TransactionStruct**)((nuint)Self + 48), 2u);
            if (0 == num)
            {
                num = TTransactionAddObject(*(TransactionStruct**)((nuint)Self + 48), Self);
            }
        }

        int num2 = num;
        if (num == 0)
        {
            num2 = TStorageObjectRetriveActualDataSize(Self);
        }

        // The reported size is the larger of the values at offsets 80 and 72, where uint64 max at
        // 80 means it is unset. Example: 72 = 1000 and 80 = max give 1000, while 80 = 1500 gives
        // 1500. Any failure reports 0.
        if (num2 == 0)
        {
            ulong num3 = *(ulong*)((nuint)Self + 80);
            if (num3 != ulong.MaxValue && num3 > *(ulong*)((nuint)Self + 72))
            {
                *ActualDataSize = num3;
            }
            else
            {
                *ActualDataSize = *(ulong*)((nuint)Self + 72);
            }
        }
        else
        {
            *ActualDataSize = 0L;
        }

        if (flag)
        {
            if (num2 == 0)
            {
                num2 = TStorageCommitTransaction(*(int*)Self, *(int*)((nuint)Self + 48), 0, 0u);
            }
            else
            {
                TStorageRollbackTransaction(*(int*)Self, *(int*)((nuint)Self + 48), 0, 0u);
            }
        }
    
        var gCHandle2 = (GCHandle)(IntPtr)(*(int*)((nuint)Self + 36));
        (gCHandle2.Target as Mutex).ReleaseMutex();
        return num2;
    }

    /// <summary>
    /// Resizes the page list at offset 96 to NewCount and then updates the index pages over the
    /// range between the old count (offset 92) and the new one.
    /// </summary>
    internal static int TStorageObjectSetDataPagesCount(StorageObjectStruct* Self, uint NewCount)
    {
        int num = TListSetCount(*(ListStruct**)((nuint)Self + 96), (int)NewCount);
        if (num == 0)
        {
            uint num2 = *(uint*)((nuint)Self + 92);
            // The range is always passed low bound first: old 10 and new 4 call the update with
            // (4, 10), and old 4 and new 10 call it with (4, 10).
            num = ((NewCount >= num2) ? TStorageObjectUpdateDataIndexPages(Self, num2, NewCount) : TStorageObjectUpdateDataIndexPages(Self, NewCount, num2));
        }

        return num;
    }

    /// <summary>
    /// Frees the buffer at offset 0 when it is non-null, then the holder block itself.
    /// </summary>
    internal static void TObjectHolderDestroy(ObjectHolderStruct* Self)
    {
        uint num = (uint)(*(int*)Self);
        if (num != 0)
        {
            free((void*)num);
        }

        free((void*)Self);
    }

    /// <summary>
    /// Same teardown as TListDestroy, applied to the holders list through its list layout.
    /// </summary>
    internal static void TObjectHoldersListDestroy(ObjectHoldersListStruct* Self)
    {
        TListSetCount((ListStruct*)Self, 0);
        if (0 != *(int*)((nuint)Self + 8))
        {
            free(*(int*)Self);
            *(int*)Self = 0;
            *(int*)((nuint)Self + 8) = 0;
        }
    
        free((void*)Self);
    }

    /// <summary>
    /// Fills the gap table used for Shell sort, starting at offset 40. It keeps generating gaps
    /// while three times the last gap is below the count at offset 4, and returns the index of the
    /// largest gap to start sorting from.
    /// </summary>
    internal static int TObjectHoldersListCalcIncremens(ObjectHoldersListStruct* Self)
    {
        int num = 1;
        int num2 = 1;
        int num3 = 1;
        int num4 = -1;
        // The pointer starts one int before offset 40 because it is advanced before each write.
        var child = (int*)((nuint)Self + 36);
        do
        {
            num4++;
            child++;
            // Odd steps use 8·a − 6·b + 1 and even steps use 9·(a − c) + 1, giving 1, 5, 19, 41,
            // 109, … Example: a count of 20 stops after 19 (57 ≥ 20) with index 2, and the method
            // returns 1, so sorting starts at gap 5.
            if (num4 % 2 != 0)
            {
                *child = (num3 << 3) - num2 * 6 + 1;
            }
            else
            {
                *child = (num3 - num) * 9 + 1;
                num2 <<= 1;
                num <<= 1;
            }
        
            num3 <<= 1;
        }
        while (*child * 3 < *(int*)((nuint)Self + 4));
        // One step back from the gap that ended the loop; a count of 3 or less stops after the
        // first gap and returns 0.
        return (num4 > 0) ? (num4 - 1) : 0;
    }

    /// <summary>
    /// Sorts only when the count is positive, but always sets the sorted flag at offset 12, so an
    /// empty list is also marked sorted.
    /// </summary>
    internal static void TObjectHoldersListSort(ObjectHoldersListStruct* Self)
    {
        if (*(int*)((nuint)Self + 4) > 0)
        {
            TObjectHoldersListShellSort(Self);
        }
        *(sbyte*)((nuint)Self + 12) = 1;
    }

    /// <summary>
    /// Same gap sequence and stopping rule as TObjectHoldersListCalcIncremens, written from inc[0]
    /// into a caller-supplied array sized for every gap produced before 3·gap reaches size.
    /// </summary>
    internal static int increment(int* inc, int size)
    {
        int num = 1;
        int num2 = 1;
        int num3 = 1;
        int num4 = -1;
        int* ptr;
        do
        {
            num4++;
            ptr = inc + num4;
            if (num4 % 2 != 0)
            {
                *ptr = (num3 << 3) - num2 * 6 + 1;
            }
            else
            {
                *ptr = (num3 - num) * 9 + 1;
                num2 <<= 1;
                num <<= 1;
            }
        
            num3 <<= 1;
        }
        while (*ptr * 3 < size);
        return (num4 > 0) ? (num4 - 1) : 0;
    }

    /// <summary>
    /// Allocates 224 bytes with the list header fields, starts with the sorted flag set, and uses
    /// StorageObjectsListCompareFunction.
    /// </summary>
    internal static StorageObjectsListStruct* TStorageObjectsListCreate()
    {
        var result = (StorageObjectsListStruct*)malloc(224);
        // Offset 48 is set to the address of the block's own offset 200, so the block must stay
        // where it was allocated; a copy would still point into the original.
        if (result != null)
        {
            *(int*)result = 0;
            *(int*)((nuint)result + 4) = 0;
            *(int*)((nuint)result + 8) = 0;
            *(sbyte*)((nuint)result + 12) = 1;
            *(int*)((nuint)result + 16) = StorageObjectsListCompareFunction;
            *(int*)((nuint)result + 48) = (int)((nuint)result + 200);
        }

        return result;
    }

    internal static void TStorageObjectsListDestroy(StorageObjectsListStruct* Self)
    {
        TListSetCount((ListStruct*)Self, 0);
        if (0 != *(int*)((nuint)Self + 8))
        {
            free(*(int*)Self);
            *(int*)Self = 0;
            *(int*)((nuint)Self + 8) = 0;
        }
    
        free((void*)Self);
    }

    /// <summary>
    /// Frees the page buffer at offset 0 when it is non-null, then the holder.
    /// </summary>
    internal static void TPageHolderDestroy(PageHolderStruct* Self)
    {
        uint num = (uint)(*(int*)Self);
        if (num != 0)
        {
            free((void*)num);
        }

        free((void*)Self);
    }

    /// <summary>
    /// Reference counter at offset 32, changed atomically; TPageHolderUnUse returns the count after
    /// the decrement, so 0 means the last user has finished.
    /// </summary>
    internal static void TPageHolderUse(PageHolderStruct* Self)
    {
        InterlockedIncrement((int*)((nuint)Self + 32));
    }

    internal static int TPageHolderUnUse(PageHolderStruct* Self)
    {
        return InterlockedDecrement((int*)((nuint)Self + 32));
    }

    /// <summary>
    /// A 60-byte list block, initially marked sorted, that orders pages with
    /// PagesListCompareFunction.
    /// </summary>
    internal static PagesListStruct* TPagesListCreate()
    {
        var result = (PagesListStruct*)malloc(60);
        if (result != null)
        {
            *(int*)result = 0;
            *(int*)((nuint)result + 4) = 0;
            *(int*)((nuint)result + 8) = 0;
            *(sbyte*)((nuint)result + 12) = 1;
            *(int*)((nuint)result + 16) = PagesListCompareFunction;
        }

        return result;
    }

    internal static void TPagesListDestroy(PagesListStruct* Self)
    {
        TListSetCount((ListStruct*)Self, 0);
        if (0 != *(int*)((nuint)Self + 8))
        {
            free(*(int*)Self);
            *(int*)Self = 0;
            *(int*)((nuint)Self + 8) = 0;
        }
    
        free((void*)Self);
    }

    /// <summary>
    /// Orders pages by the int at offset 4 of each item; for example 7 and 3 give 4, so the first
    /// item sorts after the second.
    /// </summary>
    internal static int TPagesListCompareItems(void* Item1, void* Item2)
    {
        return *(int*)((nuint)Item1 + 4) - *(int*)((nuint)Item2 + 4);
    }

    /// <summary>
    /// Reads a wide character from the first entry of the C runtime's stream table (standard
    /// input).
    /// </summary>
    internal static ushort getwchar()
    {
        return (ushort)fgetwc(__iob_func());
    }

    /// <summary>
    /// Writes to the stream 32 bytes into that table, which is the second entry (standard output).
    /// </summary>
    internal static ushort putwchar([MarshalAs(UnmanagedType.U2)] char _C)
    {
        return (ushort)fputwc(_C, (_iobuf*)((nuint)__iob_func() + 32));
    }

    /// <summary>
    /// Keeps the first nonzero error: with IOResult 0, a Value of -5 stores -5, and a later -7
    /// leaves it at -5. Value is returned unchanged either way.
    /// </summary>
    internal static int SetCloseError(int* IOResult, int Value)
    {
        if (Value != 0 && *IOResult == 0)
        {
            *IOResult = Value;
        }

        return Value;
    }

    /// <summary>
    /// When the byte at offset 4 is nonzero the change is refused with -14; otherwise the separator
    /// character is stored at offset 10.
    /// </summary>
    internal static int TStorageSetSeparator(StorageStruct* Self, [MarshalAs(UnmanagedType.U2)] char Value)
    {
        int result = 0;
        if (*(byte*)((nuint)Self + 4) != 0)
        {
            result = -14;
        }
        else
        {
            *(char*)((nuint)Self + 10) = Value;
        }
    
        return result;
    }

    /// <summary>
    /// Same -14 guard; the flag is stored at offset 7.
    /// </summary>
    internal static int TStorageSetUseTransactions(StorageStruct* Self, [MarshalAs(UnmanagedType.U1)] bool Value)
    {
        int result = 0;
        if (*(byte*)((nuint)Self + 4) != 0)
        {
            result = -14;
        }
        else
        {
            *(bool*)((nuint)Self + 7) = Value;
        }
    
        return result;
    }

    /// <summary>
    /// Same -14 guard; the flag is stored at offset 8.
    /// </summary>
    internal static int TStorageSetUseAccessTime(StorageStruct* Self, [MarshalAs(UnmanagedType.U1)] bool Value)
    {
        int result = 0;
        if (*(byte*)((nuint)Self + 4) != 0)
        {
            result = -14;
        }
        else
        {
            *(bool*)((nuint)Self + 8) = Value;
        }
    
        return result;
    }

    /// <summary>
    /// Unlike the other setters this one has no guard and always returns 0.
    /// </summary>
    internal static int TStorageSetCaseSensitive(StorageStruct* Self, [MarshalAs(UnmanagedType.U1)] bool Value)
    {
        *(bool*)((nuint)Self + 12) = Value;
        return 0;
    }

    /// <summary>
    /// Reverses the byte order of a 64-byte directory entry in place: five 32-bit fields at offsets
    /// 0–16, then 22 16-bit values from offset 20. The operation is its own inverse.
    /// </summary>
    internal static void TStorageSwapDirectoryEntry(DirectoryEntryStruct* Entry)
    {
        // Example: 0x11223344 becomes 0x2211 | 0x44330000 = 0x44332211.
        uint num = *(uint*)Entry;
        *(uint*)Entry = ((num & 0xFF0000u | num >> 16) >> 8) | ((num & 0xFF00u | num << 16) << 8);
        uint num2 = *(uint*)((nuint)Entry + 4);
        *(uint*)((nuint)Entry + 4) = ((num2 & 0xFF0000u | num2 >> 16) >> 8) | ((num2 & 0xFF00u | num2 << 16) << 8);
        uint num3 = *(uint*)((nuint)Entry + 8);
        *(uint*)((nuint)Entry + 8) = ((num3 & 0xFF0000u | num3 >> 16) >> 8) | ((num3 & 0xFF00u | num3 << 16) << 8);
        uint num4 = *(uint*)((nuint)Entry + 12);
        *(uint*)((nuint)Entry + 12) = ((num4 & 0xFF0000u | num4 >> 16) >> 8) | ((num4 & 0xFF00u | num4 << 16) << 8);
        uint num5 = *(uint*)((nuint)Entry + 16);
        *(uint*)((nuint)Entry + 16) = ((num5 & 0xFF0000u | num5 >> 16) >> 8) | ((num5 & 0xFF00u | num5 << 16) << 8);
        // 20 bytes of 32-bit fields plus 22 × 2 bytes give exactly 64 bytes.
        var src = (ushort*)((nuint)Entry + 20);
        uint num6 = 22u;
        while (true)
        {
            ushort num7 = *src;
            *src = (ushort)((uint)((num7 << 8) & 0xFF00) | (uint)num7 >> 8);
            src++;
            num6--;
            if (num6 <= 0)
            {
                break;
            }
        }
    }

    /// <summary>
    /// Byte-swaps one page in place according to its type word at offset 0. Reading means the page
    /// is in swapped order and is being converted to native order. The page size comes from offset
    /// 48 of the storage.
    /// </summary>
    internal static void TStorageSwapData(StorageStruct* Self, BasePageHeaderStruct* PageData, [MarshalAs(UnmanagedType.U1)] bool Reading)
    {
        ushort num;
        uint num32;
        // The type must be read in native order to choose the layout: when reading it is swapped
        // first, and when writing the stored value is already native.
        if (Reading)
        {
            ushort num1 = *(ushort*)PageData;
            ushort num3 = num1;
            num = (ushort)(((num3 << 8) & 0xFF00) | (num3 >> 8));
        }
        else
        {
            num32 = *(ushort*)PageData;
            num = (ushort)num32;
        }
    
        // The type word is swapped in both directions after its native value has been captured.
        ushort num4 = *(ushort*)PageData;
        *(ushort*)PageData = (ushort)(((num4 << 8) & 0xFF00) | (num4 >> 8));
        // Pages whose type equals the value at offset 56 are treated as arrays of 16-bit words;
        // every word after the type is swapped up to pageSize / 2.
        if ((int)num == *(int*)((nuint)Self + 56))
        {
            uint num5 = (uint)(*(int*)((nuint)Self + 48)) >> 1;
            uint num6 = 1u;
            if (1u < num5)
            {
                do
                {
                    ushort num7 = *(ushort*)((nuint)PageData + num6 * 2);
                    *(ushort*)((nuint)PageData + num6 * 2) = (ushort)(((num7 << 8) & 0xFF00) | (num7 >> 8));
                    num6++;
                }
                while (num6 < num5);
            }

            return;
        }

        // All other layouts share 32-bit fields at offsets 4 and 8.
        uint num8 = *(uint*)((nuint)PageData + 4);
        *(uint*)((nuint)PageData + 4) = ((num8 & 0xFF0000u | num8 >> 16) >> 8) | ((num8 << 16 | num8 & 0xFF00u) << 8);
        uint num9 = *(uint*)((nuint)PageData + 8);
        *(uint*)((nuint)PageData + 8) = ((num9 & 0xFF0000u | num9 >> 16) >> 8) | ((num9 << 16 | num9 & 0xFF00u) << 8);
        // This layout swaps a word at 12, 64 words from 14, a run of 32-bit and 16-bit fields from
        // 144, one directory entry at 172, and 32-bit fields at 240, 244 and 252.
        if (num == 22350)
        {
            ushort num10 = *(ushort*)((nuint)PageData + 12);
            *(ushort*)((nuint)PageData + 12) = (ushort)(((num10 << 8) & 0xFF00) | (num10 >> 8));
            var ptr = (BasePageHeaderStruct*)((nuint)PageData + 14);
            uint num11 = 64u;
            do
            {
                num10 = *(ushort*)ptr;
                *(ushort*)ptr = (ushort)(((num10 << 8) & 0xFF00) | (num10 >> 8));
                ptr = (BasePageHeaderStruct*)((nuint)ptr + 2);
                num11--;
            }
            while (num11 > 0);
            uint num12 = *(uint*)((nuint)PageData + 144);
            *(uint*)((nuint)PageData + 144) = ((num12 & 0xFF0000u | num12 >> 16) >> 8) | ((num12 << 16 | num12 & 0xFF00u) << 8);
            uint num13 = *(uint*)((nuint)PageData + 148);
            *(uint*)((nuint)PageData + 148) = ((num13 & 0xFF0000u | num13 >> 16) >> 8) | ((num13 << 16 | num13 & 0xFF00u) << 8);
            uint num14 = *(uint*)((nuint)PageData + 152);
            *(uint*)((nuint)PageData + 152) = ((num14 & 0xFF0000u | num14 >> 16) >> 8) | ((num14 << 16 | num14 & 0xFF00u) << 8);
            uint num15 = *(uint*)((nuint)PageData + 156);
            *(uint*)((nuint)PageData + 156) = ((num15 & 0xFF0000u | num15 >> 16) >> 8) | ((num15 << 16 | num15 & 0xFF00u) << 8);
            ushort num16 = *(ushort*)((nuint)PageData + 160);
            *(ushort*)((nuint)PageData + 160) = (ushort)(((num16 << 8) & 0xFF00) | (num16 >> 8));
            num16 = *(ushort*)((nuint)PageData + 162);
            *(ushort*)((nuint)PageData + 162) = (ushort)(((num16 << 8) & 0xFF00) | (num16 >> 8));
            uint num17 = *(uint*)((nuint)PageData + 164);
            *(uint*)((nuint)PageData + 164) = ((num17 & 0xFF0000u | num17 >> 16) >> 8) | ((num17 << 16 | num17 & 0xFF00u) << 8);
            uint num18 = *(uint*)((nuint)PageData + 168);
            *(uint*)((nuint)PageData + 168) = ((num18 & 0xFF0000u | num18 >> 16) >> 8) | ((num18 << 16 | num18 & 0xFF00u) << 8);
            TStorageSwapDirectoryEntry((DirectoryEntryStruct*)((nuint)PageData + 172));
            uint num19 = *(uint*)((nuint)PageData + 240);
            *(uint*)((nuint)PageData + 240) = ((num19 & 0xFF0000u | num19 >> 16) >> 8) | ((num19 << 16 | num19 & 0xFF00u) << 8);
            uint num20 = *(uint*)((nuint)PageData + 244);
            *(uint*)((nuint)PageData + 244) = ((num20 & 0xFF0000u | num20 >> 16) >> 8) | ((num20 << 16 | num20 & 0xFF00u) << 8);
            uint num21 = *(uint*)((nuint)PageData + 252);
            *(uint*)((nuint)PageData + 252) = ((num21 & 0xFF0000u | num21 >> 16) >> 8) | ((num21 << 16 | num21 & 0xFF00u) << 8);
        }
        else
        {
            // Remaining types share four 32-bit fields at offsets 12–24.
            uint num22 = *(uint*)((nuint)PageData + 12);
            *(uint*)((nuint)PageData + 12) = ((num22 & 0xFF0000u | num22 >> 16) >> 8) | ((num22 << 16 | num22 & 0xFF00u) << 8);
            uint num23 = *(uint*)((nuint)PageData + 16);
            *(uint*)((nuint)PageData + 16) = ((num23 & 0xFF0000u | num23 >> 16) >> 8) | ((num23 << 16 | num23 & 0xFF00u) << 8);
            uint num24 = *(uint*)((nuint)PageData + 20);
            *(uint*)((nuint)PageData + 20) = ((num24 & 0xFF0000u | num24 >> 16) >> 8) | ((num24 << 16 | num24 & 0xFF00u) << 8);
            uint num25 = *(uint*)((nuint)PageData + 24);
            *(uint*)((nuint)PageData + 24) = ((num25 & 0xFF0000u | num25 >> 16) >> 8) | ((num25 << 16 | num25 & 0xFF00u) << 8);
            // Type 32 keeps a 32-bit field at 28 that it swaps itself, so the two 16-bit halves
            // are swapped only for the other types.
            if (num != 32)
            {
                ushort num26 = *(ushort*)((nuint)PageData + 28);
                *(ushort*)((nuint)PageData + 28) = (ushort)(((num26 << 8) & 0xFF00) | (num26 >> 8));
                num26 = *(ushort*)((nuint)PageData + 30);
                *(ushort*)((nuint)PageData + 30) = (ushort)(((num26 << 8) & 0xFF00) | (num26 >> 8));
            }

            switch (num)
            {
                // Types 31 and 37 swap every 16-bit word from offset 32 to the end of the page.
                case 31:
                    {
                        uint num27 = (uint)(*(int*)((nuint)Self + 48) - 32) >> 1;
                        uint num28 = 0u;
                        if (0 >= num27)
                        {
                            break;
                        }

                        do
                        {
                            ushort num29 = *(ushort*)((nuint)PageData + 32 + num28 * 2);
                            *(ushort*)((nuint)PageData + 32 + num28 * 2) = (ushort)(((num29 << 8) & 0xFF00) | (num29 >> 8));
                            num28++;
                        }
                        while (num28 < num27);
                        break;
                    }
                // The tag page holds a used-length word at 32 and tags from offset 36. The loop
                // limit is the smaller of that length (converted to native) and the page size, so
                // a bad length cannot run past the page.
                case 32:
                    {
                        ushort num64 = *(ushort*)((nuint)PageData + 32);
                        ushort num65 = num64;
                        if (Reading)
                        {
                            num65 = SwapWord(num65);
                        }

                        ushort num66 = 36;
                        *(int*)((nuint)PageData + 28) = (int)SwapLongWord((uint)(*(int*)((nuint)PageData + 28)));
                        *(ushort*)((nuint)PageData + 32) = SwapWord(num64);
                        uint num74 = (uint)(*(int*)((nuint)Self + 48));
                        uint num75 = (num65 < num74) ? num65 : num74;
                        if (36u < num75)
                        {
                            do
                            {
                                // Each tag needs a 12-byte header: an ID word, a size word and two
                                // 32-bit fields at 4 and 8. A header that would cross the limit
                                // stops the scan.
                                if ((uint)num66 + 12u > num75)
                                {
                                    break;
                                }

                                var ptr2 = (FileSystemTagStruct*)((nuint)(uint)num66 + (nuint)PageData);
                                ushort num68;
                                ushort num69;
                                ushort num70;
                                // The ID and size must be used in native order: when writing they
                                // are read before swapping, and when reading they are taken after
                                // swapping.
                                if (!Reading)
                                {
                                    ushort num2 = *(ushort*)ptr2;
                                    num70 = num2;
                                    num69 = *((ushort*)ptr2 + 1);
                                    num68 = num69;
                                    *(ushort*)ptr2 = (ushort)(((num2 << 8) & 0xFF00) | (num2 >> 8));
                                    *((ushort*)ptr2 + 1) = SwapWord(num69);
                                }
                                else
                                {
                                    ushort num67 = *(ushort*)ptr2;
                                    num67 = (ushort)(((num67 << 8) & 0xFF00) | (num67 >> 8));
                                    *(ushort*)ptr2 = num67;
                                    num69 = SwapWord(*((ushort*)ptr2 + 1));
                                    *((ushort*)ptr2 + 1) = num69;
                                    num70 = num67;
                                    num68 = num69;
                                }

                                // A size below 12 or a tag crossing the limit ends the scan; the
                                // size check also keeps the walk moving forward.
                                if (num68 < 12 || (uint)num66 + num68 > num75)
                                {
                                    break;
                                }

                                *(int*)((nuint)ptr2 + 4) = (int)SwapLongWord((uint)(*(int*)((nuint)ptr2 + 4)));
                                *(int*)((nuint)ptr2 + 8) = (int)SwapLongWord((uint)(*(int*)((nuint)ptr2 + 8)));
                                switch (num70)
                                {
                                    // Tag 0 swaps three doubles and two 32-bit fields, but only
                                    // when the tag is at least 48 bytes, so shorter tags keep only
                                    // their header swapped.
                                    case 0:
                                        if (num68 >= 48)
                                        {
                                            *(double*)((nuint)ptr2 + 16) = SwapDouble(*(double*)((nuint)ptr2 + 16));
                                            *(double*)((nuint)ptr2 + 24) = SwapDouble(*(double*)((nuint)ptr2 + 24));
                                            *(double*)((nuint)ptr2 + 32) = SwapDouble(*(double*)((nuint)ptr2 + 32));
                                            *(int*)((nuint)ptr2 + 40) = (int)SwapLongWord((uint)(*(int*)((nuint)ptr2 + 40)));
                                            *(int*)((nuint)ptr2 + 44) = (int)SwapLongWord((uint)(*(int*)((nuint)ptr2 + 44)));
                                        }

                                        break;
                                    // Tag 1 holds (size − 12) / 64 directory entries after the
                                    // header; for example a size of 140 gives 2 entries, and the
                                    // leftover bytes are not touched.
                                    case 1:
                                        {
                                            num32 = (uint)(num68 - 12) >> 6;
                                            if (0 < num32)
                                            {
                                                var ptr3 = (FileSystemTagStruct*)((nuint)ptr2 + 12);
                                                do
                                                {
                                                    TStorageSwapDirectoryEntry((DirectoryEntryStruct*)ptr3);
                                                    ptr3 = (FileSystemTagStruct*)((nuint)ptr3 + 64);
                                                    num32--;
                                                }
                                                while (num32 > 0);
                                            }

                                            break;
                                        }
                                    case 2:
                                        break;
                                    // Tag 3 has one 32-bit field at 12, present when the size is
                                    // at least 16; tags 2, 4 and any other ID swap only their
                                    // header.
                                    case 3:
                                        if (num68 >= 16)
                                        {
                                            *(int*)((nuint)ptr2 + 12) = (int)SwapLongWord((uint)(*(int*)((nuint)ptr2 + 12)));
                                        }

                                        break;
                                    case 4:
                                        break;
                                    // Tag 5 is a run of 16-bit values filling the rest of the tag.
                                    case 5:
                                        {
                                            uint num71 = (uint)(num68 - 12) >> 1;
                                            uint num72 = 0u;
                                            if (0 < num71)
                                            {
                                                do
                                                {
                                                    ushort num73 = *((ushort*)((nuint)ptr2 + 12) + num72);
                                                    *((ushort*)((nuint)ptr2 + 12) + num72) = (ushort)(((num73 << 8) & 0xFF00) | (num73 >> 8));
                                                    num72++;
                                                }
                                                while (num72 < num71);
                                            }

                                            break;
                                        }
                                }

                                // Advances by the tag's own size. Example: a used length of 60
                                // with one 24-byte tag at 36 moves to 60 and the loop ends.
                                num66 = (ushort)(num68 + num66);
                            }
                            while (num66 < num75);
                        }

                        break;
                    }
                case 37:
                    {
                        uint num63 = (uint)(*(int*)((nuint)Self + 48) - 32) >> 1;
                        num32 = 0u;
                        if (0 >= num63)
                        {
                            break;
                        }

                        do
                        {
                            ushort num57 = *(ushort*)((nuint)PageData + 32 + num32 * 2);
                            *(ushort*)((nuint)PageData + 32 + num32 * 2) = (ushort)(((num57 << 8) & 0xFF00) | (num57 >> 8));
                            num32++;
                        }
                        while (num32 < num63);
                        break;
                    }
                // The directory page holds (value at storage offset 52) / 64 entries of 64 bytes
                // each, starting at offset 32.
                case 33:
                    {
                        uint num30 = (uint)(*(int*)((nuint)Self + 52)) >> 6;
                        if (0 < num30)
                        {
                            var dirEntryPtr = (DirectoryEntryStruct*)((nuint)PageData + 32);
                            do
                            {
                                TStorageSwapDirectoryEntry(dirEntryPtr);
                                dirEntryPtr = (DirectoryEntryStruct*)((nuint)dirEntryPtr + 64);
                                num30--;
                            }
                            while (num30 > 0);
                        }

                        break;
                    }
            }
        }
    }
}
