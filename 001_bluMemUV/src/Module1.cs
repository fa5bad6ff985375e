/*
 * Provides startup and shutdown bookkeeping for a module that mixes managed and native code,
 * declarations for native card-memory, C runtime and Win32 routines, and small helpers for hex
 * text, bounded string copies, COM string and variant holders, and file version resources.
 * Initialize records a failure message in a string handle, counts the domain, then runs
 * InitializeCore; if that throws, Cleanup undoes the count and a module-load exception carries the
 * message of the stage that failed. DomainUnload later reverses the work once per domain, and the
 * last domain out also tears down the default domain. The static flags, counters and lock
 * reference count are shared by all of these paths.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Runtime.InteropServices;
using System.Security;
using System.Text;
using System.Threading;

internal partial class Module1
{
	/// <summary>
	/// Set to 1 by DomainUnload through Interlocked.Exchange, so the unload body runs at most once;
	/// ClearUninitialized puts it back to 0. FixedAddressValueType keeps each of these statics at
	/// one address, so native pointers to them stay valid.
	/// </summary>
	[FixedAddressValueType]
	internal static int uninitialized;

	/// <summary>
	/// Each Progress field is reset to NotStarted by its Clear method.
	/// </summary>
	[FixedAddressValueType]
	internal static Progress perAppDomainProgress;

	[FixedAddressValueType]
	internal static bool isDefaultDomain;

	[FixedAddressValueType]
	internal static Progress nativeProgress;

	/// <summary>
	/// DomainUnload does nothing while this is 0, so a domain that never finished initializing is
	/// not torn down.
	/// </summary>
	[FixedAddressValueType]
	internal static int initialized;

	[FixedAddressValueType]
	internal static Progress vtablesProgress;

	[FixedAddressValueType]
	internal static Progress perProcessProgress;

	/// <summary>
	/// Capacity of the per-domain exit list in entries; _initatexit_app_domain sets it to 32 to
	/// match its 128-byte allocation.
	/// </summary>
	[FixedAddressValueType]
	internal static uint __exit_list_size_app_domain;

	/// <summary>
	/// Holds the start of the per-domain exit list as returned by _encode_pointer, not as a raw
	/// address; begin equal to end means the list is empty.
	/// </summary>
	[FixedAddressValueType]
	internal static unsafe delegate*<void>* __onexitbegin_app_domain;

	[FixedAddressValueType]
	internal static unsafe delegate*<void>* __onexitend_app_domain;

	/// <summary>
	/// Raw form of the GCHandle for the lock object; null means GetLockHandle has no handle to
	/// return.
	/// </summary>
	[FixedAddressValueType]
	internal static unsafe void* lockHandle;

	/// <summary>
	/// Counts AddLockRef calls not yet matched by RemoveLockRef or ReleaseLock; when it drops to 0
	/// the lock is destroyed.
	/// </summary>
	[FixedAddressValueType]
	internal static int lockRefCount;

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* GetCurrentContext();

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void ExitWithMessage(int p0);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void __security_init_cookie();

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void Sleep(uint dwMilliseconds);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void ThrowModuleLoadException(string errorMessage, System.Exception innerException);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void ThrowModuleLoadException(string errorMessage);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void TerminateModule();

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void ThrowNestedModuleLoadException(System.Exception innerException, System.Exception nestedException);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void RegisterModuleUninitializer(System.EventHandler handler);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void _cexit();

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* _encode_pointer(void* ptr);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* _decode_pointer(void* ptr);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* _encoded_null();

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern void terminate();

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int __FrameUnwindFilter(ExceptionRecord* p0);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe uint GetSystemDirectoryA(sbyte* lpBuffer, uint uSize);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern int isdigit(int c);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern int isxdigit(int c);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern int toupper(int c);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int wcstombs_s(uint* pReturnValue, sbyte* mbstr, uint sizeInBytes, char* wcstr, uint count);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe uint strlen(sbyte* str);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* AllocateMemory(uint size);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int VariantCopy(NativeVariant* pvargDest, NativeVariant* pvargSrc);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe char* SysAllocStringByteLen(sbyte* psz, uint len);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe uint SysStringByteLen(char* bstr);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void DeleteCriticalSection(CriticalSection* lpCriticalSection);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int strcat_s(sbyte* strDestination, uint numberOfElements, sbyte* strSource);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int strcpy_s(sbyte* strDestination, uint numberOfElements, sbyte* strSource);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void _CxxThrowException(void* pExceptionObject, ThrowInfo* pThrowInfo);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* malloc(uint size);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void ReleaseMemory(void* memory);

	/// <summary>
	/// Card-memory entry points implemented natively. A card handle is a uint: sbluMemInizialize
	/// writes it through hCard, the other calls take it by value, and sbluMemFinalize takes its
	/// address. Each returns an int status.
	/// </summary>
	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int sbluMemChangePin(uint hCard, byte* pin, byte* newPin, uint* retry);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern int sbluMemCardReset(uint hCard);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int sbluMemWrite(uint hCard, int offset, byte* buffer, int length);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int sbluMemVerifyPin(uint hCard, byte* pin, uint* retry);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int sbluMemRead(uint hCard, int offset, int length, byte* buffer, int* readLength);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int sbluMemFinalize(uint* hCard);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int sbluMemInizialize(uint hContext, uint* hCard, sbyte* readerName, byte* atr, int* atrLength);

	[MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int sbluMemGetActiveReaders(sbyte* readers, int* length);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int InterlockedDecrement(int* addend);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* LocalFree(void* hMem);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void free(void* memblock);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe uint FormatMessageA(uint dwFlags, void* lpSource, uint dwMessageId, uint dwLanguageId, sbyte* lpBuffer, uint nSize, sbyte** Arguments);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe uint VerLanguageNameA(uint wLang, sbyte* szLang, uint cchLang);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe sbyte* lstrcpynA(sbyte* lpString1, sbyte* lpString2, int iMaxLength);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* memcpy(void* dest, void* src, uint count);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int VerQueryValueA(void* pBlock, sbyte* lpSubBlock, void** lplpBuffer, uint* puLen);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int GetFileVersionInfoA(sbyte* lptstrFilename, uint dwHandle, uint dwLen, void* lpData);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe uint GetFileVersionInfoSizeA(sbyte* lptstrFilename, uint* lpdwHandle);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int IsBadWritePtr(void* lp, uint ucb);

	[DllImport("", CallingConvention = CallingConvention.StdCall, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe int IsBadReadPtr(void* lp, uint ucb);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void @delete(void* ptr);

	[DllImport("", CallingConvention = CallingConvention.Cdecl, EntryPoint = "", SetLastError = true)]
	[MethodImpl(MethodImplOptions.Unmanaged)]
	[SuppressUnmanagedCodeSecurity]
	public static extern unsafe void* memset(void* dest, int c, uint count);

	/// <summary>
	/// uint.MaxValue in __native_dllmain_reason means no DllMain call is in progress; any other
	/// value means one is.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsInDllMain()
	{
		bool result;
		if (__native_dllmain_reason != uint.MaxValue)
		{
			result = true;
		}
		else
		{
			result = false;
		}
		return result;
	}

	/// <summary>
	/// Reason value 1 marks process attach and 0 marks process detach, as the next two checks show.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsInProcessAttach()
	{
		return __native_dllmain_reason == 1;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsInProcessDetach()
	{
		return __native_dllmain_reason == 0;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsInVcclrit()
	{
		bool result;
		if (__native_vcclrit_reason != uint.MaxValue)
		{
			result = true;
		}
		else
		{
			result = false;
		}
		return result;
	}

	/// <summary>
	/// Returns true in three cases: no DllMain call is under way, a vcclrit reason is set, or the
	/// DllMain reason is neither 1 nor 0. Only a plain attach or detach with no vcclrit reason
	/// gives false.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsSafeForManagedCode()
	{
		int result;
		if ((uint)__native_dllmain_reason == uint.MaxValue)
		{
			result = 1;
		}
		else if ((uint)__native_vcclrit_reason != uint.MaxValue)
		{
			result = 1;
		}
		else
		{
			// Reached only inside DllMain with no vcclrit reason; attach (1) and detach (0) yield
			// 0, any other reason yields 1.
			result = ((__native_dllmain_reason != 1 && __native_dllmain_reason != 0) ? 1 : 0);
		}
		return (byte)result != 0;
	}

	internal unsafe static int DoNothing(void* cookie)
	{
		GC.KeepAlive(2147483647);
		return 0;
	}

	/// <summary>
	/// True when per-process work is present but not yet done for the default domain, or when
	/// native work is present, not done, and native startup is still Uninitialized.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NeedsInitialization()
	{
		return (HasPerProcess() && !defaultDomainPerProcessInitialized) || (HasNative() && !defaultDomainNativeInitialized && __native_startup_state == NativeStartupState.Uninitialized);
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool NeedsUninitialization()
	{
		return defaultDomainEntered;
	}

	internal static void ClearInitialized()
	{
		initialized = 0;
	}

	internal static void ClearUninitialized()
	{
		uninitialized = 0;
	}

	internal static void ClearIsDefaultDomain()
	{
		isDefaultDomain = false;
	}

	internal static void ClearVtablesProgress()
	{
		vtablesProgress = Progress.NotStarted;
	}

	internal static void ClearNativeProgress()
	{
		nativeProgress = Progress.NotStarted;
	}

	internal static void ClearPerProcessProgress()
	{
		perProcessProgress = Progress.NotStarted;
	}

	internal static void ClearPerAppDomainProgress()
	{
		perAppDomainProgress = Progress.NotStarted;
	}

	internal unsafe static void InitializeDefaultAppDomain(LanguageSupport* h)
	{
		// The message is stored before the call, so if InitializeDefaultDomain throws,
		// Initialize's handler reads this text through GetStringHandle.
		SetStringHandle((StringHandle*)(void*)h, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
		InitializeDefaultDomain();
	}

	[DebuggerStepThrough]
	internal unsafe static void RegisterUnloadEvents(LanguageSupport* h)
	{
		SetStringHandle((StringHandle*)(void*)h, "The C++ module failed to load during registration for the unload events.\n");
		// Hooks DomainUnload so teardown runs when the domain goes away; the message above is
		// reported if registration fails.
		RegisterModuleUninitializer(new EventHandler(DomainUnload));
	}

	internal static void UninitializeAppDomain()
	{
		_app_exit_callback();
	}

	/// <summary>
	/// Runs the process exit callbacks first, then clears the default-domain flags. The C runtime
	/// is shut down with _cexit only when native startup was done from the constructor, and the
	/// startup state is set back to Uninitialized so NeedsInitialization can report true again.
	/// </summary>
	internal unsafe static int UninitializeDefaultDomainCallback(void* cookie)
	{
		_exit_callback();
		defaultDomainPerProcessInitialized = false;
		if (defaultDomainNativeFromConstructor)
		{
			_cexit();
			__native_startup_state = NativeStartupState.Uninitialized;
			defaultDomainNativeFromConstructor = false;
		}
		defaultDomainNativeInitialized = false;
		return 0;
	}

	[PrePrepareMethod]
	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	internal static void DomainUnload(object source, EventArgs arguments)
	{
		// Both tests are needed: initialized must be set, and Interlocked.Exchange returns the old
		// value, so only the first call that swaps 0 to 1 gets in even when several threads race.
		if (initialized != 0 && Interlocked.Exchange(ref uninitialized, 1) == 0)
		{
			// The decrement happens before the exit callbacks, so the domain that brings
			// domainCount to 0 knows it is the last and also tears down the default domain.
			bool lastDomain = Interlocked.Decrement(ref domainCount) == 0;
			_app_exit_callback();
			if (lastDomain)
			{
				UninitializeDefaultDomain();
			}
		}
	}

	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	[DebuggerStepThrough]
	internal unsafe static void Cleanup(LanguageSupport* h, System.Exception innerException)
	{
		// Called only from Initialize's handlers, after domainCount was incremented. It applies
		// the same decrement-then-uninitialize order as DomainUnload.
		try
		{
			bool lastDomain = Interlocked.Decrement(ref domainCount) == 0;
			UninitializeAppDomain();
			if (lastDomain)
			{
				UninitializeDefaultDomain();
			}
		}
		catch (System.Exception ex)
		{
			// An exception during cleanup is reported together with the original failure instead
			// of replacing it; a non-Exception throw passes null as the nested part.
			ThrowNestedModuleLoadException(innerException, ex);
		}
		catch
		{
			ThrowNestedModuleLoadException(innerException, null);
		}
	}

	[ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
	[DebuggerStepThrough]
	internal unsafe static void Initialize(LanguageSupport* h)
	{
		// domainCounted records whether domainCount was incremented, so Cleanup only undoes an
		// increment that actually happened.
		bool domainCounted = false;
		// Prepares the constrained region so the handlers below can run without failing partway
		// through for lack of resources.
		RuntimeHelpers.PrepareConstrainedRegions();
		try
		{
			SetStringHandle((StringHandle*)(void*)h, "The C++ module failed to load.\n");
			RuntimeHelpers.PrepareConstrainedRegions();
			try
			{
			}
			finally
			{
				// Both steps sit in a finally block, so the increment and the flag are set
				// together and a thread abort cannot fall between them.
				Interlocked.Increment(ref domainCount);
				domainCounted = true;
			}
			// Runs only after the count is taken, so a failure here always reaches Cleanup with
			// domainCounted true.
			InitializeCore(h);
		}
		catch (System.Exception ex)
		{
			if (domainCounted)
			{
				Cleanup(h, ex);
			}
			// GetStringHandle returns whichever message the last SetStringHandle stored, naming
			// the stage that failed.
			ThrowModuleLoadException(GetStringHandle((StringHandle*)(void*)h), ex);
		}
		catch
		{
			if (domainCounted)
			{
				Cleanup(h, null);
			}
			ThrowModuleLoadException(GetStringHandle((StringHandle*)(void*)h), null);
		}
	}

	internal unsafe static LanguageSupport* ConstructLanguageSupport(LanguageSupport* h)
	{
		AllocateStringHandle((StringHandle*)(void*)h);
		return h;
	}

	internal unsafe static void DestroyLanguageSupport(LanguageSupport* h)
	{
		FreeStringHandle((StringHandle*)(void*)h);
	}

	[DebuggerStepThrough]
	internal unsafe static StringHandle* AllocateStringHandle(StringHandle* h)
	{
		// Allocates an empty handle and keeps it as a 32-bit value in the first int of the
		// structure; SetStringHandle later fills its target.
		IntPtr value = (IntPtr)GCHandle.Alloc(null);
		*(int*)h = value.ToInt32();
		return h;
	}

	[DebuggerStepThrough]
	internal unsafe static void FreeStringHandle(StringHandle* h)
	{
		IntPtr value = new IntPtr(*(int*)h);
		GCHandle gCHandle = (GCHandle)value;
		// Frees the handle, then zeroes the slot so the stale value is not read again.
		gCHandle.Free();
		*(int*)h = 0;
	}

	[DebuggerStepThrough]
	internal unsafe static StringHandle* SetStringHandle(StringHandle* h, string value)
	{
		IntPtr value2 = new IntPtr(*(int*)h);
		GCHandle gCHandle = (GCHandle)value2;
		// Only the target changes; the handle in the slot stays the same, so messages can be
		// replaced many times without new allocations.
		gCHandle.Target = value;
		return h;
	}

	internal unsafe static string GetStringHandle(StringHandle* h)
	{
		IntPtr value = new IntPtr(*(int*)h);
		GCHandle gCHandle = (GCHandle)value;
		return (string)gCHandle.Target;
	}

	[DebuggerStepThrough]
	internal unsafe static ValueType GetLockHandle()
	{
		// Rebuilds the GCHandle from the raw pointer and returns it boxed, or null when no handle
		// was stored.
		if (lockHandle != null)
		{
			return GCHandle.FromIntPtr(new IntPtr(lockHandle));
		}
		return null;
	}

	[DebuggerStepThrough]
	internal unsafe static void ConstructLock(object value)
	{
		lockHandle = null;
		SetLock(value);
	}

	[DebuggerStepThrough]
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsLockInitialized()
	{
		return GetLock() != null;
	}

	[DebuggerStepThrough]
	internal unsafe static void AddLockRef()
	{
		// On first use a fresh lock object is created and the count restarts at 0, so the
		// increment below leaves it at 1.
		if (!IsLockInitialized())
		{
			object value = new object();
			lockHandle = null;
			SetLock(value);
			lockRefCount = 0;
		}
		lockRefCount++;
	}

	[DebuggerStepThrough]
	internal static void RemoveLockRef()
	{
		// The caller must pair this with an earlier AddLockRef; the lock is destroyed only when
		// the last reference is released.
		lockRefCount--;
		if (lockRefCount == 0)
		{
			DestructLock();
		}
	}

	[DebuggerStepThrough]
	internal static void EnterLock()
	{
		Monitor.Enter(GetLock());
	}

	[DebuggerStepThrough]
	internal static void ExitLock()
	{
		Monitor.Exit(GetLock());
	}

	[DebuggerStepThrough]
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool TryEnterLock()
	{
		// Enters the lock only if it exists and reports whether it did, so callers can skip
		// TryExitLock when this returned false.
		bool result = false;
		if (IsLockInitialized())
		{
			Monitor.Enter(GetLock());
			result = true;
		}
		return result;
	}

	[DebuggerStepThrough]
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool TryExitLock()
	{
		bool result = false;
		if (IsLockInitialized())
		{
			Monitor.Exit(GetLock());
			result = true;
		}
		return result;
	}

	[DebuggerStepThrough]
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool InitializeLock()
	{
		// Adds a reference, creating the lock if needed, and reports whether a lock now exists.
		AddLockRef();
		return IsLockInitialized();
	}

	[DebuggerStepThrough]
	internal static void ReleaseLock()
	{
		// Same steps as RemoveLockRef.
		lockRefCount--;
		if (lockRefCount == 0)
		{
			DestructLock();
		}
	}

	[DebuggerStepThrough]
	internal unsafe static int _initatexit_m()
	{
		bool flag = true;
		int result = 0;
		if (InitializeLock() == flag)
		{
			// 128 bytes gives 32 slots of 4-byte function pointers, matching the size of 32 set
			// below.
			IntPtr exitList = Marshal.AllocHGlobal(128);
			// The list start is stored encoded; code reading it must pass it through
			// _decode_pointer first.
			__onexitbegin_m = (delegate*<void>*)_encode_pointer((void*)exitList);
			// Begin equal to end marks an empty list; entries are added by moving the end.
			__onexitend_m = __onexitbegin_m;
			__exit_list_size_m = 32u;
			result = 1;
		}
		return result;
	}

	[DebuggerStepThrough]
	internal unsafe static int _initatexit_app_domain()
	{
		bool flag = true;
		if (InitializeLock() == flag)
		{
			IntPtr exitList = Marshal.AllocHGlobal(128);
			__onexitbegin_app_domain = (delegate*<void>*)_encode_pointer((void*)exitList);
			__onexitend_app_domain = __onexitbegin_app_domain;
			__exit_list_size_app_domain = 32u;
		}
		// Returns 1 even when the lock could not be set up and no list was allocated, unlike
		// _initatexit_m, which returns 0 in that case.
		return 1;
	}

	[DebuggerStepThrough]
	internal unsafe static ModuleHandle GetThisModuleHandle()
	{
		return typeof(ThisModule).Module.ModuleHandle;
	}

	[DebuggerStepThrough]
	internal unsafe static delegate*<void*> ResolveFunctionPointer(delegate*<void*> methodToken)
	{
		ModuleHandle moduleHandle = GetThisModuleHandle();
		// The pointer value is treated as a metadata method token of this module and resolved to
		// the method's native entry point.
		RuntimeMethodHandle runtimeMethodHandle = moduleHandle.ResolveMethodHandle((int)(void*)methodToken);
		IntPtr functionPointer = runtimeMethodHandle.GetFunctionPointer();
		return (delegate*<void*>)(void*)functionPointer;
	}

	internal unsafe static ThisModule.ErrorCode* SetErrorCode(ThisModule.ErrorCode* h, int hr)
	{
		*(int*)h = hr;
		return h;
	}

	internal unsafe static int DestroyCriticalSection(CriticalSectionWrapper* h)
	{
		DeleteCriticalSection((CriticalSection*)(void*)h);
		return 0;
	}

	[SpecialName]
	internal unsafe static ComPointer* AssignComPointer(ComPointer* h, ComPointer* lp)
	{
		SetComPointer((ComPointerBase*)(void*)h, *(int*)lp);
		return h;
	}

	[SpecialName]
	internal unsafe static AtlComPointer* AssignAtlComPointer(AtlComPointer* h, AtlComPointer* lp)
	{
		AssignInterface((ComPointerCore*)(void*)h, (ComInterface*)*(int*)lp);
		return h;
	}

	internal unsafe static void ReleaseComPointerCore(ComPointerCore* h)
	{
		ReleaseComPointer((ComPointerStorage*)(void*)h);
	}

	[SpecialName]
	internal unsafe static BstrData* AssignBstr(BstrData* h, BstrData* src)
	{
		*(int*)h = (int)CopyBstr(src);
		// A non-null source with a null copy means the allocation failed, so an error is thrown
		// instead of silently leaving a null string.
		if (!IsNullBstr(src) && IsNullBstr(h))
		{
			ThrowComError(-2147024882);
		}
		return h;
	}

	internal unsafe static char* CopyBstr(BstrData* h)
	{
		char* result;
		if (IsNullBstr(h))
		{
			result = null;
		}
		else if (*(int*)h != 0)
		{
			// Copies by byte length rather than up to a terminator, so embedded zero characters
			// survive the copy.
			result = SysAllocStringByteLen((sbyte*)(*(int*)h), SysStringByteLen((char*)(*(int*)h)));
		}
		else
		{
			result = SysAllocStringByteLen(null, 0u);
		}
		return result;
	}

	[return: MarshalAs(UnmanagedType.U1)]
	internal unsafe static bool IsNullBstr(BstrData* h)
	{
		int isNull;
		if (*(int*)h == 0)
		{
			isNull = 1;
		}
		else
		{
			isNull = 0;
		}
		return isNull != 0;
	}

	[SpecialName]
	internal unsafe static Variant* CopyVariant(Variant* h, Variant* varSrc)
	{
		*(short*)h = 0;
		// The type tag is zeroed first so VariantCopy, which clears its destination before
		// copying, does not try to release leftover contents.
		CopyVariantOrThrow(h, (NativeVariant*)(void*)varSrc);
		return h;
	}

	internal unsafe static int VariantCopyInto(Variant* h, NativeVariant* pSrc)
	{
		return VariantCopy((NativeVariant*)(void*)h, pSrc);
	}

	internal unsafe static void CopyVariantOrThrow(Variant* h, NativeVariant* pSrc)
	{
		int hr = VariantCopyInto(h, pSrc);
		// On failure the destination is given tag value 10 with the HRESULT stored in its data
		// part, then the error is thrown.
		if (hr < 0)
		{
			*(short*)h = 10;
			*((int*)h + 2) = hr;
			ThrowComError(hr);
		}
	}

	[SpecialName]
	internal unsafe static OwnedPointer* MoveOwnedPointer(OwnedPointer* s, OwnedPointer* h)
	{
		*(int*)s = 0;
		// The source is detached, which zeroes it, so exactly one holder owns the pointer
		// afterwards.
		AttachPointer(s, DetachPointer(h));
		return s;
	}

	internal unsafe static void AttachPointer(OwnedPointer* s, void* h)
	{
		*(int*)s = (int)(void*)h;
	}

	internal unsafe static void* DetachPointer(OwnedPointer* h)
	{
		void* result;
		void* pointer = (void*)*(int*)h;
		*(int*)h = 0;
		result = pointer;
		return result;
	}

	internal unsafe static ComPointerHolder* GetComPointerHolder(ComPointerHolder* h)
	{
		return h;
	}

	[SpecialName]
	internal unsafe static ArrayHolder* MoveArrayHolder(ArrayHolder* h, ArrayHolder* s)
	{
		*(int*)h = 0;
		// The second field is saved first because DetachArray and AttachArray both zero it; it is
		// written back after the move.
		int secondField = *((int*)s + 1);
		AttachArray(h, DetachArray(s));
		*((int*)h + 1) = secondField;
		return h;
	}

	internal unsafe static ArrayItem* DetachArray(ArrayHolder* h)
	{
		ArrayItem* result;
		ArrayItem* array = (ArrayItem*)*(int*)h;
		*(int*)h = 0;
		*((int*)h + 1) = 0;
		result = array;
		return result;
	}

	internal unsafe static void AttachArray(ArrayHolder* h, ArrayItem* s)
	{
		*(int*)h = (int)(void*)s;
		*((int*)h + 1) = 0;
	}

	internal unsafe static int StringCbCopy(sbyte* pszDest, uint cbDest, sbyte* pszSrc)
	{
		int hr = 0;
		uint cchDest = cbDest;
		// With a null length pointer this only checks that cchDest is between 1 and the limit; a
		// zero-size buffer fails before anything is written.
		hr = StringValidateDest(pszDest, cchDest, null, 2147483647u);
		if (hr >= 0)
		{
			// The copy may use up to the whole destination; StringCopyWorker always leaves room
			// for the terminator.
			hr = StringCopyWorker(pszDest, cchDest, null, pszSrc, 2147483646u);
		}
		return hr;
	}

	internal unsafe static int StringLengthWorker(sbyte* psz, uint cchMax, uint* pcchLength)
	{
		int hr = 0;
		uint cchOriginalMax = cchMax;
		// Stops at the first zero byte or when cchMax runs out. Example: "ab" with cchMax 5 stops
		// with cchMax 3, so the length is 5 - 3 = 2.
		while (cchMax != 0 && *psz != 0)
		{
			psz = (sbyte*)((nint)psz + 1);
			cchMax--;
		}
		// No terminator within cchMax characters counts as an error, and the reported length is
		// then 0.
		if (cchMax == 0)
		{
			hr = -2147024809;
		}
		int result;
		if (pcchLength != null)
		{
			if (hr >= 0)
			{
				*(int*)pcchLength = (int)(cchOriginalMax - cchMax);
			}
			else
			{
				*(int*)pcchLength = 0;
			}
		}
		result = hr;
		return result;
	}

	internal unsafe static int StringValidateDest(sbyte* pszDest, uint cchDest, uint* pcchDestLength, uint cchMax)
	{
		int hr = 0;
		if (cchDest == 0 || cchDest > cchMax)
		{
			hr = -2147024809;
		}
		if (pcchDestLength != null)
		{
			if (hr >= 0)
			{
				hr = StringLengthWorker(pszDest, cchDest, pcchDestLength);
			}
			else
			{
				*(int*)pcchDestLength = 0;
			}
		}
		return hr;
	}

	internal unsafe static int StringCopyWorker(sbyte* pszDest, uint cchDest, uint* pcchNewDestLength, sbyte* pszSrc, uint cchToCopy)
	{
		int hr = 0;
		uint cchNewDestLength = 0u;
		// Copies until the destination is full, the copy limit is reached or the source terminator
		// is hit.
		while (cchDest != 0 && cchToCopy != 0 && *pszSrc != 0)
		{
			*pszDest = *pszSrc;
			pszDest = (sbyte*)((nint)pszDest + 1);
			pszSrc = (sbyte*)((nint)pszSrc + 1);
			cchDest--;
			cchToCopy--;
			cchNewDestLength++;
		}
		// A full destination loses its last copied character to the terminator. Example: cchDest 4
		// and source "abcdef" copy four characters, then back up one, giving "abc", length 3 and
		// an error result.
		if (cchDest == 0)
		{
			pszDest = (sbyte*)((nint)pszDest - 1);
			cchNewDestLength--;
			hr = -2147024774;
		}
		*pszDest = 0;
		if (pcchNewDestLength != null)
		{
			*(int*)pcchNewDestLength = (int)cchNewDestLength;
		}
		return hr;
	}

	internal unsafe static ushort GetFileVersionMajor(FileVersion* h)
	{
		// The major number is the high 16 bits of the int at index 3 and the minor is the low 16
		// bits. Example: 0x00020005 gives major 2, minor 5. Build and revision come from the int
		// at index 4 the same way.
		return (ushort)((uint)(ushort)(*((int*)h + 3) >> 16) & 0xFFFFu);
	}

	internal unsafe static ushort GetFileVersionMinor(FileVersion* h)
	{
		return (ushort)((uint)(ushort)((uint)(ushort)(*((int*)h + 3))) & 0xFFFFu);
	}

	internal unsafe static ushort GetFileVersionBuild(FileVersion* h)
	{
		return (ushort)((uint)(ushort)(*((int*)h + 4) >> 16) & 0xFFFFu);
	}

	internal unsafe static ushort GetFileVersionRevision(FileVersion* h)
	{
		return (ushort)((uint)(ushort)((uint)(ushort)(*((int*)h + 4))) & 0xFFFFu);
	}

	/// <summary>
	/// Formats fLen bytes as uppercase hex, two characters per byte, into *fHexText.
	/// Always returns 0. Example: {0x0A, 0xFF} gives "0AFF". When fLen is zero or negative the
	/// result is the empty string.
	/// </summary>
	internal unsafe static int intBytesToHex(sbyte* fData, int fLen, string* fHexText)
	{
		string hexPair = null;
		int i = 0;
		string hexText = null;
		byte b = 0;
		hexPair = "";
		hexText = "";
		i = 0;
		while (i < fLen)
		{
			// Reading through a byte pointer turns a negative sbyte into 0..255, so 0xFF gives
			// "ff" and not a signed form.
			b = *(byte*)((nint)fData + i);
			hexPair = Convert.ToString(unchecked((int)b), 16);
			// Convert.ToString drops the leading zero, so 0x0A gives "a" and is padded to "0a".
			if (hexPair.Length < 2)
			{
				hexPair = string.Concat("0", hexPair);
			}
			hexText = string.Concat(hexText, hexPair);
			i++;
		}
		*fHexText = hexText.ToUpper(CultureInfo.CurrentCulture);
		return 0;
	}

	/// <summary>
	/// Converts hex text to bytes. fHexText is ASCII-encoded into a NUL-terminated native
	/// buffer, intTextToBinary decodes it into a buffer of byteCount / 2 + 1 bytes, and the result
	/// is copied into a fresh malloc block stored in *fOutput, which the caller then owns.
	/// Example: "0A1B" gives 4 ASCII bytes, 2 decoded bytes and a 3-byte output block.
	/// </summary>
	internal unsafe static int intAsciiToHex(string fHexText, sbyte** fOutput)
	{
		ASCIIEncoding asciiEncoding = null;
		byte[] asciiBytes = null;
		asciiEncoding = new ASCIIEncoding();
		int byteCount = asciiEncoding.GetByteCount(fHexText.ToCharArray(), 0, fHexText.Length);
		asciiBytes = new byte[byteCount + 1];
		asciiEncoding.GetBytes(fHexText, 0, fHexText.Length, asciiBytes, 0);
		// One extra byte holds the terminator that intTextToBinary relies on to find the end of
		// the text.
		sbyte* asciiText = (sbyte*)AllocateMemory((uint)(byteCount + 1));
		for (int i = 0; i < byteCount; i++)
		{
			asciiText[i] = (sbyte)asciiBytes[i];
		}
		asciiText[byteCount] = 0;
		sbyte* binary = (sbyte*)AllocateMemory((uint)(byteCount / 2 + 1));
		intTextToBinary((byte*)asciiText, (byte*)binary);
		int outputSize = byteCount / 2 + 1;
		*fOutput = (sbyte*)malloc((uint)outputSize);
		StringCbCopy(*fOutput, (uint)outputSize, binary);
		return 0;
	}

	internal static string intFillString(string fBuffer, string fFillChar, int fFillSize)
	{
		string filled = null;
		filled = fBuffer;
		int length = filled.Length;
		int i = 0;
		// Appends fFillChar until the original length reaches fFillSize. Example: "AB", "0", 5
		// gives "AB000". A buffer already at or past fFillSize comes back unchanged; a
		// multi-character fFillChar is appended whole each time.
		while (i < fFillSize - length)
		{
			filled = string.Concat(filled, fFillChar);
			i++;
		}
		return filled;
	}

	internal unsafe static int convBinaryToText(byte* str, int len, byte* outstr)
	{
		byte hexDigit = 0;
		int i = 0;
		byte value = 0;
		while (i < len)
		{
			value = *(byte*)((nint)str + i);
			hexDigit = value;
			// The high nibble becomes the first character. 0..9 add 48 to reach '0'..'9', and
			// 10..15 add 55 to reach 'A'..'F'. Example: 0x3C gives '3' then 'C'.
			hexDigit = (byte)((uint)hexDigit >> 4);
			if (hexDigit > 9)
			{
				hexDigit += 55;
			}
			else
			{
				hexDigit += 48;
			}
			*(byte*)((nint)outstr + i * 2) = hexDigit;
			hexDigit = value;
			hexDigit = (byte)(hexDigit & 0xF);
			if (hexDigit > 9)
			{
				hexDigit += 55;
			}
			else
			{
				hexDigit += 48;
			}
			*(byte*)((nint)outstr + (i * 2 + 1)) = hexDigit;
			i++;
		}
		*(sbyte*)((nint)outstr + i * 2) = 0;
		// The count includes the terminator, so outstr must hold at least len * 2 + 1 bytes; len 2
		// needs 5.
		return len * 2 + 1;
	}

	internal unsafe static ComPointerCore* AssignInterface(ComPointerCore* h, ComInterface* lp)
	{
		SetComPointerStorage((ComPointerStorage*)(void*)h, lp);
		return h;
	}

	internal unsafe static uint FormatMessage(uint dwFlags, void* lpSource, uint dwMessageId, uint dwLanguageId, sbyte* lpBuffer, uint nSize, sbyte** Arguments)
	{
		return FormatMessageA(dwFlags, lpSource, dwMessageId, dwLanguageId, lpBuffer, nSize, Arguments);
	}

	internal unsafe static void* GetStringBuffer(StringData* h)
	{
		// The character buffer starts 16 bytes past the string data header; GetStringData reverses
		// this offset.
		void* result = (void*)((nint)h + 16);
		return result;
	}

	internal unsafe static AtlString* ConstructAtlString(AtlString* h)
	{
		ConstructSimpleString((SimpleString*)(void*)h, GetStringManager());
		return h;
	}

	internal unsafe static void DestroyAtlString(AtlString* h)
	{
		DestroySimpleString((SimpleString*)(void*)h);
	}

	internal unsafe static void DestroySimpleString(SimpleString* h)
	{
		StringData* pData = GetStringData((SimpleString*)(void*)h);
		ReleaseStringData(pData);
	}

	internal unsafe static void AttachStringData(SimpleString* h, StringData* pData)
	{
		*(int*)h = (int)GetStringBuffer(pData);
	}

	internal unsafe static StringData* GetStringData(SimpleString* h)
	{
		// Example: a buffer pointer 0x1010 gives a header at 0x1000, the same address
		// GetStringBuffer started from.
		StringData* result = (StringData*)(*(int*)h - 16);
		return result;
	}

	internal unsafe static FixedFileInfo* GetFixedFileInfo(FileVersion* h)
	{
		// The fixed file information block sits 4 bytes into the structure, which the version
		// getters read as ints 3 and 4.
		FixedFileInfo* result = (FixedFileInfo*)((nint)h + 4);
		return result;
	}

	internal unsafe static uint GetTranslationIndex(FileVersion* h)
	{
		// The int at index 16 holds the selected translation, index 17 the highest valid index and
		// index 18 whether version data is open.
		return *((uint*)h + 16);
	}

	internal unsafe static ushort GetLanguageId(FileVersion* h, uint s)
	{
		// Each translation entry packs the language id in its low 16 bits and the code page in its
		// high 16 bits. Example: 0x00020001 gives language 1 and code page 2.
		return (ushort)((uint)(ushort)GetTranslation(h, s) & 0xFFFFu);
	}

	internal unsafe static ushort GetCodePage(FileVersion* h, uint s)
	{
		return (ushort)((uint)(ushort)(GetTranslation(h, s) >> 16) & 0xFFFFu);
	}

	internal unsafe static ushort GetCurrentLanguageId(FileVersion* h)
	{
		return GetLanguageId(h, GetTranslationIndex(h));
	}

	internal unsafe static ushort GetCurrentCodePage(FileVersion* h)
	{
		return GetCodePage(h, GetTranslationIndex(h));
	}

	internal unsafe static int OpenVersionInfo(FileVersion* h, sbyte* s)
	{
		int result;
		// A null file name returns 0 without touching existing state.
		if (s == null)
		{
			result = 0;
		}
		else
		{
			ResetVersionInfo(h);
			// Both steps must succeed; if either fails the state is reset, so the open flag at
			// index 18 reads 0 and is returned.
			if (LoadVersionResource(h, s) == 0 || QueryTranslations(h) == 0)
			{
				ResetVersionInfo(h);
			}
			result = *((int*)h + 18);
		}
		return result;
	}

	internal unsafe static void ResetVersionInfo(FileVersion* h)
	{
		*((int*)h + 17) = 0;
		*((int*)h + 16) = 0;
		*((int*)h + 18) = 0;
		*((int*)h + 15) = 0;
		// Zeroes the 52-byte fixed-info area starting at byte 4. The buffer pointer at index 14 is
		// freed and cleared, so calling this twice does not free it twice.
		memset((void*)((nint)h + 4), 0, 52u);
		if (*((int*)h + 14) != 0)
		{
			free((void*)*((int*)h + 14));
			*((int*)h + 14) = 0;
		}
	}

	internal unsafe static int SelectTranslation(FileVersion* h, ushort s, ushort t)
	{
		int result;
		// Without open version data there is nothing to select.
		if (*((int*)h + 18) == 0)
		{
			result = 0;
		}
		else if (GetCurrentLanguageId(h) == s && GetCurrentCodePage(h) == t)
		{
			result = 1;
		}
		else
		{
			// The selection changes only when a matching entry exists; otherwise the current index
			// is kept.
			int index = FindTranslation(h, s, t);
			if (index != -1)
			{
				*((int*)h + 16) = index;
			}
			int selected;
			// True only when the stored index equals the found one, which holds right after a
			// successful match; a failed search returns 0 and leaves the selection unchanged.
			if (*((int*)h + 16) == index)
			{
				selected = 1;
			}
			else
			{
				selected = 0;
			}
			result = selected;
		}
		return result;
	}

	internal unsafe static int SelectTranslationIndex(FileVersion* h, uint s)
	{
		int result;
		if (*((int*)h + 18) == 0)
		{
			result = 0;
		}
		else if (*((uint*)h + 16) == s)
		{
			result = 1;
		}
		else
		{
			// Indexes above the highest valid index at index 17 are refused, so the check below
			// returns 0.
			if (s <= *((uint*)h + 17))
			{
				*((int*)h + 16) = (int)s;
			}
			int selected;
			if (*((uint*)h + 16) == s)
			{
				selected = 1;
			}
			else
			{
				selected = 0;
			}
			result = selected;
		}
		return result;
	}

	internal unsafe static int GetLanguageName(ushort h, sbyte* s, int t)
	{
		int result;
		// A null buffer or a size of 0 or less returns 0 without calling Win32; otherwise the
		// result of VerLanguageNameA is passed on.
		if (s == null || t <= 0)
		{
			result = 0;
		}
		else
		{
			result = (int)VerLanguageNameA(h, s, (uint)t);
		}
		return result;
	}
}
