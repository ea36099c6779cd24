/*
 * Consistency checks, a page cache, an object cache, search cleanup and transaction helpers, all
 * reading StorageStruct and related records through fixed byte offsets with pointers held as
 * 32-bit values. The checking routines share one scan state: PageHeaders as an array of 36-byte
 * records indexed by page number, per-page PageFlags bytes, link counters and UncheckedCount.
 * Cached pages sit in a doubly linked list between two sentinels embedded in StorageStruct,
 * guarded by the mutex whose GCHandle is at offset 564 and trimmed by TStoragePageDataLoaded.
 * Objects return to a second list under the mutex at offset 120, and transactions lock their own
 * mutex before the storage one.
 */
using System;
using System.Threading;
using System.Runtime.InteropServices;

internal partial class Module1
{
	/// <summary>
	/// Validates that page CheckPageNumber can be reached from PageNumber. The page must be in
	/// range and its header record must carry its own number. Apart from page 1, it must also have
	/// a non-zero type, and its ObjectID and type must match unless passed as the uint.MaxValue or
	/// ushort.MaxValue wildcards. LinkPosition then picks the back-reference to test: 1
	/// PreviousPage, 2 NextPage, 3 ParentPage, 4 a count of references inside the page's data. Any
	/// other position keeps the header result.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]internal static unsafe bool TStorageCheckPage(StorageStruct* Self,
		AnyPageHeaderStruct* PageHeaders, byte* PageFlags, uint* PageLinksCount, uint CheckPageNumber, uint PageNumber,
		uint PagesCount, ushort LinkPosition, ushort NeedPageType, uint NeedObjectID, uint NeedPageIndex,
		ushort NeedTagID, uint* UncheckedCount, ushort* PageData)
	{
		byte flag;
		// The range test comes first because the header record is read by index; an out-of-range
		// number returns false without touching memory.
		flag = CheckPageNumber < PagesCount ? (byte)1 : (byte)0;
		if (flag != 0)
		{
			// Record address is PageHeaders + CheckPageNumber * 36, e.g. page 10 starts at byte
			// 360.
			AnyPageHeaderStruct* header = (AnyPageHeaderStruct*)(CheckPageNumber*36U + (nint)PageHeaders);
			if (header->PageNumber == CheckPageNumber && (CheckPageNumber == 1U || (header->ObjectID == NeedObjectID || NeedObjectID == uint.MaxValue) && header->PageType != 0U && ((ushort)header->PageType == NeedPageType || NeedPageType == ushort.MaxValue)))
			{
				flag = 1;
			}
			else
			{
				flag = 0;
			}

			if (flag != 0)
			{
				if (LinkPosition == 1)
				{
					// Page 2 reached from page 1 is accepted even when its PreviousPage field
					// differs; every other pair needs an exact match.
					if (header->PreviousPage == PageNumber || CheckPageNumber == 2U && PageNumber == 1U)
					{
						flag = 1;
					}
					else
					{
						flag = 0;
					}

					if (flag != 0)
					{
						// Only accepted previous-links are tallied in PageLinksCount for the
						// checked page.
						PageLinksCount[CheckPageNumber]++;
					}
				}
				else if (LinkPosition == 2)
				{
					flag = header->NextPage == PageNumber ? (byte)1 : (byte)0;
				}
				else if (LinkPosition == 3)
				{
					flag = header->ParentPage == PageNumber ? (byte)1 : (byte)0;
				}
				else if (LinkPosition == 4)
				{
					uint linkCount;
					// For page 1 checked from page 2 the count starts at one, so the final
					// exactly-one test passes only if page 1's data holds no further reference to
					// page 2.
					if (PageNumber == 2U && CheckPageNumber == 1U)
					{
						linkCount = 1U;
					}
					else
					{
						linkCount = 0U;
					}

					// The reference count is judged only after a successful read (return 0); if
					// the read fails, flag keeps the header-match result.
					if (TStorageReadFilePage(Self, (NormalPageHeaderStruct*)PageData, CheckPageNumber) == 0)
					{
						ushort pageType = header->PageType;
						if (pageType == 32)
						{
							// Type 32 data holds variable-length entries from byte 36, each with
							// its size at +2 and a page number at +8. The walk stops at the 16-bit
							// end offset stored at byte 32 (PageData[16]), clamped to the page
							// size at Self+48.
							long offset = 36L;
							uint dataEnd = PageData[16];
							uint pageSize = *(uint*)((nint)Self + 48U);
							if (dataEnd >= pageSize)
							{
								dataEnd = pageSize;
							}

							while (offset < dataEnd)
							{
								ushort entrySize = *(ushort*)((nint)PageData + offset + 2);
								// A zero size would never advance the offset, so it ends the walk;
								// e.g. sizes 40 and 24 visit offsets 36, 76 and 100.
								if (entrySize == 0)
								{
									break;
								}

								if (*(uint*)((nint)PageData + offset + 8U) == PageNumber)
								{
									linkCount++;
								}

								offset = entrySize + offset;
							}
						}
						else if (pageType == 33)
						{
							// Type 33 holds fixed 64-byte slots from byte 36 (entry advances 32
							// ushorts), their count being the value at Self+52 divided by 64, e.g.
							// 4096 gives 64 slots. A slot counts only when the uint just before
							// entry is non-zero, and both uints at entry and entry+12 bytes may
							// reference PageNumber.
							uint entriesCount = (uint)(*(uint*)((nint)Self + 52) >> 6); 
							if (entriesCount != 0U)
							{
								ushort* entry = (ushort*)((nint)PageData + 36);
								uint remaining = entriesCount;
								do
								{
									if (*(uint*)((nint)entry - 4L) != 0)
									{
										if (*(uint*)entry == PageNumber)
										{
											linkCount++;
										}

										if (*(uint*)(entry + 6) == PageNumber)
										{
											linkCount++;
										}
									}

									entry += 32;
									remaining--;
								} while (remaining > 0);
							}
						}
						else if (pageType == 43)
						{
							// Type 43 is a plain array of 4-byte page numbers from byte 32, with
							// count = value at Self+52 / 4, e.g. 4096 gives 1024. The zero test
							// matters because the do-while would otherwise run with remaining
							// wrapping below zero.
							uint entriesCount = (uint)(*(uint*)((nint)Self + 52) >> 2);
							if (entriesCount != 0U)
							{
								ushort* entry = (ushort*)((nint)PageData + 32);
								uint remaining = entriesCount;
								do
								{
									if (*(uint*)entry == PageNumber)
									{
										linkCount++;
									}

									entry += 2;
									remaining--;
								} while (remaining > 0);
							}
						}

						// Exactly one reference is required; zero or two both fail, e.g. a page
						// listed twice in an index page.
						flag = linkCount == 1U ? (byte)1 : (byte)0;
					}
				}
			}
		}

		return flag != 0;
	}

	/// <summary>
	/// Checks a directory entry (object ID at +0, data page at +4, tag page at +16) found on page
	/// PageNumber and repairs it in place. A missing data page, or one failing the type-32
	/// previous-link check, clears the ID and page. A failing type-31 tag page clears the fields at
	/// +0, +4, +12 and +16. Each repair marks PageNumber with flag value 2 and makes the result
	/// false.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]internal static unsafe bool TStorageCheckDirectoryEntry(StorageStruct* Self,
		DirectoryEntryStruct* Entry, AnyPageHeaderStruct* PageHeaders, byte* PageFlags, uint* PageLinksCount,
		uint PageNumber, uint PagesCount, uint* UncheckedCount, ushort* PageData)
	{
		bool result = true;

		// Object ID 0 is an empty slot: nothing is checked and the result stays true.
		uint objectID = (uint)(*(int*)Entry);
		if (objectID != 0U)
		{
			uint entryPage = (uint)(*(int*)((nint)Entry + 4));
			if (entryPage != 0U)
			{
				if (!TStorageCheckPage(Self, PageHeaders, PageFlags, PageLinksCount, entryPage, PageNumber, PagesCount, 1, 32, objectID, 0U, ushort.MaxValue, UncheckedCount, PageData))
				{
					result = false;
					*(int*)Entry = 0;
					*(int*)((nint)Entry + 4) = 0;
					PageFlags[PageNumber] |= 2;
				}
			}
			else
			{
				result = false;
				*(int*)Entry = 0;
				PageFlags[PageNumber] |= 2;
			}

			uint tagPage = (uint)(*(int*)((nint)Entry + 16));
			// Tag pages use type 31 and the same previous-link test; 0 at +16 means no tag page
			// and skips the check.
			if (tagPage != 0U && !TStorageCheckPage(Self, PageHeaders, PageFlags, PageLinksCount, tagPage, PageNumber, PagesCount, 1, 31, (uint)(*(int*)Entry), 0U, ushort.MaxValue, UncheckedCount, PageData))
			{
				result = false;
				*(int*)Entry = 0;
				*(int*)((nint)Entry + 4) = 0;
				*(int*)((nint)Entry + 12) = 0;
				*(int*)((nint)Entry + 16) = 0;
				PageFlags[PageNumber] |= 2;
			}
		}

		return result;
	}

	/// <summary>
	/// Retires an index page (type 43) during a scan. After a successful read its header type is
	/// set to 0, so a second call for the same page does nothing, and the page is marked with flag
	/// value 2. It then looks at every in-range, non-zero page the index page references: the two
	/// links at data offsets 12 and 16 and each 4-byte entry from offset 32. Any such page that
	/// still has a type and flag bit value 1 loses that bit and adds one to UncheckedCount.
	/// </summary>
	internal static unsafe void TStorageMarkIndexPage(StorageStruct* Self, AnyPageHeaderStruct* PageHeaders, byte* PageFlags,
		uint CheckPageNumber, uint PagesCount, uint* UncheckedCount, ushort* PageData)
	{
		if (CheckPageNumber != 0U && CheckPageNumber < PagesCount)
		{
			AnyPageHeaderStruct* header = (AnyPageHeaderStruct*)((nint)PageHeaders + (int)(CheckPageNumber*36U));
			if (header->PageType == 43 && TStorageReadFilePage(Self, (NormalPageHeaderStruct*)PageData, CheckPageNumber) == 0)
			{
				header->PageType = 0;
				PageFlags[CheckPageNumber] |= 2;
				uint firstLink = (uint)(*(int*)((nint)PageData + 12));
				if (firstLink != 0U && firstLink < PagesCount)
				{
					AnyPageHeaderStruct* firstHeader = (AnyPageHeaderStruct*)((nint)PageHeaders + (int)(firstLink*36U));
					// Clearing bit value 1 makes the count grow once per page: if page 7 has flags
					// 3 it becomes 2 and UncheckedCount rises by one, and a later reference to 7
					// finds the bit clear.
					if (firstHeader->PageType != 0 && (PageFlags[firstLink] & 1) != 0)
					{
						(*UncheckedCount)++;
						PageFlags[firstLink] &= 254;
					}
				}

				uint secondLink = (uint)(*(int*)((nint)PageData + 16));
				if (secondLink != 0U && secondLink < PagesCount)
				{
					AnyPageHeaderStruct* secondHeader = (AnyPageHeaderStruct*)((nint)PageHeaders + (int)(secondLink*36U));
					if (secondHeader->PageType != 0 && (PageFlags[secondLink] & 1) != 0)
					{
						(*UncheckedCount)++;
						PageFlags[secondLink] &= 254;
					}
				}

				// Same entry count as the type-43 case of TStorageCheckPage: value at Self+52
				// divided by 4, tested against zero before the do-while.
				uint entriesCount = (uint)(*(uint*)((nint)Self + 52) >> 2);
				if (entriesCount != 0U)
				{
					ushort* entry = (ushort*)((nint)PageData + 32);
					uint remaining = entriesCount;
					do
					{
						uint entryPage = *(uint*)entry;
						if (entryPage != 0U && entryPage < PagesCount)
						{
							AnyPageHeaderStruct* entryHeader = (AnyPageHeaderStruct*)((nint)PageHeaders + (int)(entryPage*36U));
							if (entryHeader->PageType != 0 && (PageFlags[entryPage] & 1) != 0)
							{
								(*UncheckedCount)++;
								PageFlags[entryPage] &= 254;
							}
						}

						entry += 2;
						remaining--;
					} while (remaining > 0);
				}
			}
		}
	}

	/// <summary>
	/// A zero byte at Self+4 yields -15 and leaves ReadOnly unwritten; otherwise ReadOnly copies
	/// the byte at Self+5, which TStorageWritePage also tests.
	/// </summary>
	internal static unsafe int TStorageIsReadOnly(StorageStruct* Self, bool* ReadOnly)
	{
		int result = 0;

		if (*(byte*)((nint)Self + 4L) == 0)
		{
			result = -15;
		}
		else
		{
			*(byte*)ReadOnly = *(byte*)((nint)Self + 5L);
		}

		return result;
	}

	/// <summary>
	/// Stores the percentage at Self+44 as given, with no range check here.
	/// </summary>
	internal static unsafe void TStorageSetAutoCompact(StorageStruct* Self, uint Percent)
	{
		*(uint*)((nint)Self + 44L) = Percent;
	}

	/// <summary>
	/// Writes PageData to the log page in *LogPageNumber, or, when that is 0, allocates a new page
	/// through TStorageInternalAllocPage, which receives LogPageNumber itself. A scratch buffer is
	/// needed only for allocation. When WorkPageData is null, one page-sized buffer (size at
	/// Self+48) is malloc'd, -19 is returned if that fails, and the buffer is freed before
	/// returning whatever the outcome.
	/// </summary>
	internal static unsafe int TStorageWriteLogPage(StorageStruct* Self, NormalPageHeaderStruct* PageData,
		NormalPageHeaderStruct* WorkPageData, uint* LogPageNumber)
	{
		NormalPageHeaderStruct* allocatedPage;
		if (WorkPageData == null)
		{
			allocatedPage = (NormalPageHeaderStruct*)malloc((uint)(*(int*)((nint)Self + 48)));
			if (allocatedPage == null)
			{
				return -19;
			}

			WorkPageData = allocatedPage;
		}
		else
		{
			allocatedPage = null;
		}

		// The header's page type is copied into the 16-bit field at byte offset 2 before the
		// write, and the same type is passed to the allocator.
		ushort pageType = PageData->PageHeader.PageType;
		*(ushort*)((nint)PageData + 2) = pageType;
		uint logPage = *LogPageNumber;
		int result;
		if (logPage == 0U)
		{
			result = TStorageInternalAllocPage(Self, pageType, LogPageNumber, PageData, WorkPageData, true);
		}
		else
		{
			result = TStorageWriteFilePage(Self, PageData, logPage);
		}

		if (allocatedPage != null)
		{
			free((void*)allocatedPage);
		}

		return result;
	}

	/// <summary>
	/// Sets *PageNumber to 0, then loops. With a positive free-page count at Self+576 it takes the
	/// first empty page and stops. With none, it stops with page 0 and result 0 unless Self+60
	/// holds -1; in that case more index pages are retrieved and the count is tested again. A
	/// non-zero result from retrieval ends the loop and is returned.
	/// </summary>
	internal static unsafe int TStorageFindEmptyPage(StorageStruct* Self, uint* PageNumber, NormalPageHeaderStruct* PageData)
	{
		int result = 0;

		*(int*)PageNumber = 0;
		do
		{
			uint emptyPagesCount = *(uint*)((nint)Self + 576L);
			if (emptyPagesCount <= 0U)
			{
				if (*(int*)((nint)Self + 60L) != -1)
				{
					break;
				}

				result = TStorageRetriveIndexPages(Self, false, 0);
			}
			else
			{
				result = TStorageFindFirstEmptyPage(Self, PageNumber);
				break;
			}
		} while (result == 0);
		return result;
	}

	/// <summary>
	/// Index pages are retrieved, with the first argument true, only while Self+60 still holds -1;
	/// otherwise 0 is returned at once.
	/// </summary>
	internal static unsafe int TStorageRetriveFirstUsedPagesCount(StorageStruct* Self)
	{
		int result = 0;

		if (*(int*)((nint)Self + 60L) == -1)
		{
			result = TStorageRetriveIndexPages(Self, true, 0);
		}

		return result;
	}

	/// <summary>
	/// Evicts cached pages from the front of the list, under the cache mutex, while the count at
	/// Self+680 exceeds the limit at Self+676. The byte at Self+684 guards against nested trimming:
	/// a .NET Mutex is reentrant for its owner, so a nested call on the same thread would otherwise
	/// pass WaitOne and walk the list mid-change. The loop ends when the count no longer exceeds
	/// the limit, the list is empty, or an unload fails.
	/// </summary>
	internal static unsafe int TStoragePageDataLoaded(StorageStruct* Self)
	{
		int result = 0;

		System.Runtime.InteropServices.GCHandle cacheHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 564));
		Mutex cacheMutex = (cacheHandle.Target as Mutex);
		cacheMutex.WaitOne();
		if (*(sbyte*)((nint)Self + 684) == 0)
		{
			*(sbyte*)((nint)Self + 684) = 1;
			while (*(int*)((nint)Self + 680) > *(int*)((nint)Self + 676))
			{
				// The list has a head sentinel at Self+596 and a tail sentinel at Self+636, each
				// with prev at +16 and next at +20 like a page holder, so Self+616 is the head's
				// next; when it equals the tail's address the list is empty.
				uint firstAddress = (uint)(*(int*)((nint)Self + 616));
				if ((int)firstAddress == (nint)Self + 636)
				{
					break;
				}

				PageHolderStruct* page = (PageHolderStruct*)((nint)firstAddress);
				// The page is unlinked before unloading: the next node's prev points back to the
				// head sentinel and the head skips to it. Clearing 128 (65407 is 65535 minus 128)
				// records that the page is no longer listed.
				PageHolderStruct* nextPage = (PageHolderStruct*)(*(int*)((nint)page + 20));
				*(int*)((nint)nextPage + 16) = (int)((nint)Self + 596);
				*(int*)((nint)Self + 616) = (int)(nint)nextPage;
				*(int*)((nint)page + 16) = 0;
				*(int*)((nint)page + 20) = 0;
				page->PageHolderFlags &= 65407;
				result = TStorageUnloadPageData(Self, page, true);
				// If unloading fails the page is spliced back at the front with its flag restored,
				// leaving the list as before, and the error is returned.
				if (result != 0)
				{
					*(int*)((nint)nextPage + 16) = (int)(nint)page;
					*(int*)((nint)page + 16) = (int)((nint)Self + 596);
					*(int*)((nint)page + 20) = (int)(nint)nextPage;
					*(int*)((nint)Self + 616) = (int)(nint)page;
					page->PageHolderFlags |= 128;
					break;
				}
			}

			*(sbyte*)((nint)Self + 684) = 0;
		}

		System.Runtime.InteropServices.GCHandle releaseHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 564));
		Mutex releaseMutex = (releaseHandle.Target as Mutex);
		releaseMutex.ReleaseMutex();
		return result;
	}

	/// <summary>
	/// Appends a page holder at the tail unless flag 128 shows it is already listed, so repeated
	/// calls never link it twice. The new node takes the tail sentinel's old prev (Self+652) as its
	/// prev and the sentinel as its next, and both neighbours are pointed at it. The splice takes
	/// no lock itself; only the trim that follows, when the count at Self+680 exceeds the limit at
	/// Self+676, does.
	/// </summary>
	internal static unsafe void TStorageAddPageToCache(StorageStruct* Self, PageHolderStruct* Page)
	{
		if ((ushort)(Page->PageHolderFlags & 128) == 0)
		{
			PageHolderStruct* lastPage = (PageHolderStruct*)(*(int*)((nint)Self + 652)); 
			*(int*)((nint)Page + 16) = (int)(nint)lastPage;
			*(int*)((nint)Page + 20) = (int)((nint)Self + 636);
			*(int*)((nint)Self + 652) = (int)(nint)Page;
			*(int*)((nint)lastPage + 20) = (int)(nint)Page;
			Page->PageHolderFlags |= 128;
			if (*(int*)((nint)Self + 680) > *(int*)((nint)Self + 676))
			{
				TStoragePageDataLoaded(Self);
			}
		}
	}

	/// <summary>
	/// Empties the cache by setting the page limit at Self+676 to 0 for one trim and restoring it
	/// afterwards. The mutex is held across the change so other threads never see the zero limit;
	/// the nested WaitOne inside TStoragePageDataLoaded succeeds because the owner may re-enter a
	/// Mutex.
	/// </summary>
	internal static unsafe int TStorageEmptyCache(StorageStruct* Self)
	{
		System.Runtime.InteropServices.GCHandle cacheHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 564));
		Mutex cacheMutex = (cacheHandle.Target as Mutex);
		cacheMutex.WaitOne();
		int savedCacheSize = *(int*)((nint)Self + 676);
		*(int*)((nint)Self + 676) = 0;
		int result = TStoragePageDataLoaded(Self);
		*(int*)((nint)Self + 676) = savedCacheSize;
		System.Runtime.InteropServices.GCHandle releaseHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 564));
		Mutex releaseMutex = (releaseHandle.Target as Mutex);
		releaseMutex.ReleaseMutex();
		return result;
	}

	/// <summary>
	/// Reports the limit in bytes as pages times page size, e.g. 256 pages of 4096 bytes give
	/// 1048576.
	/// </summary>
	internal static unsafe int TStorageGetPageCacheSize(StorageStruct* Self, uint* CacheSize)
	{
		*CacheSize = *(uint*)((nint)Self + 676L) * *(uint*)((nint)Self + 48L);
		return 0;
	}

	/// <summary>
	/// Converts a byte size to whole pages, rounding down, with a floor of 4 pages: 10000 bytes at
	/// 4096 per page gives 2, raised to 4. The signed cast also sends counts of 2^31 or more to 4.
	/// The new limit is applied at once by trimming.
	/// </summary>
	internal static unsafe int TStorageSetPageCacheSize(StorageStruct* Self, uint CacheSize)
	{
		uint cachePages = CacheSize / *(uint*)((nint)Self + 48L);
		*(uint*)((nint)Self + 676L) = cachePages;
		if ((int)cachePages < 4)
		{
			*(uint*)((nint)Self + 676L) = 4U;
		}

		return TStoragePageDataLoaded(Self);
	}

	internal static unsafe int TStorageUpdatePageHolder(StorageStruct* Self, PageHolderStruct* Page)
	{
		return 0;
	}

	/// <summary>
	/// Verifies that the neighbours of a page being written point back to it. The previous page is
	/// checked through position 1, skipped for the object's first page (ObjectPageIndex 0), and the
	/// next page through position 2. Pages of type 0 and of the type stored at Self+56 are not
	/// checked, and the result is always 0.
	/// </summary>
	internal static unsafe int TStorageCheckPageLinks(StorageStruct* Self, PageHolderStruct* Page,
		TransactionStruct* Transaction)
	{
		FilePageHeaderStruct* header = Page->WorkPageData;
		ushort pageType = header->PageHeader.PageType;
		if (pageType != 0 && pageType != (ushort)(*(int*)((nint)Self + 56)))
		{
			uint previousPageNum = header->PreviousPageNum;
			if (previousPageNum != 0U && header->PageHeader.ObjectPageIndex > 0U)
			{
				TStorageCheckPageLink(Self, previousPageNum, Page->PageNumber, 1, Transaction);
			}

			uint nextPageNum = header->NextPageNum;
			if (nextPageNum != 0U)
			{
				TStorageCheckPageLink(Self, nextPageNum, Page->PageNumber, 2, Transaction);
			}
		}

		return 0;
	}

	/// <summary>
	/// Does no I/O: it only marks the holder with flag bits 2 and 64 (66), or returns -17 when the
	/// byte at Self+5 marks the storage read-only. TTransactionFlushPages later writes holders that
	/// carry both bits 1 and 2.
	/// </summary>
	internal static unsafe int TStorageWritePage(StorageStruct* Self, PageHolderStruct* Page, TransactionStruct* Transaction)
	{
		int result = 0;

		if (*(byte*)((nint)Self + 5L) != 0)
		{
			result = -17;
		}
		else
		{
			Page->PageHolderFlags |= 66;
		}

		return result;
	}

	internal static unsafe void TStorageReturnPage(StorageStruct* Self, PageHolderStruct* Page, int* Result)
	{
		TStorageInternalReturnPage(Self, Page, Result, true, true);
	}

	internal static unsafe int TStorageCleanLog(StorageStruct* Self)
	{
		return 0;
	}

	/// <summary>
	/// Releases a chain of objects linked by OutLink, decrementing each reference count at +40 and
	/// offering the object to the cache of the storage read from its first field.
	/// TStorageAddObjectToCache releases each object's mutex, so that mutex is taken here first.
	/// The exception is the first object when UnLock is true, whose mutex the caller must then
	/// already hold. The next link is read before the hand-off because the object may join the
	/// cache.
	/// </summary>
	internal static unsafe void TStorageReturnObject(StorageStruct* Self, StorageObjectStruct* Object,
		[MarshalAs(UnmanagedType.U1)] bool UnLock)
	{
		StorageObjectStruct* firstObject = Object;
		if (Object != null)
		{
			StorageObjectStruct* nextObject;
			do
			{
				nextObject = Object->OutLink;
				if (!UnLock || Object != firstObject)
				{
					System.Runtime.InteropServices.GCHandle objectHandle =
						(System.Runtime.InteropServices.GCHandle)(IntPtr)Object->Mutex;
					Mutex objectMutex = (objectHandle.Target as Mutex);
					objectMutex.WaitOne();
				}

				// The count at +40 is what TStorageAddObjectToCache tests for zero, so an object
				// joins the cache only after its last holder returns it.
				InterlockedDecrement((int*)((nint)Object + 40L));
				TStorageAddObjectToCache((StorageStruct*)(*(int*)Object), Object);
				Object = nextObject;
			} while (nextObject != null);
		}
	}

	/// <summary>
	/// Appends an object to the storage's cache list under the mutex at Self+120. This happens only
	/// when its counts at +40 and +48 are both zero and flag 512 at +4 shows it is not already
	/// listed. The list's tail sentinel is at Self+312 with prev at Self+320; objects keep prev at
	/// +8 and next at +12. The object's own mutex is released at the end, so the caller must hold
	/// it.
	/// </summary>
	internal static unsafe void TStorageAddObjectToCache(StorageStruct* Self, StorageObjectStruct* Object)
	{
		System.Runtime.InteropServices.GCHandle cacheHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 120));
		Mutex cacheMutex = (cacheHandle.Target as Mutex);
		cacheMutex.WaitOne();
		if (*(uint*)((nint)Object + 40L) == 0U && *(uint*)((nint)Object + 48L) == 0U &&
		    (*(int*)((nint)Object + 4L) & 512U) == 0U)
		{
			StorageObjectStruct* lastObject = (StorageObjectStruct*)(*(int*)((nint)Self + 320));
			*(int*)((nint)Object + 8) = (int)(nint)lastObject;
			*(int*)((nint)Object + 12) = (int)((nint)Self + 312);
			*(int*)((nint)Self + 320) = (int)(nint)Object;
			*(int*)((nint)lastObject + 12) = (int)(nint)Object;
			*(uint*)((nint)Object + 4L) = *(uint*)((nint)Object + 4L) | 512U;
		}

		// The cache mutex is released before the object mutex.
		System.Runtime.InteropServices.GCHandle releaseHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 120));
		Mutex releaseMutex = (releaseHandle.Target as Mutex);
		releaseMutex.ReleaseMutex();
		System.Runtime.InteropServices.GCHandle objectHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)Object->Mutex;
		Mutex objectMutex = (objectHandle.Target as Mutex);
		objectMutex.ReleaseMutex();
	}

	/// <summary>
	/// A zero byte at Self+4 gives -15, as in TStorageIsReadOnly, without touching Object;
	/// otherwise the lookup is delegated.
	/// </summary>
	internal static unsafe int TStorageGetObject(StorageStruct* Self, char* FileName, StorageObjectStruct** Object,
		[MarshalAs(UnmanagedType.U1)] bool FollowLastLink, TransactionStruct* Transaction)
	{
		int result;
		if (*(byte*)((nint)Self + 4L) == 0)
		{
			result = -15;
		}
		else
		{
			result = TStorageInternalGetObject(Self, FileName, Object, 0, 0, false, FollowLastLink, Transaction);
		}

		return result;
	}

	internal static unsafe int TStorageFileExists(StorageStruct* Self, char* FileName, bool* Exists)
	{
		return TStorageFileExistsEx(Self, FileName, false, Exists);
	}

	internal static unsafe int TStorageDeleteDirectory(StorageStruct* Self, char* Directory)
	{
		return TStorageDeleteObject(Self, Directory);
	}

	internal static unsafe int TStorageDeleteFile(StorageStruct* Self, char* FileName)
	{
		return TStorageDeleteObject(Self, FileName);
	}

	/// <summary>
	/// The last argument selects times as a bit mask: 1 creation, 2 modification, 4 last access, 7
	/// all three; unselected slots get null or 0.0.
	/// </summary>
	internal static unsafe int TStorageGetCreationTime(StorageStruct* Self, char* FileName, double* Time)
	{
		return TStorageInternalGetFileTimes(Self, FileName, Time, null, null, 1U);
	}

	internal static unsafe int TStorageSetCreationTime(StorageStruct* Self, char* FileName, double NewTime)
	{
		return TStorageInternalSetFileTimes(Self, FileName, NewTime, 0.0, 0.0, 1U);
	}

	internal static unsafe int TStorageGetModificationTime(StorageStruct* Self, char* FileName, double* Time)
	{
		return TStorageInternalGetFileTimes(Self, FileName, null, Time, null, 2U);
	}

	internal static unsafe int TStorageSetModificationTime(StorageStruct* Self, char* FileName, double NewTime)
	{
		return TStorageInternalSetFileTimes(Self, FileName, 0.0, NewTime, 0.0, 2U);
	}

	internal static unsafe int TStorageGetLastAccessTime(StorageStruct* Self, char* FileName, double* Time)
	{
		return TStorageInternalGetFileTimes(Self, FileName, null, null, Time, 4U);
	}

	internal static unsafe int TStorageSetLastAccessTime(StorageStruct* Self, char* FileName, double NewTime)
	{
		return TStorageInternalSetFileTimes(Self, FileName, 0.0, 0.0, NewTime, 4U);
	}

	internal static unsafe int TStorageGetFileTimes(StorageStruct* Self, char* FileName, double* Creation,
		double* Modification, double* LastAccess)
	{
		return TStorageInternalGetFileTimes(Self, FileName, Creation, Modification, LastAccess, 7U);
	}

	internal static unsafe int TStorageSetFileTimes(StorageStruct* Self, char* FileName, double Creation,
		double Modification, double LastAccess)
	{
		return TStorageInternalSetFileTimes(Self, FileName, Creation, Modification, LastAccess, 7U);
	}

	/// <summary>
	/// Adding 32768 in 16 bits and requiring at most 20479 accepts only TagID 32768 to 53247: 32768
	/// maps to 0, 53247 to 20479, and 0 to 32768, which fails. Data size may be at most the page
	/// size minus 48, e.g. 4048 for 4096-byte pages. Either failure returns -24.
	/// </summary>
	internal static unsafe int TStorageCheckFileTag(StorageStruct* Self, ushort TagID, uint TagDataSize)
	{
		int result = 0;

		if ((ushort)(TagID + 32768) > 20479U || TagDataSize > (uint)(*(int*)((nint)Self + 48) - 48))
		{
			result = -24;
		}

		return result;
	}

	/// <summary>
	/// The last argument is a property mask: 3 for user and group, 4 for mode; values not selected
	/// are passed as 0.
	/// </summary>
	internal static unsafe int TStorageSetFileUserGroup(StorageStruct* Self, char* FileName, uint UserID,
		uint GroupID)
	{
		return TStorageInternalSetFileProperties(Self, FileName, UserID, GroupID, 0U, 3U);
	}

	internal static unsafe int TStorageSetFileMode(StorageStruct* Self, char* FileName, uint FileMode)
	{
		return TStorageInternalSetFileProperties(Self, FileName, 0U, 0U, FileMode, 4U);
	}

	/// <summary>
	/// The enumerator pointer lives in the first field of Search. Result -12, also produced when no
	/// enumerator exists, closes the search here, so reaching the end frees it and a further close
	/// finds nothing to free.
	/// </summary>
	internal static unsafe int TStorageFindNext(StorageStruct* Self, StorageSearchStruct* Search)
	{
		int result;
		StorageEnumeratorStruct* enumerator = (StorageEnumeratorStruct*)(*(int*)Search);
		if (enumerator != null)
		{
			result = TStorageEnumeratorGetNext(enumerator, Search);
		}
		else
		{
			result = -12;
		}

		if (result == -12)
		{
			TStorageFindClose(Self, Search);
		}

		return result;
	}

	/// <summary>
	/// Returns the held result object with UnLock false, so its mutex is acquired before
	/// TStorageAddObjectToCache releases it. It then destroys the enumerator and frees the two
	/// buffers at Search+4 and Search+8. Every pointer is zeroed after release, so a second call
	/// does nothing and returns 0.
	/// </summary>
	internal static unsafe int TStorageFindClose(StorageStruct* Self, StorageSearchStruct* Search)
	{
		StorageEnumeratorStruct* enumerator = (StorageEnumeratorStruct*)(*(int*)Search);
		if (enumerator != null)
		{
			uint resultObject = (uint)enumerator->ResultObjectID;
			if (resultObject != 0U)
			{
				TStorageReturnObject((StorageStruct*)(*(int*)((nint)enumerator + 0L)), (StorageObjectStruct*)resultObject, false);
				enumerator->ResultObjectID = 0;
			}

			TStorageEnumeratorDestroy(enumerator);
		}

		*(int*)Search = 0;
		uint firstBuffer = *(uint*)((nint)Search + 4L);
		if (firstBuffer != 0U)
		{
			free((void*)firstBuffer);
			*(uint*)((nint)Search + 4L) = 0U;
		}

		uint secondBuffer = *(uint*)((nint)Search + 8L);
		if (secondBuffer != 0U)
		{
			free((void*)secondBuffer);
			*(uint*)((nint)Search + 8L) = 0U;
		}

		return 0;
	}

	/// <summary>
	/// Same as TStorageFindNext, including the automatic close on -12.
	/// </summary>
	internal static unsafe int TStorageFindByQueryNext(StorageStruct* Self, StorageSearchStruct* Search)
	{
		int result;
		StorageEnumeratorStruct* enumerator = (StorageEnumeratorStruct*)(*(int*)Search);
		if (enumerator != null)
		{
			result = TStorageEnumeratorGetNext(enumerator, Search);
		}
		else
		{
			result = -12;
		}

		if (result == -12)
		{
			TStorageFindClose(Self, Search);
		}

		return result;
	}

	internal static unsafe int TStorageFindByQueryClose(StorageStruct* Self, StorageSearchStruct* Search)
	{
		return TStorageFindClose(Self, Search);
	}

	/// <summary>
	/// Orders items by the unsigned value at +4, then by the one at +0, e.g. (+0 = 5, +4 = 1) sorts
	/// before (+0 = 0, +4 = 2).
	/// </summary>
	internal static unsafe int TChangeNotificationsListCompareItems(void* Item1, void* Item2)
	{
		uint major1 = (uint)(*(int*)((nint)Item1 + 4));
		uint major2 = (uint)(*(int*)((nint)Item2 + 4));
		uint minor1 = (uint)(*(int*)Item1);
		uint minor2 = (uint)(*(int*)Item2);
		if (major1 < major2)
		{
			return -1;
		}

		if (major1 > major2)
		{
			return 1;
		}

		if (minor1 < minor2)
		{
			return -1;
		}

		return minor1 > minor2 ? 1 : 0;
	}

	/// <summary>
	/// Frees a change record and everything it owns. The list at +40 is emptied, and its item
	/// buffer is freed when the field at +8 is non-zero. Then the list, the old and new values and
	/// finally the record itself are freed; Change must not be used afterwards.
	/// </summary>
	internal static unsafe void TStorageFreeChange(StorageChangeStruct* Change)
	{
		ListStruct* list = (ListStruct*)(*(int*)((nint)Change + 40));
		if (list != null)
		{
			TListSetCount(list, 0);
			if (0 != *(int*)((nint)list + 8))
			{
				free((void*)(*(int*)list));
				*(int*)list = 0;
				*(int*)((nint)list + 8) = 0;
			}

			free((void*)list);
		}

		uint oldValue = (uint)((StorageChangeStruct*)Change)->OldValue;
		if (oldValue != 0U)
		{
			free((void*)oldValue);
		}

		uint newValue = (uint)((StorageChangeStruct*)Change)->NewValue;
		if (newValue != 0U)
		{
			free((void*)newValue);
		}

		free((void*)Change);
	}

	/// <summary>
	/// Only tag IDs 1, 2 and 5 are detachable; every other value returns false.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]internal static bool TStorageIsTagDetachable(ushort TagID)
	{
		int detachable = 0;
		switch (TagID)
		{
			case 1:
			case 2:
			case 5:
				detachable = 1;
				break;
		}

		return detachable != 0;
	}

	/// <summary>
	/// Frees the tag's data buffer at +8 when present, then the tag.
	/// </summary>
	internal static unsafe void TNamedTagDestroy(NamedTagStruct* Self)
	{
		uint tagData = (uint)(*(int*)((nint)Self + 8));
		if (tagData != 0U)
		{
			free((void*)tagData);
		}

		free((void*)Self);
	}

	/// <summary>
	/// Orders tags by the 16-bit ID at +4 alone; equal IDs compare 0.
	/// </summary>
	internal static unsafe int TNamedTagsListCompareItems(void* Item1, void* Item2)
	{
		ushort tagID2;
		ushort tagID1 = *(ushort*)((nint)Item1 + 4);
		tagID2 = *(ushort*)((nint)Item2 + 4);
		if (tagID1 < tagID2)
		{
			return -1;
		}

		return tagID1 > tagID2 ? 1 : 0;
	}

	/// <summary>
	/// Under the transaction mutex, clears the count at +48 that TStorageAddObjectToCache requires
	/// to be zero. It then frees the object's buffer at +16 and its holder chain at +20 with each
	/// holder's data, and removes the object from the transaction's list at +16. The object record
	/// itself is not freed here.
	/// </summary>
	internal static unsafe void TTransactionDeleteObject(TransactionStruct* Self, StorageObjectStruct* Object)
	{
		System.Runtime.InteropServices.GCHandle transactionHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 12));
		Mutex transactionMutex = (transactionHandle.Target as Mutex);
		transactionMutex.WaitOne();
		*(int*)((nint)Object + 48) = 0;
		uint objectData = (uint)(*((int*)((nint)Object + 16)));
		if (objectData != 0U)
		{
			free((void*)objectData);
			*((int*)((nint)Object + 16)) = 0;
		}

		uint firstHolder = (uint)(*(int*)((nint)Object + 20));
		if (firstHolder != 0U)
		{
			uint nextHolder;
			// Each holder's next link is read before the holder is freed; a zero link ends the
			// chain.
			for (ObjectHolderStruct* holder = (ObjectHolderStruct*)firstHolder; ; holder = (ObjectHolderStruct*)nextHolder)
			{
				nextHolder = (uint)holder->NextHolder;
				uint holderData = (uint)holder->Object;
				if (holderData != 0U)
				{
					free((void*)holderData);
				}

				free((void*)holder);
				if (nextHolder == 0U)
				{
					break;
				}
			}

			*(int*)((nint)Object + 20) = 0;
		}

		// Removal closes the gap: after the count drops, (count - index) 4-byte items shift down,
		// e.g. 5 items removing index 1 leave count 4 and move 3 items (12 bytes). An object not
		// in the list (index -1) leaves it unchanged; removing the last item moves nothing.
		int index = TListIndexOf((ListStruct*)(*(int*)((nint)Self + 16)), (void*)Object);
		if (index >= 0)
		{
			ListStruct* objects = (ListStruct*)(*(nint*)((nint)Self + 16));
			objects->ItemsCount--;
			int count = (int)objects->ItemsCount;
			if (index < count)
			{
				int itemAddress = (int)(index * 4) + (int)(*(nint*)((nint)objects));
				memmove((void*)itemAddress, (void*)(itemAddress + 4), (uint)((count - index) << 2));
			}
		}

		System.Runtime.InteropServices.GCHandle releaseHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 12));
		Mutex releaseMutex = (releaseHandle.Target as Mutex);
		releaseMutex.ReleaseMutex();
	}

	/// <summary>
	/// Writes every holder on the transaction's page list (from +52 via Link) whose flags carry
	/// both bits 1 and 2. The transaction mutex is held for the walk and the storage mutex for each
	/// page, always in that order. The first write error stops the walk and is returned, leaving
	/// later pages unwritten; releasing the storage lock between pages lets other cache work run in
	/// between.
	/// </summary>
	internal static unsafe int TTransactionFlushPages(TransactionStruct* Self, StorageStruct* Storage)
	{
		int result = 0;

		System.Runtime.InteropServices.GCHandle transactionHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 12));
		Mutex transactionMutex = (transactionHandle.Target as Mutex);
		transactionMutex.WaitOne();
		for (PageHolderStruct* page = (PageHolderStruct*)(*(nint*)((nint)Self + 52)); page != null;
		     page = (PageHolderStruct*)page->Link)
		{
			System.Runtime.InteropServices.GCHandle storageHandle =
				(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Storage + 564));
			Mutex storageMutex = (storageHandle.Target as Mutex);
			storageMutex.WaitOne();
			if ((ushort)((ushort)page->PageHolderFlags & 3) == 3)
			{
				result = TStorageWritePageData(Storage, page);
			}

			System.Runtime.InteropServices.GCHandle storageReleaseHandle =
				(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Storage + 564));
			Mutex storageReleaseMutex = (storageReleaseHandle.Target as Mutex);
			storageReleaseMutex.ReleaseMutex();
			if (result != 0)
			{
				break;
			}
		}

		System.Runtime.InteropServices.GCHandle releaseHandle =
			(System.Runtime.InteropServices.GCHandle)(IntPtr)(*(int*)((nint)Self + 12));
		Mutex releaseMutex = (releaseHandle.Target as Mutex);
		releaseMutex.ReleaseMutex();
		return result;
	}
}
