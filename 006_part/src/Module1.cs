internal partial class Module1 {
    /// <summary>
    /// FixedAddressValueType keeps this static at one address for the lifetime of the application
    /// domain, so native code can hold a pointer to it. The same attribute on every static field
    /// below gives each of them that guarantee.
    /// </summary>
    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static e.Progress rb;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static int rd;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static e.Progress re;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static int rj;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static e.Progress rk;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static bool rm;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static e.Progress rn;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static unsafe void* rz;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static int sa;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static unsafe delegate*<void>* __onexitend_app_domain;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static uint __exit_list_size_app_domain;

    [System.Runtime.CompilerServices.FixedAddressValueType]
    internal static unsafe delegate*<void>* __onexitbegin_app_domain;

    /// <summary>
    /// DecodePointer undoes EncodePointer, turning a stored encoded value back into the usable
    /// pointer. It only gives a meaningful result for values that EncodePointer produced in the
    /// same process.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("KERNEL32.dll", EntryPoint = "DecodePointer")]
    [System.Runtime.ConstrainedExecution.ReliabilityContract(System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, System.Runtime.ConstrainedExecution.Cer.Success)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    [System.Security.SecurityCritical]
    public static extern unsafe void* DecodePointer(void* _Ptr);

    /// <summary>
    /// EncodePointer transforms a pointer with a per-process value before it is stored. The
    /// reliability contract lets both this and DecodePointer be called inside constrained execution
    /// regions, because they promise not to corrupt state.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("KERNEL32.dll", EntryPoint = "EncodePointer")]
    [System.Security.SecurityCritical]
    [System.Runtime.ConstrainedExecution.ReliabilityContract(System.Runtime.ConstrainedExecution.Consistency.WillNotCorruptState, System.Runtime.ConstrainedExecution.Cer.Success)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    public static extern unsafe void* EncodePointer(void* _Ptr);

    /// <summary>
    /// This is the C runtime 64-bit seek. It returns 0 on success and nonzero on failure, and the
    /// origin argument follows the usual SEEK_SET, SEEK_CUR and SEEK_END values.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int _fseeki64(_iobuf* p0, long p1, int p2);

    /// <summary>
    /// C fread returns the number of complete items read, which can be fewer than requested at end
    /// of file or on error. The size and count are uint, so requests are limited to 32-bit sizes.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe uint fread(void* p0, uint p1, uint p2, _iobuf* p3);

    /// <summary>
    /// This returns the current 64-bit file position, or -1 on failure.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe long _ftelli64(_iobuf* p0);

    /// <summary>
    /// C copysignf returns the magnitude of its first argument with the sign of its second.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern float copysignf(float p0, float p1);

    /// <summary>
    /// C round sends halves away from zero, so 2.5 gives 3 and -2.5 gives -3.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern double round(double p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int __CxxQueryExceptionSize();

    /// <summary>
    /// This is declared StdCall while the neighbouring runtime imports are Cdecl. The convention
    /// must match the native function, or the stack is left unbalanced after the call.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.StdCall)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void _CxxThrowException(void* p0, _s__ThrowInfo* p1);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __CxxDetectRethrow(void* p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __CxxUnregisterExceptionObject(void* p0, int p1);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern int _fdsign(float p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __CxxExceptionFilter(void* p0, void* p1, int p2, void* p3);

    /// <summary>
    /// C fwrite returns the count of complete items written, and a count below the request signals
    /// an error.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe uint fwrite(void* p0, uint p1, uint p2, _iobuf* p3);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __ExceptionPtrDestroy(void* p0);

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void delete(void* p0, uint p1);

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __std_reverse_trivially_swappable_4(void* p0, void* p1);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __std_exception_copy(__std_exception_data* p0, __std_exception_data* p1);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern float roundf(float p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void bcj(sbyte* p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern uint bck();

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void bcl();

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __ExceptionPtrCopy(void* p0, void* p1);

    /// <summary>
    /// fclose releases the stream and returns 0 on success, after which the handle must not be used
    /// again.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int fclose(_iobuf* p0);

    /// <summary>
    /// _wfopen_s writes the opened stream into *p0 and returns 0 on success, or an error code on
    /// failure.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int _wfopen_s(_iobuf** p0, char* p1, char* p2);

    /// <summary>
    /// This is the native allocating operator new, which returns a block of p0 bytes.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* @new(uint p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void _invoke_watson(char* p0, char* p1, char* p2, uint p3, uint p4);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __CxxRegisterExceptionObject(void* p0, void* p1);

    /// <summary>
    /// llround rounds halves away from zero and returns a 64-bit integer, so 2.5 gives 3.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern long llround(double p0);

    /// <summary>
    /// memmove copies p2 bytes correctly even when the source and destination ranges overlap, and
    /// it returns the destination.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* memmove(void* p0, void* p1, uint p2);

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void bcm(void* p0, uint p1);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void __std_exception_destroy(__std_exception_data* p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe int __FrameUnwindFilter(_EXCEPTION_POINTERS* p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void** __current_exception_context();

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void terminate();

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void** __current_exception();

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern unsafe void* _getFiberPtrId();

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void _cexit();

    /// <summary>
    /// Sleep is a Windows API and uses StdCall, unlike the Cdecl runtime imports around it.
    /// </summary>
    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.StdCall)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void Sleep(uint p0);

    [System.Runtime.InteropServices.DllImport("", EntryPoint = "", SetLastError = true, CallingConvention = System.Runtime.InteropServices.CallingConvention.Cdecl)]
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void abort();

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Unmanaged | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig)]
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static extern void __security_init_cookie();

    /// <summary>
    /// Placement new allocates nothing and returns the given storage unchanged, so the caller
    /// constructs into memory it already owns. The size argument is ignored.
    /// </summary>
    internal static unsafe void* @new(uint __unnamed000, void* _Where, g.__clr_placement_new_t __unnamed002) {
        return _Where;
    }

    /// <summary>
    /// This has the same behaviour as the overload above without the tag argument. It returns
    /// _Where whatever the value of _Size.
    /// </summary>
    internal static unsafe void* @new(uint _Size, void* _Where) {
        return _Where;
    }

    /// <summary>
    /// _fdsign reports nonzero when the float's sign bit is set, so this returns true for -0f and
    /// for negative NaN as well as for ordinary negatives, unlike a plain _X &lt; 0 test.
    /// </summary>
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool signbit(float _X) {
        int sign;
        if (_fdsign(_X) == 0) {
            sign = 0;
        } else {
            sign = 1;
        }
        return (byte)sign != 0;
    }

    /// <summary>
    /// Each of these float helpers widens to double, calls System.Math, and rounds the result back
    /// to float. For ceil, floor and abs the result is exact, while for sin, cos and sqrt the final
    /// rounding to float applies.
    /// </summary>
    internal static float ceilf(float _X) {
        return (float)System.Math.Ceiling((double)_X);
    }

    internal static float cosf(float _X) {
        return (float)System.Math.Cos((double)_X);
    }

    internal static float fabsf(float _X) {
        return (float)System.Math.Abs((double)_X);
    }

    internal static float floorf(float _X) {
        return (float)System.Math.Floor((double)_X);
    }

    internal static float sinf(float _X) {
        return (float)System.Math.Sin((double)_X);
    }

    /// <summary>
    /// Math.Sqrt of a negative input gives NaN, so a negative _X yields float.NaN rather than an
    /// exception.
    /// </summary>
    internal static float sqrtf(float _X) {
        return (float)System.Math.Sqrt((double)_X);
    }

    /// <summary>
    /// abs is identical to fabsf. For example, -0f gives 0f and -3.5f gives 3.5f.
    /// </summary>
    internal static float abs(float _Xx) {
        return (float)System.Math.Abs((double)_Xx);
    }

    /// <summary>
    /// This always returns false and ignores all state.
    /// </summary>
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool se() {
        return false;
    }

    internal static float ceil(float _Xx) {
        return (float)System.Math.Ceiling((double)_Xx);
    }

    internal static float floor(float _Xx) {
        return (float)System.Math.Floor((double)_Xx);
    }

    /// <summary>
    /// This goes to the native roundf instead of System.Math.Round so that halves round away from
    /// zero. Math.Round with its default mode would turn 2.5f into 2 rather than 3.
    /// </summary>
    internal static float round(float _Xx) {
        return roundf(_Xx);
    }

    internal static float sqrt(float _Xx) {
        return (float)System.Math.Sqrt((double)_Xx);
    }

    /// <summary>
    /// This returns the constant 4294967295, the largest uint.
    /// </summary>
    internal static uint sf() {
        return uint.MaxValue;
    }

    /// <summary>
    /// The runtime's destroy routine releases whatever exception reference self holds.
    /// </summary>
    internal static unsafe void sq(std.exception_ptr* self) {
        __ExceptionPtrDestroy((void*)self);
    }

    /// <summary>
    /// Both 4-byte words of self are cleared before __ExceptionPtrCopy runs, so self goes into the
    /// copy in the null state. The method returns self so calls can be chained.
    /// </summary>
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe std.exception_ptr* sr(std.exception_ptr* self, std.exception_ptr* _Rhs) {
        *(int*)self = 0;
        *(int*)((nint)self + 4) = 0;
        __ExceptionPtrCopy((void*)self, (void*)_Rhs);
        return self;
    }

    /// <summary>
    /// This allocates _Bytes through the native operator new, not the managed heap.
    /// </summary>
    internal static unsafe void* sx(uint _Bytes) {
        return @new(_Bytes);
    }

    /// <summary>
    /// The bodies of this and the next three methods are empty, so calling them has no effect on
    /// self, the other container, the allocator or the iterator.
    /// </summary>
    internal static unsafe void sz(std._Container_base0* self) {
    }

    internal static unsafe void ta(std._Container_base0* self, std._Container_base0* other) {
    }

    internal static unsafe void tb(std._Container_base0* self, std._Fake_allocator* allocator) {
    }

    internal static unsafe void tc(std._Iterator_base0* self, void* container) {
    }

    /// <summary>
    /// This copies the first word from _Right and sets self's second word to 0. te below copies the
    /// same first word but leaves the second word as it was.
    /// </summary>
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe std._Iterator_base12* td(std._Iterator_base12* self, std._Iterator_base12* _Right) {
        *(int*)((nint)self + 4) = 0;
        *(int*)self = *(int*)_Right;
        return self;
    }

    internal static unsafe std._Iterator_base12* te(std._Iterator_base12* self, std._Iterator_base12* _Right) {
        *(int*)self = *(int*)_Right;
        return self;
    }

    /// <summary>
    /// This returns self untouched and ignores the allocator and container. tg below is likewise
    /// empty.
    /// </summary>
    internal static unsafe std._Fake_proxy_ptr_impl* tf(std._Fake_proxy_ptr_impl* self, std._Fake_allocator* allocator, std._Container_base0* container) {
        return self;
    }

    internal static unsafe void tg(std._Fake_proxy_ptr_impl* self) {
    }

    /// <summary>
    /// This returns self without reading or copying anything from other.
    /// </summary>
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe std.cy* th(std.cy* self, std.cy* other) {
        return self;
    }

    /// <summary>
    /// This copies the sign of _Sign onto _Magnitude. For example, uh(3f, -0.5f) gives -3f, and
    /// uh(-2f, 1f) gives 2f.
    /// </summary>
    internal static float uh(float _Magnitude, float _Sign) {
        return copysignf(_Magnitude, _Sign);
    }

    /// <summary>
    /// This is identical to signbit above: it is true whenever _Left's sign bit is set, including
    /// for -0f.
    /// </summary>
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static bool ul(float _Left) {
        int sign;
        if (_fdsign(_Left) == 0) {
            sign = 0;
        } else {
            sign = 1;
        }
        return (byte)sign != 0;
    }

    internal static float um(float _Left) {
        return (float)System.Math.Cos((double)_Left);
    }

    internal static float un(float _Left) {
        return (float)System.Math.Sin((double)_Left);
    }

    /// <summary>
    /// The value is held as two floats, with the real part at offset 0 and the imaginary part at
    /// offset 4. This constructor stores the two given parts in that order.
    /// </summary>
    internal static unsafe std.bu* uo(std.bu* self, float* _Realval, float* _Imagval) {
        *(float*)self = *_Realval;
        *(float*)((nint)self + 4) = *_Imagval;
        return self;
    }

    /// <summary>
    /// This builds a value from a real number alone, with the imaginary part set to 0. For example,
    /// 5f becomes (5, 0).
    /// </summary>
    internal static unsafe std.bu* up(std.bu* self, float* _Right) {
        *(float*)self = *_Right;
        *(float*)((nint)self + 4) = 0f;
        return self;
    }

    /// <summary>
    /// Both parts are multiplied by the scalar in double and then rounded back to float. For
    /// example, (2, 3) scaled by 4 becomes (8, 12).
    /// </summary>
    internal static unsafe std.bu* uq(std.bu* self, float* _Right) {
        *(float*)self = (float)((double)(*_Right) * (double)(*(float*)self));
        *(float*)((nint)self + 4) = (float)((double)(*(float*)((nint)self + 4)) * (double)(*_Right));
        return self;
    }

    /// <summary>
    /// Both parts are divided by the scalar. A zero divisor follows IEEE rules, so (1, 0) divided
    /// by 0 becomes (+Infinity, NaN), because 0/0 is NaN.
    /// </summary>
    internal static unsafe std.bu* ur(std.bu* self, float* _Right) {
        *(float*)self = (float)((double)(*(float*)self) / (double)(*_Right));
        *(float*)((nint)self + 4) = (float)((double)(*(float*)((nint)self + 4)) / (double)(*_Right));
        return self;
    }

    /// <summary>
    /// This adds component-wise in place. The right real part is read before self's real part is
    /// written, and the imaginary part sits at a separate offset, so passing the same object for
    /// both arguments works: (1, 2) becomes (2, 4).
    /// </summary>
    internal static unsafe std.bu* us(std.bu* self, std.bu* _Right) {
        float rightImag;
        float rightReal = *(float*)_Right;
        *(float*)self = (float)((double)(*(float*)self) + (double)rightReal);
        rightImag = *(float*)((nint)_Right + 4);
        *(float*)((nint)self + 4) = (float)((double)(*(float*)((nint)self + 4)) + (double)rightImag);
        return self;
    }

    /// <summary>
    /// This subtracts component-wise in place with the same read order as us. Subtracting a value
    /// from itself gives (0, 0).
    /// </summary>
    internal static unsafe std.bu* ut(std.bu* self, std.bu* _Right) {
        float rightImag;
        float rightReal = *(float*)_Right;
        *(float*)self = (float)((double)(*(float*)self) - (double)rightReal);
        rightImag = *(float*)((nint)_Right + 4);
        *(float*)((nint)self + 4) = (float)((double)(*(float*)((nint)self + 4)) - (double)rightImag);
        return self;
    }

    /// <summary>
    /// This forwards to bck and ignores self.
    /// </summary>
    internal static unsafe uint uu(std.random_device* self) {
        return bck();
    }

    /// <summary>
    /// The stream handle is kept as a 32-bit int in the first word, where 0 means that no file is
    /// open. Clearing the word after fclose makes a repeated call do nothing. The fclose result is
    /// discarded.
    /// </summary>
    internal static unsafe void uv(SignalsmithBridge.File* self) {
        if (*(int*)self != 0) {
            fclose((_iobuf*)(*(int*)self));
            *(int*)self = 0;
        }
    }

    /// <summary>
    /// This is identical to uv: it closes the stream only if one is held and then marks the handle
    /// as 0.
    /// </summary>
    internal static unsafe void uw(SignalsmithBridge.File* self) {
        if (*(int*)self != 0) {
            fclose((_iobuf*)(*(int*)self));
            *(int*)self = 0;
        }
    }

    /// <summary>
    /// This stores the target pointer as a 32-bit int in the first word and returns self. ve below
    /// does the same for its own target type.
    /// </summary>
    internal static unsafe SignalsmithBridge.p.__l2.dt* vb(SignalsmithBridge.p.__l2.dt* self, d.du* target) {
        *(int*)self = (int)target;
        return self;
    }

    internal static unsafe SignalsmithBridge.p.__l2.dv* ve(SignalsmithBridge.p.__l2.dv* self, SignalsmithBridge.p.__l2.dt* target) {
        *(int*)self = (int)target;
        return self;
    }

    /// <summary>
    /// Setting the handle word to 0 puts the object into the "no file" state that uv and uw test
    /// before closing.
    /// </summary>
    internal static unsafe SignalsmithBridge.File* vj(SignalsmithBridge.File* self) {
        *(int*)self = 0;
        return self;
    }

    /// <summary>
    /// This forwards to abi, with self reinterpreted as the std.es type.
    /// </summary>
    internal static unsafe void vo(std.ea* self) {
        abi((std.es*)self);
    }

    /// <summary>
    /// This tears down only the member at offset 4, the same three-word block that xe zeroes.
    /// </summary>
    internal static unsafe void vq(signalsmith.linear.eb.Input* self) {
        abz((std.eu*)((nint)self + 4));
    }

    /// <summary>
    /// This returns a pointer to the smaller int. Ties return _Left, so _Right is chosen only when
    /// *_Right &lt; *_Left. For example, with values 5 and 3 the result is _Right.
    /// </summary>
    internal static unsafe int* vw(int* _Left, int* _Right) {
        int* result;
        if (*_Right >= *_Left) {
            result = _Left;
        } else {
            result = _Right;
        }
        return result;
    }

    /// <summary>
    /// This is the same in-place component-wise addition as us, on a std.ei target and with no
    /// return value. vy below is the matching subtraction.
    /// </summary>
    internal static unsafe void vx(std.ei* self, std.bu* _Right) {
        float rightImag;
        float rightReal = *(float*)_Right;
        *(float*)self = (float)((double)(*(float*)self) + (double)rightReal);
        rightImag = *(float*)((nint)_Right + 4);
        *(float*)((nint)self + 4) = (float)((double)(*(float*)((nint)self + 4)) + (double)rightImag);
    }

    internal static unsafe void vy(std.ei* self, std.bu* _Right) {
        float rightImag;
        float rightReal = *(float*)_Right;
        *(float*)self = (float)((double)(*(float*)self) - (double)rightReal);
        rightImag = *(float*)((nint)_Right + 4);
        *(float*)((nint)self + 4) = (float)((double)(*(float*)((nint)self + 4)) - (double)rightImag);
    }

    /// <summary>
    /// This reads the real part at offset 0, and wa below reads the imaginary part at offset 4.
    /// </summary>
    internal static unsafe float vz(std.bu* _Left) {
        float real = *(float*)_Left;
        return real;
    }

    internal static unsafe float wa(std.bu* _Left) {
        float imag = *(float*)((nint)_Left + 4);
        return imag;
    }

    /// <summary>
    /// This is the logical negation of acr for the same arguments, while wc below returns acr
    /// unchanged.
    /// </summary>
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool wb(std.cz* _Left, sbyte* _Right) {
        return (byte)(!acr(_Left, _Right) ? 1 : 0) != 0;
    }

    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool wc(std.cz* _Left, sbyte* _Right) {
        return acr(_Left, _Right);
    }

    /// <summary>
    /// This is the same minimum as vw, but the words are compared as unsigned. A stored 0xFFFFFFFF
    /// therefore counts as the largest value rather than as -1. Ties return _Left.
    /// </summary>
    internal static unsafe uint* wd(uint* _Left, uint* _Right) {
        uint* result;
        if ((uint)(*(int*)_Right) >= (uint)(*(int*)_Left)) {
            result = _Left;
        } else {
            result = _Right;
        }
        return result;
    }

    /// <summary>
    /// This returns the smaller long, and ties return _Left.
    /// </summary>
    internal static unsafe long* we(long* _Left, long* _Right) {
        long* result;
        if (*_Right < *_Left) {
            result = _Right;
        } else {
            result = _Left;
        }
        return result;
    }

    /// <summary>
    /// This is a float minimum, and ties return _Left. Any comparison with NaN is false, so if
    /// either value is NaN the result is _Left.
    /// </summary>
    internal static unsafe float* wf(float* _Left, float* _Right) {
        float* result;
        if ((double)(*_Right) < (double)(*_Left)) {
            result = _Right;
        } else {
            result = _Left;
        }
        return result;
    }

    /// <summary>
    /// This is a float maximum. _Right is returned only when it is strictly larger, so ties and any
    /// NaN return _Left.
    /// </summary>
    internal static unsafe float* wg(float* _Left, float* _Right) {
        float* result;
        if ((double)(*_Left) < (double)(*_Right)) {
            result = _Right;
        } else {
            result = _Left;
        }
        return result;
    }

    /// <summary>
    /// The first word is a base float pointer and the second a per-channel stride counted in
    /// floats. Channel c starts c*stride*4 bytes in, so base 0x1000 with stride 256 gives channel 2
    /// at 0x1800. The product is computed in int.
    /// </summary>
    internal static unsafe float* wi(signalsmith.stretch.r.__l2.BufferOutput* self, int channel) {
        return (float*)(*(int*)((nint)self + 4) * channel * 4 + *(int*)self);
    }

    /// <summary>
    /// This returns the larger long, and ties return _Left.
    /// </summary>
    internal static unsafe long* wj(long* _Left, long* _Right) {
        long* result;
        if (*_Left < *_Right) {
            result = _Right;
        } else {
            result = _Left;
        }
        return result;
    }

    /// <summary>
    /// This stores the three pointers as 32-bit words at offsets 0, 4 and 8, in argument order.
    /// </summary>
    internal static unsafe signalsmith.stretch.y.__l2.el* wm(signalsmith.stretch.y.__l2.el* self, signalsmith.stretch.dx* _This, int* offset, float*** buffers) {
        *(int*)self = (int)_This;
        *(int*)((nint)self + 4) = (int)offset;
        *(int*)((nint)self + 8) = (int)buffers;
        return self;
    }

    /// <summary>
    /// This always returns 0f, whatever the channel or index.
    /// </summary>
    internal static unsafe float wo(signalsmith.stretch.q.__l2.Zeros.Channel* self, int index) {
        return 0f;
    }

    /// <summary>
    /// Each method from here to ww forwards self unchanged to a single routine.
    /// </summary>
    internal static unsafe void wq(std.em* self) {
        aac(self);
    }

    internal static unsafe void wr(std.en* self) {
        aae(self);
    }

    internal static unsafe void ws(std.eo* self) {
        aag(self);
    }

    internal static unsafe void wt(std.ep* self) {
        aai(self);
    }

    internal static unsafe void wu(std.eq* self) {
        aaq(self);
    }

    internal static unsafe void wv(std.er* self) {
        aar(self);
    }

    internal static unsafe void ww(std.es* self) {
        abi(self);
    }

    /// <summary>
    /// This returns (int at 336 × byte at 0 + int at 368) × playbackRate + (int at 324 − int at
    /// 364), truncated toward zero. For example, 1024×2+256 = 2304, times 1.5 gives 3456, and
    /// adding 100−40 gives 3516.
    /// </summary>
    internal static unsafe int wx(signalsmith.stretch.dx* self, float playbackRate) {
        return (int)((double)(float)(*(int*)((nint)self + 336) * *(byte*)self + *(int*)((nint)self + 368)) * (double)playbackRate + (float)(*(int*)((nint)self + 92 + 232) - *(int*)((nint)self + 92 + 272)));
    }

    /// <summary>
    /// semitones becomes the factor 2^(semitones/12), so 12 gives 2, -12 gives 0.5 and 7 gives
    /// about 1.4983. The factor is stored at offset 32.
    /// </summary>
    internal static unsafe void wy(signalsmith.stretch.dx* self, float semitones, float tonalityLimit) {
        float factor;
        float octaves = semitones / 12f;
        factor = (float)System.Math.Pow(2d, (double)octaves);
        *(float*)((nint)self + 32) = factor;
        // When tonalityLimit is positive, it is divided by the square root of the factor. With a
        // limit of 0.5 and 12 semitones this gives 0.5/1.4142 ≈ 0.3536. Zero, negative or NaN
        // limits store 1 instead.
        if (tonalityLimit > 0f) {
            *(float*)((nint)self + 36) = (float)((double)tonalityLimit / (double)(float)System.Math.Sqrt((double)factor));
        } else {
            *(float*)((nint)self + 36) = 1f;
        }
        // abi runs on the member at offset 40 only after both new values are stored, and it runs
        // on every call.
        abi((std.es*)((nint)self + 40));
    }

    /// <summary>
    /// This returns the same int at offset 336 that wx multiplies.
    /// </summary>
    internal static unsafe int wz(signalsmith.stretch.dx* self) {
        return *(int*)((nint)self + 336);
    }

    /// <summary>
    /// The sample rate is scaled by 0.12 and 0.03 and truncated before being passed to abp, keeping
    /// the two sizes at about 4:1. For example, 48000 gives 5760 and 1440, and 44100 gives 5292 and
    /// 1323.
    /// </summary>
    internal static unsafe void xa(signalsmith.stretch.dx* self, int nChannels, float sampleRate, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool splitComputation) {
        abp(self, nChannels, (int)(sampleRate * 0.12), (int)(sampleRate * 0.03), splitComputation);
    }

    /// <summary>
    /// This initializes 16 bytes: the first word to -1, the next two words to 0, and the four
    /// trailing bytes to 0.
    /// </summary>
    internal static unsafe signalsmith.stretch.dx.dy* xc(signalsmith.stretch.dx.dy* self) {
        *(int*)self = -1;
        *(int*)((nint)self + 4) = 0;
        *(int*)((nint)self + 8) = 0;
        *(sbyte*)((nint)self + 12) = 0;
        *(sbyte*)((nint)self + 13) = 0;
        *(sbyte*)((nint)self + 14) = 0;
        *(sbyte*)((nint)self + 15) = 0;
        return self;
    }

    /// <summary>
    /// This zeroes the first word and the three words of the buffer at offset 4, 16 bytes in all.
    /// vq later tears down that same buffer.
    /// </summary>
    internal static unsafe signalsmith.linear.eb.Input* xe(signalsmith.linear.eb.Input* self) {
        *(int*)self = 0;
        std.eu* buffer = (std.eu*)((nint)self + 4);
        *(int*)buffer = 0;
        *(int*)((nint)buffer + 4) = 0;
        *(int*)((nint)buffer + 8) = 0;
        return self;
    }

    /// <summary>
    /// This returns the address of slot _Pos in the pointer array whose base is the first word, at
    /// base + _Pos*4, so _Pos 3 gives base+12. There is no bounds check.
    /// </summary>
    internal static unsafe float** xg(std.dw* self, uint _Pos) {
        return (float**)((int)(_Pos * 4u) + *(int*)self);
    }

    /// <summary>
    /// This returns the base pointer itself, which is the address of slot 0.
    /// </summary>
    internal static unsafe float** xh(std.dw* self) {
        return (float**)(*(int*)self);
    }

}
