/*
 * Runs the managed side of a mixed native and managed module's startup and shutdown, and also
 * holds a zlib compression core and thin wrappers over driver-service calls. The startup helpers
 * read the native DllMain and vcclrit reason codes and several static flags to decide whether
 * initialization may run. They count loaded domains in mh and keep a per-stage failure message in
 * a GCHandle stored in the LanguageSupport block, so error reports can name the step that failed.
 * ConstructLanguageSupport must run before SetHandleTarget or GetHandleTarget, and
 * DestructLanguageSupport frees that handle. The zlib functions reach z_stream_s and
 * internal_state through fixed byte offsets, so values written by deflateTune and the reset
 * functions are read later by LongestMatch and other calls.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Threading;
using d;

internal partial class Module1
{
	/// <summary>
	/// uint.MaxValue in __native_dllmain_reason means no DllMain call is in progress; any other
	/// value counts as being inside DllMain.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsInDllMain()
	{
		int result;
		if (__native_dllmain_reason == uint.MaxValue)
		{
			result = 0;
		}
		else
		{
			result = 1;
		}
		return (byte)result != 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsInProcessAttach()
	{
		// Reason 1 is process attach in the Win32 DllMain convention; IsInProcessDetach below
		// tests for 0, process detach.
		return (byte)((__native_dllmain_reason == 1) ? 1 : 0) != 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsInProcessDetach()
	{
		return (byte)((__native_dllmain_reason == 0) ? 1 : 0) != 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsInVcclrit()
	{
		int result;
		if (__native_vcclrit_reason == uint.MaxValue)
		{
			result = 0;
		}
		else
		{
			result = 1;
		}
		return (byte)result != 0;
	}

	/// <summary>
	/// Managed code is allowed outside DllMain, inside a vcclrit call, or inside DllMain for
	/// reasons other than attach (1) and detach (0); for example reason 2 returns true while reason
	/// 1 returns false.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsSafeForManagedCode()
	{
		int inDllMain;
		if (__native_dllmain_reason == uint.MaxValue)
		{
			inDllMain = 0;
		}
		else
		{
			inDllMain = 1;
		}
		if ((byte)inDllMain == 0)
		{
			return true;
		}
		int inVcclrit;
		if (__native_vcclrit_reason == uint.MaxValue)
		{
			inVcclrit = 0;
		}
		else
		{
			inVcclrit = 1;
		}
		if ((byte)inVcclrit != 0)
		{
			return true;
		}
		int result;
		if ((byte)((__native_dllmain_reason == 1) ? 1 : 0) == 0 && (byte)((__native_dllmain_reason == 0) ? 1 : 0) == 0)
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return (byte)result != 0;
	}

	/// <summary>
	/// The KeepAlive call on a boxed local has no observable effect, so the method only returns 0
	/// whatever cookie it gets.
	/// </summary>
	internal unsafe static int DoNothing(void* cookie)
	{
		int value = int.MaxValue;
		GC.KeepAlive(value);
		return 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NeedsInitialization()
	{
		int result;
		// True when adx() holds and me is still false, or when ady() holds, mg is false and the
		// native startup state is 0; UninitializeNativeCallback clears me and mg, so after it runs
		// this can report true again.
		if ((adx() && !me) || (ady() && !mg && (int)__native_startup_state == 0))
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return (byte)result != 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NeedsUninitialization()
	{
		return mf;
	}

	/// <summary>
	/// Clearing lw makes OnDomainUnload skip its work until lw is set again, and ResetUninitialized
	/// clears lm so OnDomainUnload's one-shot exchange can fire again.
	/// </summary>
	internal static void ResetInitialized()
	{
		lw = 0;
	}

	internal static void ResetUninitialized()
	{
		lm = 0;
	}

	internal static void ResetDomainFlag()
	{
		lr = false;
	}

	internal static void ResetFirstProgressState()
	{
		lz = (Progress.State)0;
	}

	internal static void ResetSecondProgressState()
	{
		lu = (Progress.State)0;
	}

	internal static void ResetThirdProgressState()
	{
		mc = (Progress.State)0;
	}

	internal static void ResetFourthProgressState()
	{
		lp = (Progress.State)0;
	}

	internal unsafe static void InitializeDefaultAppDomain(LanguageSupport* languageSupport)
	{
		// The stage message is stored first, so a later GetHandleTarget on the same block returns
		// text naming this stage if aeb fails.
		SetHandleTarget((h*)languageSupport, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
		aeb();
	}

	[DebuggerStepThrough]
	internal unsafe static void RegisterUnloadEvents(LanguageSupport* languageSupport)
	{
		SetHandleTarget((h*)languageSupport, "The C++ module failed to load during registration for the unload events.\n");
		aie(OnDomainUnload);
	}

	internal static void CallAppExitCallback()
	{
		_app_exit_callback();
	}

	internal unsafe static int UninitializeNativeCallback(void* cookie)
	{
		// Runs the exit callback, then clears me and mg so NeedsInitialization can become true
		// again; _cexit and the startup-state reset run only when mp was set, and clearing mp
		// keeps them from running twice.
		_exit_callback();
		me = false;
		if (mp)
		{
			_cexit();
			__native_startup_state = (__enative_startup_state)0;
			mp = false;
		}
		mg = false;
		return 0;
	}

	[PrePrepareMethod]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	internal static void OnDomainUnload(object source, EventArgs arguments)
	{
		// Work happens only if lw is nonzero, and the exchange on lm lets one caller through until
		// ResetUninitialized clears it. mh is decremented before the exit callback runs, and aes
		// runs only when that decrement reaches zero, on the last domain.
		if (lw != 0 && Interlocked.Exchange(ref lm, 1) == 0)
		{
			bool lastDomain = Interlocked.Decrement(ref mh) == 0;
			_app_exit_callback();
			if (lastDomain)
			{
				aes();
			}
		}
	}

	[DebuggerStepThrough]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	internal unsafe static void CleanupAfterFailure(LanguageSupport* languageSupport, Exception innerException)
	{
		// Undoes the mh increment made by InitializeModule; an exception during cleanup is passed
		// to aid together with the original failure.
		try
		{
			bool lastDomain = Interlocked.Decrement(ref mh) == 0;
			CallAppExitCallback();
			if (lastDomain)
			{
				aes();
			}
		}
		catch (Exception ex)
		{
			aid(innerException, ex);
		}
		catch
		{
			aid(innerException, null);
		}
	}

	[DebuggerStepThrough]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	internal unsafe static void InitializeModule(LanguageSupport* languageSupport)
	{
		// counted records whether mh was incremented, so cleanup decrements it only when the
		// increment really happened.
		bool counted = false;
		RuntimeHelpers.PrepareConstrainedRegions();
		try
		{
			SetHandleTarget((h*)languageSupport, "The C++ module failed to load.\n");
			RuntimeHelpers.PrepareConstrainedRegions();
			// Doing the increment in the finally of an empty try inside a constrained region keeps
			// the increment and the flag assignment from being split by a thread abort.
			try
			{
			}
			finally
			{
				Interlocked.Increment(ref mh);
				counted = true;
			}
			aep(languageSupport);
		}
		catch (Exception e)
		{
			// The domain count is rolled back before reporting, then aib receives the message of
			// whichever stage last set the handle's target.
			if (counted)
			{
				CleanupAfterFailure(languageSupport, e);
			}
			aib(GetHandleTarget((h*)languageSupport), e);
		}
		catch
		{
			if (counted)
			{
				CleanupAfterFailure(languageSupport, null);
			}
			aib(GetHandleTarget((h*)languageSupport), null);
		}
	}

	internal unsafe static LanguageSupport* ConstructLanguageSupport(LanguageSupport* languageSupport)
	{
		// Must run before any SetHandleTarget or GetHandleTarget on the same block, since they
		// read the handle value stored here.
		AllocateHandle((h*)languageSupport);
		return languageSupport;
	}

	internal unsafe static void DestructLanguageSupport(LanguageSupport* languageSupport)
	{
		FreeHandle((h*)languageSupport);
	}

	[DebuggerStepThrough]
	internal unsafe static h* AllocateHandle(h* holder)
	{
		// A handle with a null target is allocated and its value stored as a 32-bit int in the
		// first word of the holder, where SetHandleTarget, GetHandleTarget and FreeHandle read it
		// back.
		System.IntPtr intPtr = (System.IntPtr)GCHandle.Alloc(null);
		*(int*)holder = (int)intPtr.ToPointer();
		return holder;
	}

	[DebuggerStepThrough]
	internal unsafe static void FreeHandle(h* holder)
	{
		System.IntPtr ptr = new System.IntPtr(*(int*)holder);
		GCHandle gCHandle = (GCHandle)ptr;
		// The holder word is zeroed after freeing so the released handle value does not remain in
		// the block.
		gCHandle.Free();
		*(int*)holder = 0;
	}

	[DebuggerStepThrough]
	internal unsafe static h* SetHandleTarget(h* holder, string message)
	{
		System.IntPtr ptr = new System.IntPtr(*(int*)holder);
		GCHandle gCHandle = (GCHandle)ptr;
		gCHandle.Target = message;
		return holder;
	}

	internal unsafe static string GetHandleTarget(h* holder)
	{
		System.IntPtr ptr = new System.IntPtr(*(int*)holder);
		GCHandle gCHandle = (GCHandle)ptr;
		// Returns null if no message was set since allocation; a target that is not a string would
		// throw on this cast.
		return (string)gCHandle.Target;
	}

	internal unsafe static void RegisterAppDomainExit()
	{
		_atexit_m_appdomain(&afh);
	}

	[DebuggerStepThrough]
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool EnsureInitialized()
	{
		// afc is called only when afd reports false; the result is afd's answer after that
		// attempt.
		if (!afd())
		{
			afc();
		}
		return afd();
	}

	[DebuggerStepThrough]
	internal unsafe static int _initatexit_m()
	{
		bool expected = true;
		int result = 0;
		if (EnsureInitialized() == expected)
		{
			// 128 bytes give 32 four-byte slots, matching the capacity of 32 stored in mv; begin
			// and end start equal, meaning an empty exit list. Returns 1 on success and 0 if
			// EnsureInitialized failed.
			System.IntPtr intPtr = Marshal.AllocHGlobal(128);
			mw = (delegate*<void>*)_encode_pointer(intPtr.ToPointer());
			mx = mw;
			mv = 32u;
			result = 1;
		}
		return result;
	}

	[DebuggerStepThrough]
	internal unsafe static int _initatexit_app_domain()
	{
		bool expected = true;
		// Unlike _initatexit_m, this returns 1 even when EnsureInitialized fails, leaving the
		// app-domain list fields unchanged.
		if (EnsureInitialized() == expected)
		{
			System.IntPtr intPtr = Marshal.AllocHGlobal(128);
			__onexitbegin_app_domain = (delegate*<void>*)_encode_pointer(intPtr.ToPointer());
			__onexitend_app_domain = __onexitbegin_app_domain;
			__exit_list_size_app_domain = 32u;
		}
		return 1;
	}

	[DebuggerStepThrough]
	internal unsafe static void InitializeHandleHolder(m* holder, object value)
	{
		*(int*)holder = 0;
		// The first word is zeroed before afp runs, so afp starts from an empty holder.
		afp(holder, value);
	}

	[DebuggerStepThrough]
	internal unsafe static ValueType GetHandleValue(m* holder)
	{
		uint handleValue = (uint)(*(int*)holder);
		// A zero word means no handle and yields null; otherwise the word is turned back into a
		// GCHandle and returned boxed.
		if (handleValue != 0)
		{
			System.IntPtr ptr = new System.IntPtr(handleValue);
			return (ValueType)GCHandle.FromIntPtr(ptr);
		}
		return null;
	}

	[DebuggerStepThrough]
	internal static ModuleHandle GetThisModuleHandle()
	{
		return typeof(ThisModule).Module.ModuleHandle;
	}

	[DebuggerStepThrough]
	internal unsafe static delegate*<void*> ResolveFunctionPointer(delegate*<void*> methodToken)
	{
		ModuleHandle moduleHandle = GetThisModuleHandle();
		// The pointer argument is treated as a metadata method token of this module, resolved to a
		// method handle, and its native entry address returned.
		RuntimeMethodHandle runtimeMethodHandle = moduleHandle.ResolveMethodHandle((int)methodToken);
		System.IntPtr functionPointer = runtimeMethodHandle.GetFunctionPointer();
		return (delegate*<void*>)functionPointer.ToPointer();
	}

	internal unsafe static uint adler32(uint adler, byte* buf, uint len)
	{
		// Computes Adler-32: the low 16 bits hold the byte sum and the high 16 bits the sum of
		// sums, both modulo 65521. Starting from 1 and adding byte 0x61 gives low 0x62 and high
		// 0x62, result 0x00620062.
		uint sum2 = adler >> 16;
		adler &= 0xFFFFu;
		if (len == 1)
		{
			adler += buf[0];
			if (adler >= 65521)
			{
				adler -= 65521u;
			}
			sum2 += adler;
			if (sum2 >= 65521)
			{
				sum2 -= 65521u;
			}
			return (sum2 << 16) | adler;
		}
		// A null buffer returns 1, the initial checksum value, whatever adler was passed in.
		if (buf == null)
		{
			return 1u;
		}
		if (len < 16)
		{
			if (len != 0)
			{
				do
				{
					--len;
					adler += buf[0];
					buf = (byte*)((nint)buf + 1);
					sum2 += adler;
				}
				while (len != 0);
			}
			if (adler >= 65521)
			{
				adler -= 65521u;
			}
			// Fewer than 16 bytes cannot push adler past twice 65521, so one subtraction suffices;
			// sum2 / 65521 * 15 + sum2 equals sum2 mod 65521 in its low 16 bits because 65536 -
			// 65521 = 15, and the shift discards the rest.
			return ((sum2 / 65521u * 15 + sum2) << 16) | adler;
		}
		uint count;
		// 5552 bytes is the longest run that can be summed before sum2 could overflow 32 bits, so
		// both sums are reduced after each block; 347 rounds of 16 bytes make one block.
		if (len >= 5552)
		{
			uint blockCount = len / 5552u;
			do
			{
				len -= 5552u;
				count = 347u;
				do
				{
					adler += buf[0];
					sum2 += adler;
					adler += buf[1];
					sum2 += adler;
					adler += buf[2];
					sum2 += adler;
					adler += buf[3];
					sum2 += adler;
					adler += buf[4];
					sum2 += adler;
					adler += buf[5];
					sum2 += adler;
					adler += buf[6];
					sum2 += adler;
					adler += buf[7];
					sum2 += adler;
					adler += buf[8];
					sum2 += adler;
					adler += buf[9];
					sum2 += adler;
					adler += buf[10];
					sum2 += adler;
					adler += buf[11];
					sum2 += adler;
					adler += buf[12];
					sum2 += adler;
					adler += buf[13];
					sum2 += adler;
					adler += buf[14];
					sum2 += adler;
					adler += buf[15];
					sum2 += adler;
					buf = (byte*)((nint)buf + 16);
					count--;
				}
				while (count != 0);
				// Multiplying the quotient by 4294901775, which is 2^32 - 65521, and adding wraps
				// around to adler - quotient * 65521, so adler mod 65521; for adler = 70000 the
				// quotient is 1 and the result is 4479.
				adler = adler / 65521u * 4294901775u + adler;
				sum2 = sum2 / 65521u * 4294901775u + sum2;
				blockCount--;
			}
			while (blockCount > 0);
		}
		if (len != 0)
		{
			if (len >= 16)
			{
				count = len >> 4;
				do
				{
					len -= 16u;
					adler += buf[0];
					sum2 += adler;
					adler += buf[1];
					sum2 += adler;
					adler += buf[2];
					sum2 += adler;
					adler += buf[3];
					sum2 += adler;
					adler += buf[4];
					sum2 += adler;
					adler += buf[5];
					sum2 += adler;
					adler += buf[6];
					sum2 += adler;
					adler += buf[7];
					sum2 += adler;
					adler += buf[8];
					sum2 += adler;
					adler += buf[9];
					sum2 += adler;
					adler += buf[10];
					sum2 += adler;
					adler += buf[11];
					sum2 += adler;
					adler += buf[12];
					sum2 += adler;
					adler += buf[13];
					sum2 += adler;
					adler += buf[14];
					sum2 += adler;
					adler += buf[15];
					sum2 += adler;
					buf = (byte*)((nint)buf + 16);
					count--;
				}
				while (count > 0);
			}
			if (len != 0)
			{
				do
				{
					--len;
					adler += buf[0];
					buf = (byte*)((nint)buf + 1);
					sum2 += adler;
				}
				while (len != 0);
			}
			adler = adler / 65521u * 4294901775u + adler;
			sum2 = sum2 / 65521u * 4294901775u + sum2;
		}
		return (sum2 << 16) | adler;
	}

	internal static uint adler32_combine(uint adler1, uint adler2, int len2)
	{
		// remainder is len2 mod 65521. The low part is adler1's low + adler2's low - 1, and the
		// high part adds both high halves and sum1 * remainder minus remainder; the added 65520
		// and 65521 keep the unsigned terms from going negative, and the conditional subtractions
		// bring each back into range.
		uint remainder = (uint)len2 - (uint)len2 / 65521u * 65521u;
		uint sum1 = adler1 & 0xFFFFu;
		uint product = sum1 * remainder;
		uint low = (adler2 & 0xFFFFu) + sum1 + 65520;
		uint high = (adler1 >> 16) - product / 65521u * 65521u + (adler2 >> 16) - remainder + product + 65521;
		if (low > 65521)
		{
			low -= 65521u;
			if (low > 65521)
			{
				low -= 65521u;
			}
		}
		if (high > 131042)
		{
			high -= 131042u;
		}
		if (high > 65521)
		{
			high -= 65521u;
		}
		return (high << 16) | low;
	}

	internal unsafe static int compress(byte* dest, uint* destLen, byte* source, uint sourceLen)
	{
		return compress2(dest, destLen, source, sourceLen, -1);
	}

	internal static uint compressBound(uint sourceLen)
	{
		// For 65536 bytes the bound is 65536 + 4 + 16 + 11 = 65567.
		return sourceLen + (sourceLen >> 14) + (sourceLen >> 12) + 11;
	}

	internal unsafe static uint crc32(uint crc, byte* buf, uint len)
	{
		// A null buffer returns 0, the initial CRC value; otherwise afs does the work.
		if (buf == null)
		{
			return 0u;
		}
		return afs(crc, buf, len);
	}

	internal unsafe static uint Gf2MatrixTimes(uint* mat, uint vec)
	{
		// Multiplies a 32-row matrix over GF(2) by vec: each set bit n of vec XORs row n into the
		// result, so vec = 5 gives mat[0] ^ mat[2].
		uint sum = 0u;
		if (vec != 0)
		{
			do
			{
				if ((vec & 1) != 0)
				{
					sum ^= (uint)(*(int*)mat);
				}
				vec >>= 1;
				mat = (uint*)((nint)mat + 4);
			}
			while (vec != 0);
		}
		return sum;
	}

	internal unsafe static void Gf2MatrixSquare(uint* square, uint* mat)
	{
		uint* target = square;
		// Square row n is mat applied to mat's own row n; the byte offset between the arrays lets
		// target + offset read mat[n] while target walks square. Both must hold 32 entries and
		// must not overlap, or rows would be read after being overwritten.
		int offset = (int)((nint)mat - (nint)square);
		int remaining = 32;
		do
		{
			uint vector = (uint)(*(int*)(offset + (nint)target));
			uint* row = mat;
			uint sum = 0u;
			if (vector != 0)
			{
				do
				{
					if ((vector & 1) != 0)
					{
						sum ^= (uint)(*(int*)row);
					}
					vector >>= 1;
					row = (uint*)((nint)row + 4);
				}
				while (vector != 0);
			}
			*(int*)target = (int)sum;
			target = (uint*)((nint)target + 4);
			remaining--;
		}
		while (remaining > 0);
	}

	internal unsafe static int deflateInit_(z_stream_s* strm, int level, sbyte* version, int stream_size)
	{
		// Delegates with method 8, window bits 15, memory level 8 and strategy 0.
		return deflateInit2_(strm, level, 8, 15, 8, 0, version, stream_size);
	}

	internal unsafe static int deflateReset(z_stream_s* strm)
	{
		if (strm != null)
		{
			// The word at +28 is the internal state pointer; reset proceeds only when it and the
			// words at +32 and +36 are nonzero, otherwise -2 is returned.
			uint stateAddress = (uint)(*(int*)((nint)strm + 28));
			if (stateAddress != 0 && *(int*)((nint)strm + 32) != 0 && *(int*)((nint)strm + 36) != 0)
			{
				*(int*)((nint)strm + 20) = 0;
				*(int*)((nint)strm + 8) = 0;
				*(int*)((nint)strm + 24) = 0;
				*(int*)((nint)strm + 44) = 2;
				internal_state* state = (internal_state*)stateAddress;
				*(int*)((nint)state + 20) = 0;
				*(int*)((nint)state + 16) = *(int*)((nint)state + 8);
				int wrap = *(int*)((nint)state + 24);
				// A negative wrap is made positive; wrap 0 then gives status 113 and others 42,
				// and the stream word at +48 gets 0 for wrap 2 and 1 otherwise, the same values
				// crc32 and adler32 return for a null buffer.
				if (wrap < 0)
				{
					*(int*)((nint)state + 24) = -wrap;
				}
				int currentWrap = *(int*)((nint)state + 24);
				int status;
				if (currentWrap == 0)
				{
					status = 113;
				}
				else
				{
					status = 42;
				}
				*(int*)((nint)state + 4) = status;
				int adlerFlag;
				if (currentWrap != 2)
				{
					adlerFlag = 1;
				}
				else
				{
					adlerFlag = 0;
				}
				*(int*)((nint)strm + 48) = adlerFlag;
				*(int*)((nint)state + 40) = 0;
				_tr_init(state);
				afz(state);
				return 0;
			}
		}
		return -2;
	}

	internal unsafe static int deflateTune(z_stream_s* strm, int good_length, int max_lazy, int nice_length, int max_chain)
	{
		if (strm != null)
		{
			// Writes tuning values at state offsets LongestMatch reads: +124 is its chain limit,
			// +144 its nice-match length and +140 the best length at which it quarters the chain.
			uint state = (uint)(*(int*)((nint)strm + 28));
			if (state != 0)
			{
				*(int*)((nint)state + 140) = good_length;
				*(int*)((nint)state + 128) = max_lazy;
				*(int*)((nint)state + 144) = nice_length;
				*(int*)((nint)state + 124) = max_chain;
				return 0;
			}
		}
		return -2;
	}

	internal unsafe static uint deflateBound(z_stream_s* strm, uint sourceLen)
	{
		// The general bound adds ceil(n/64) + ceil(n/8) + 11; when both state words at +48 and +80
		// equal 15 the tighter compressBound formula is used. For n = 1000 that is 1152 general
		// versus 1011 tight.
		uint bound = sourceLen + (sourceLen + 63 >> 6) + (sourceLen + 7 >> 3) + 11;
		if (strm != null)
		{
			uint state = (uint)(*(int*)((nint)strm + 28));
			if (state != 0)
			{
				if (*(int*)((nint)state + 48) == 15 && *(int*)((nint)state + 80) == 15)
				{
					return sourceLen + (sourceLen >> 14) + (sourceLen >> 12) + 11;
				}
				return bound;
			}
		}
		return bound;
	}

	internal unsafe static uint LongestMatch(internal_state* s, uint cur_match)
	{
		int strStart = *(int*)((nint)s + 108);
		int window = *(int*)((nint)s + 56);
		byte* scan = (byte*)(strStart + (nint)window);
		int bestLength = *(int*)((nint)s + 120);
		uint chainLength = (uint)(*(int*)((nint)s + 124));
		int niceMatch = *(int*)((nint)s + 144);
		uint windowSize = (uint)(*(int*)((nint)s + 44));
		uint limit;
		// Candidates at or below limit are too far back: with windowSize 32768 and strStart 40000,
		// limit is 40000 - 32768 + 262 = 7494.
		if ((uint)strStart > windowSize - 262)
		{
			limit = (uint)strStart - windowSize + 262;
		}
		else
		{
			limit = 0u;
		}
		ushort* prev = (ushort*)(*(int*)((nint)s + 64));
		uint windowMask = (uint)(*(int*)((nint)s + 52));
		byte* strEnd = (byte*)(strStart + window + 258);
		byte scanEnd1 = scan[bestLength - 1];
		byte scanEnd = scan[bestLength];
		// Once the current best reaches the +140 threshold the chain budget is quartered, and
		// niceMatch is capped at the lookahead so the search never aims past the available input.
		if ((uint)bestLength >= (uint)(*(int*)((nint)s + 140)))
		{
			chainLength = chainLength >> 2;
		}
		uint lookahead = (uint)(*(int*)((nint)s + 116));
		if ((uint)niceMatch > lookahead)
		{
			niceMatch = (int)lookahead;
		}
		do
		{
			byte* match = (byte*)(window + (nint)(int)cur_match);
			// The cheap checks compare the bytes at the current best length first, since a
			// candidate differing there cannot beat it, then the first two bytes.
			if (match[bestLength] == scanEnd && match[bestLength - 1] == scanEnd1 && *match == *scan && match[1] == scan[1])
			{
				scan += 2;
				match += 2;
				do
				{
					scan++;
					match++;
					if (*scan != *match)
					{
						break;
					}
					scan++;
					match++;
					if (*scan != *match)
					{
						break;
					}
					scan++;
					match++;
					if (*scan != *match)
					{
						break;
					}
					scan++;
					match++;
					if (*scan != *match)
					{
						break;
					}
					scan++;
					match++;
					if (*scan != *match)
					{
						break;
					}
					scan++;
					match++;
					if (*scan != *match)
					{
						break;
					}
					scan++;
					match++;
					if (*scan != *match)
					{
						break;
					}
					scan++;
					match++;
				}
				while (*scan == *match && scan < strEnd);
				// scan stopped past the last equal byte or at strEnd, so length is the matched run
				// capped at 258; scan is then rewound to the string start for the next candidate.
				int length = (int)(scan - strEnd + 258);
				scan = strEnd - 258;
				if (length > bestLength)
				{
					*(int*)((nint)s + 112) = (int)cur_match;
					bestLength = length;
					if (length >= niceMatch)
					{
						break;
					}
					scanEnd1 = scan[length - 1];
					scanEnd = scan[length];
				}
			}
			// prev links each position to the previous one in the same hash chain; the walk ends
			// at limit or when the chain budget runs out.
			cur_match = prev[windowMask & cur_match];
		}
		while (cur_match > limit && 0 != --chainLength);
		// The result is capped at the lookahead, since a match cannot extend past the available
		// input.
		if ((uint)bestLength <= lookahead)
		{
			return (uint)bestLength;
		}
		return lookahead;
	}

	internal unsafe static uint LongestMatchFast(internal_state* s, uint cur_match)
	{
		int window = *(int*)((nint)s + 56);
		byte* scan = (byte*)(window + *(int*)((nint)s + 108));
		byte* strEnd = scan + 258;
		byte* match = (byte*)(window + (int)cur_match);
		if (*match == *scan && match[1] == scan[1])
		{
			scan += 2;
			match += 2;
			do
			{
				scan++;
				match++;
				if (*scan != *match)
				{
					break;
				}
				scan++;
				match++;
				if (*scan != *match)
				{
					break;
				}
				scan++;
				match++;
				if (*scan != *match)
				{
					break;
				}
				scan++;
				match++;
				if (*scan != *match)
				{
					break;
				}
				scan++;
				match++;
				if (*scan != *match)
				{
					break;
				}
				scan++;
				match++;
				if (*scan != *match)
				{
					break;
				}
				scan++;
				match++;
				if (*scan != *match)
				{
					break;
				}
				scan++;
				match++;
			}
			while (*scan == *match && scan < strEnd);
			// A run shorter than 3, like a mismatch in the first two bytes, returns 2; otherwise
			// the match start is stored at +112 and the length capped at the lookahead.
			int length = (int)((nint)scan - (nint)strEnd + 258);
			if (length < 3)
			{
				return 2u;
			}
			*(int*)((nint)s + 112) = (int)cur_match;
			uint lookahead = (uint)(*(int*)((nint)s + 116));
			int result = (((uint)length <= lookahead) ? length : ((int)lookahead));
			return (uint)result;
		}
		return 2u;
	}

	internal static sbyte ByteToHex(sbyte Value)
	{
		// Maps 0 to 9 onto '0' to '9' via +48 and 10 to 15 onto 'A' to 'F' via +55; 11 becomes 66,
		// 'B'.
		if (Value < 10)
		{
			return (sbyte)(Value + 48);
		}
		return (sbyte)(Value + 55);
	}

	internal unsafe static int inflateReset(z_stream_s* strm)
	{
		if (strm != null)
		{
			uint state = (uint)(*(int*)((nint)strm + 28));
			if (state != 0)
			{
				*(int*)((nint)state + 28) = 0;
				*(int*)((nint)strm + 20) = 0;
				*(int*)((nint)strm + 8) = 0;
				*(int*)((nint)strm + 24) = 0;
				*(int*)((nint)strm + 48) = 1;
				*(int*)state = 0;
				*(int*)((nint)state + 4) = 0;
				*(int*)((nint)state + 12) = 0;
				*(int*)((nint)state + 20) = 32768;
				*(int*)((nint)state + 32) = 0;
				*(int*)((nint)state + 40) = 0;
				*(int*)((nint)state + 44) = 0;
				*(int*)((nint)state + 48) = 0;
				*(int*)((nint)state + 56) = 0;
				*(int*)((nint)state + 60) = 0;
				// The code pointers at +76, +80 and +108 all point 1328 bytes into the state
				// block; the stream word at +48 was set to 1, the value adler32 returns for a null
				// buffer.
				int codes = (int)((nint)state + 1328L);
				*(int*)((nint)state + 108) = codes;
				*(int*)((nint)state + 80) = codes;
				*(int*)((nint)state + 76) = codes;
				return 0;
			}
		}
		return -2;
	}

	internal unsafe static int inflatePrime(z_stream_s* strm, int bits, int value)
	{
		if (strm != null)
		{
			uint state = (uint)(*(int*)((nint)strm + 28));
			if (state != 0)
			{
				// Accepts at most 16 bits and only if the bit count at +60 stays within 32. The
				// value is masked and placed above held bits: with 5 held, bits = 3 and value 13
				// add 5 << 5 = 160, and the count becomes 8.
				if (bits <= 16)
				{
					uint bitCount = (uint)(*(int*)((nint)state + 60));
					uint newBitCount = (uint)bits + bitCount;
					if (newBitCount <= 32)
					{
						*(int*)((nint)state + 56) += ((1 << bits) - 1 & value) << (int)bitCount;
						*(int*)((nint)state + 60) = (int)newBitCount;
						return 0;
					}
				}
				return -2;
			}
		}
		return -2;
	}

	internal unsafe static int inflateInit_(z_stream_s* strm, sbyte* version, int stream_size)
	{
		return inflateInit2_(strm, 15, version, stream_size);
	}

	internal unsafe static int inflateGetHeader(z_stream_s* strm, gz_header_s* head)
	{
		if (strm != null)
		{
			uint state = (uint)(*(int*)((nint)strm + 28));
			if (state != 0)
			{
				// Requires bit value 2 in the state word at +8; then the header pointer is stored
				// at +32 and the header's word at +48 cleared.
				if ((*(int*)((nint)state + 8) & 2) == 0)
				{
					return -2;
				}
				*(int*)((nint)state + 32) = (int)(nint)head;
				*(int*)((nint)head + 48) = 0;
				return 0;
			}
		}
		return -2;
	}

	internal unsafe static uint SyncSearch(uint* have, byte* buf, uint len)
	{
		// Scans for bytes 00 00 FF FF; *have carries the matched count across calls and the return
		// value is bytes consumed. A zero seen while expecting FF sets got to 4 - got, so got 3
		// drops to 1 and got 2 stays 2, keeping zeros that can still start the pattern.
		uint got = (uint)(*(int*)have);
		uint next = 0u;
		if (0 < len)
		{
			while (got < 4)
			{
				int expectedByte;
				if (got >= 2)
				{
					expectedByte = 255;
				}
				else
				{
					expectedByte = 0;
				}
				byte current;
				int expected = expectedByte;
				current = *(buf + (int)next);
				if (current == expected)
				{
					got++;
				}
				else if (current != 0)
				{
					got = 0u;
				}
				else
				{
					got = 4 - got;
				}
				if (++next >= len)
				{
					break;
				}
			}
		}
		*(int*)have = (int)got;
		return next;
	}

	internal unsafe static int inflateSyncPoint(z_stream_s* strm)
	{
		if (strm != null)
		{
			uint state = (uint)(*(int*)((nint)strm + 28));
			if (state != 0)
			{
				int result;
				// Returns 1 when the mode word at offset 0 is 13 and no bits are held at +60, 0
				// otherwise, and -2 without a state.
				if (*(int*)state == 13 && *(int*)((nint)state + 60) == 0)
				{
					result = 1;
				}
				else
				{
					result = 0;
				}
				return result;
			}
		}
		return -2;
	}

	internal unsafe static char* wcschr(char* _Str, [MarshalAs(UnmanagedType.U2)] char _Ch)
	{
		return aii(_Str, _Ch);
	}

	internal unsafe static char* wcsrchr(char* _Str, [MarshalAs(UnmanagedType.U2)] char _Ch)
	{
		return aij(_Str, _Ch);
	}

	internal unsafe static int CreateDirectory(char* lpPathName, _SECURITY_ATTRIBUTES* lpSecurityAttributes)
	{
		return CreateDirectoryW(lpPathName, lpSecurityAttributes);
	}

	internal unsafe static int DsSetServiceParameters(char* ServiceName, DS_SERVICE_PARAMETERS_LIST* ServiceParametersList)
	{
		DS_SERVICE_PARAMETERS_LIST* entry = null;
		uint index = 0u;
		// The first word is the entry count and 16-byte entries start 4 bytes in; entry points 8
		// bytes into the current entry, so it reads fields at -8, -4, 0 and +4. The first failing
		// entry returns 0 with earlier entries already applied; an empty list returns 1.
		if (0 < (uint)(*(int*)ServiceParametersList))
		{
			entry = (DS_SERVICE_PARAMETERS_LIST*)((nint)ServiceParametersList + 12);
			do
			{
				if (DsSetInstalledServiceParameter(ServiceName, *(int*)((nint)entry - 8), (uint)(*(int*)((nint)entry - 4)), *(int*)entry, (uint)(*(int*)((nint)entry + 4))) == 0)
				{
					return 0;
				}
				index++;
				entry = (DS_SERVICE_PARAMETERS_LIST*)((nint)entry + 16);
			}
			while (index < (uint)(*(int*)ServiceParametersList));
		}
		return 1;
	}

	internal unsafe static int DsGetDriverStatus(char* ServiceName, int* ServiceInstalled, uint* FileVersionHigh, uint* FileVersionLow, uint* InstallationCounter, _SERVICE_STATUS* ServiceStatus)
	{
		// Passes a null guid; the Ex variant passes a null installation counter instead.
		return DsiGetDriverStatus(ServiceName, null, ServiceInstalled, FileVersionHigh, FileVersionLow, InstallationCounter, ServiceStatus);
	}

	internal unsafe static int DsGetDriverStatusEx(char* ServiceName, sbyte* Guid, int* ServiceInstalled, uint* FileVersionHigh, uint* FileVersionLow, _SERVICE_STATUS* ServiceStatus)
	{
		// A null or empty guid string sets last error 87 and returns 0 without querying the driver
		// status.
		if (Guid != null)
		{
			sbyte* end = Guid;
			if (*Guid != 0)
			{
				do
				{
					end++;
				}
				while (*end != 0);
			}
			if ((nint)end - (nint)Guid != 0)
			{
				return DsiGetDriverStatus(ServiceName, Guid, ServiceInstalled, FileVersionHigh, FileVersionLow, null, ServiceStatus);
			}
		}
		SetLastError(87u);
		return 0;
	}

	internal unsafe static int DsGetInfDeviceServiceName(char* InfName, char* Buffer, uint BufferSize, uint* RequiredSize)
	{
		// Asks only for the service name into Buffer; every other selector and output is passed as
		// zero.
		return DsGetInfDeviceServiceParameters(InfName, 0, 0, 0, Buffer, BufferSize, RequiredSize, 0, 0u, 0);
	}
}
