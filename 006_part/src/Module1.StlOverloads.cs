/*
 * Low-level helpers for 32-bit contiguous containers, strings, complex floats, a random engine and
 * stretcher state, all reading and writing raw memory at fixed byte offsets. Vector-like objects
 * keep three 4-byte pointers at offsets 0, 4 and 8 (first element, end of used elements, end of
 * capacity): InitVectorStorage and InitPointers zero them, Size, Begin, End and Data read them,
 * and Resize, AssignCounted, BuyRaw and CalculateGrowth change them. The Allocate helpers call awp
 * for requests of 4096 bytes or more and @new below that, and every Deallocate makes the same
 * split from its count, so a block must be freed with the count it was requested with. Complex
 * values are two adjacent floats, real then imaginary, with arithmetic done in double and narrowed
 * back to float.
 */
using System;
using System.Runtime.InteropServices;

internal partial class Module1
{
    internal static unsafe float* Unfancy(float* _Ptr) => _Ptr;
    internal static unsafe void DestroyRange(short* _First, short* _Last, std.gs* _Al)
    {
    }
    /// <summary>
    /// The capacity is bumped by one so the allocation includes room for a terminator, and it is
    /// put back before returning, so the caller sees its value unchanged. Each unit is 2 bytes: a
    /// capacity of 7 becomes 8 and asks for 16 bytes. DeallocateForCapacity for the same allocator
    /// type computes the same 16 bytes from capacity 7.
    /// </summary>
    internal static unsafe char* AllocateForCapacity(std.gk* _Al, uint* _Capacity)
    {
        *_Capacity = *_Capacity + 1;
        uint num = (uint)((uint)(*_Capacity) << 1);
        void* result;
        // A temporarily bumped capacity above int.MaxValue goes to sw() before any allocation is
        // attempted.
        if (!(int.MaxValue >= *_Capacity))
        {
            sw();
        }
        // Zero bytes yields a null pointer rather than an allocation; 4096 bytes and above go to
        // awp, smaller sizes to @new, matching the byte threshold the Deallocate helpers test.
        if (num == 0)
        {
            result = null;
        }
        else if (num >= 4096)
        {
            result = awp(num);
        }
        else
        {
            result = @new(num);
        }
        *_Capacity -= 1;
        return (char*)result;
    }
    internal static unsafe void ConstructInPlace(char** _Obj, char** _Source)
    {
        *_Obj = *_Source;
    }
    internal static unsafe char* Unfancy(char* _Ptr) => _Ptr;
    internal static unsafe std.gi* Forward(std.gi* _Arg) => (std.gi*)_Arg;
    /// <summary>
    /// Same terminator handling as the 2-byte overload, but units are single bytes, so capacity 15
    /// asks for 16 bytes, and there is no upper-bound check before allocating.
    /// </summary>
    internal static unsafe sbyte* AllocateForCapacity(std.gi* _Al, uint* _Capacity)
    {
        *_Capacity = *_Capacity + 1;
        uint num = *_Capacity;
        void* result;
        if (num == 0)
        {
            result = null;
        }
        else if (num >= 4096)
        {
            result = awp(num);
        }
        else
        {
            result = @new(num);
        }
        *_Capacity -= 1;
        return (sbyte*)result;
    }
    internal static unsafe void ConstructInPlace(sbyte** _Obj, sbyte** _Source)
    {
        *_Obj = *_Source;
    }
    internal static unsafe sbyte* Unfancy(sbyte* _Ptr) => _Ptr;
    internal static unsafe void DestroyRange(signalsmith.stretch.dx.Prediction* _First, signalsmith.stretch.dx.Prediction* _Last, std.hn* _Al)
    {
    }
    /// <summary>
    /// Zeroes the three 4-byte pointer slots so the container starts empty, with no storage and
    /// zero capacity; the same pattern repeats for every InitVectorStorage and InitPointers
    /// overload.
    /// </summary>
    internal static unsafe std.ho* InitVectorStorage(std.ho* self, std._Zero_then_variadic_args_t _Tag)
    {
        *((int*)self) = 0;
        (*(int*)((nint)self + 4)) = 0;
        (*(int*)((nint)self + 8)) = 0;
        return self;
    }
    internal static unsafe void DestroyRange(signalsmith.stretch.dx.PitchMapPoint* _First, signalsmith.stretch.dx.PitchMapPoint* _Last, std.hp* _Al)
    {
    }
    internal static unsafe std.hq* InitVectorStorage(std.hq* self, std._Zero_then_variadic_args_t _Tag)
    {
        *((int*)self) = 0;
        (*(int*)((nint)self + 4)) = 0;
        (*(int*)((nint)self + 8)) = 0;
        return self;
    }
    internal static unsafe void DestroyRange(signalsmith.stretch.dx.Peak* _First, signalsmith.stretch.dx.Peak* _Last, std.hr* _Al)
    {
    }
    internal static unsafe std.hs* InitVectorStorage(std.hs* self, std._Zero_then_variadic_args_t _Tag)
    {
        *((int*)self) = 0;
        (*(int*)((nint)self + 4)) = 0;
        (*(int*)((nint)self + 8)) = 0;
        return self;
    }
    internal static unsafe void DestroyRange(signalsmith.stretch.dx.Band* _First, signalsmith.stretch.dx.Band* _Last, std.ht* _Al)
    {
    }
    internal static unsafe signalsmith.stretch.dx.Band* Unfancy(signalsmith.stretch.dx.Band* _Ptr) => _Ptr;
    internal static unsafe std.hu* InitVectorStorage(std.hu* self, std._Zero_then_variadic_args_t _Tag)
    {
        *((int*)self) = 0;
        (*(int*)((nint)self + 4)) = 0;
        (*(int*)((nint)self + 8)) = 0;
        return self;
    }
    /// <summary>
    /// The iterator's only word is the element pointer, so unwrapping is one dereference.
    /// </summary>
    internal static unsafe float* UnwrapIterator(std.bt* _It) => *(float**)_It;
    internal static unsafe void Swap(uint* _Left, uint* _Right)
    {
        uint num = *_Left;
        *_Left = *_Right;
        *_Right = num;
    }
    /// <summary>
    /// Swapping an object with itself is skipped; otherwise both are handed to arh as the same
    /// storage layout.
    /// </summary>
    internal static unsafe void SwapVectors(std.eu* _Left, std.eu* _Right)
    {
        if (_Left != _Right)
        {
            arh((std.iu*)_Left, (std.iu*)_Right);
        }
    }
    internal static unsafe void DestroyRange(signalsmith.linear.cc.Step* _First, signalsmith.linear.cc.Step* _Last, std.hv* _Al)
    {
    }
    internal static unsafe void DestroyRange(std.bu* _First, std.bu* _Last, std.hw* _Al)
    {
    }
    internal static unsafe std.hx* InitVectorStorage(std.hx* self, std._Zero_then_variadic_args_t _Tag)
    {
        *((int*)self) = 0;
        (*(int*)((nint)self + 4)) = 0;
        (*(int*)((nint)self + 8)) = 0;
        return self;
    }
    /// <summary>
    /// Ties return _Left, so equal values give back the first pointer, not the second: values 4 and
    /// 4 return _Left, 3 and 9 return _Right.
    /// </summary>
    internal static unsafe uint* Max(uint* _Left, uint* _Right)
    {
        uint* result;
        if (*_Left >= *_Right)
        {
            result = _Left;
        }
        else
        {
            result = _Right;
        }
        return result;
    }
    /// <summary>
    /// Computes (a+bi)(c+di) = (ac-bd) + (bc+ad)i with left = a+bi and right = c+di, writing into
    /// _Ret_val and returning it. For (1+2i)(3+4i): real 1*3 - 4*2 = -5, imaginary 3*2 + 4*1 = 10.
    /// </summary>
    internal static unsafe std.bu* Multiply(std.bu* _Ret_val, std.bu* _Left, std.bu* _Right)
    {
        float _Left_real = *(float*)(_Left);
        float _Right_real = *(float*)(_Right);
        float _Left_imag = *(float*)((nint)_Left + 4);
        float _Right_imag = *(float*)((nint)_Right + 4);
        *(float*)_Ret_val = (float)((double)_Left_real * (double)_Right_real - (double)_Right_imag * (double)_Left_imag);
        *(float*)((nint)_Ret_val + 4) = (float)((double)_Right_real * (double)_Left_imag + (double)_Right_imag * (double)_Left_real);
        return _Ret_val;
    }
    /// <summary>
    /// Returns the squared magnitude real² + imag², not its square root: (3, 4) gives 25.
    /// </summary>
    internal static unsafe float Norm(std.bu* _X)
    {
        float _Real = *(float*)_X;
        float _Imag = *(float*)((nint)_X + 4);
        double _Imag_wide = (double)_Imag;
        double _Real_wide = (double)_Real;
        return (float)(_Imag_wide * _Imag_wide + _Real_wide * _Real_wide);
    }
    /// <summary>
    /// Multiplies the left value by the conjugate of the right, giving (ac+bd) + (bc-ad)i. For left
    /// 1+2i and right 3+4i: real 2*4 + 1*3 = 11, imaginary 2*3 - 1*4 = 2, the same as (1+2i)(3-4i).
    /// </summary>
    internal static unsafe std.bu* MultiplyConjugate(std.bu* _Ret_val, std.bu* _Left, std.bu* _Right)
    {
        float _Left_real = *(float*)(_Left);
        float _Right_real = *(float*)(_Right);
        float _Left_imag = *(float*)((nint)_Left + 4);
        float _Right_imag = *(float*)((nint)_Right + 4);
        *(float*)_Ret_val = (float)((double)_Left_imag * (double)_Right_imag + (double)_Left_real * (double)_Right_real);
        *(float*)((nint)_Ret_val + 4) = (float)((double)_Left_imag * (double)_Right_real - (double)_Left_real * (double)_Right_imag);
        return _Ret_val;
    }
    /// <summary>
    /// The bounds are read from self, minimum at offset 0 and maximum at offset 4 as set by
    /// InitUniform, and the engine value is scaled into that span: minimum 2, maximum 6 and value
    /// 0.25 give 4*0.25 + 2 = 3.
    /// </summary>
    internal static unsafe float SampleUniform(std.hy* self, std.gx* _Eng)
    {
        float value = arw(_Eng);
        return (float)(((double)(*(float*)((nint)self + 4)) - (double)(*(float*)(self))) * value + (*(float*)(self)));
    }
    /// <summary>
    /// Splits the position into an integer index and a fraction in [0, 1) and passes both to afa
    /// with the channel. Floor is used rather than truncation, so negative positions still get a
    /// non-negative fraction: 3.75 gives index 3 and 0.75, while -1.25 gives index -2 and 0.75.
    /// </summary>
    internal static unsafe std.bu* FractionalInput(signalsmith.stretch.dx* self, std.bu* _Ret_val, int channel, float inputIndex)
    {
        int index = (int)(double)(float)Math.Floor((double)inputIndex);
        afa(self, _Ret_val, channel, index, (float)((double)inputIndex - (double)(float)index));
        return _Ret_val;
    }
    internal static unsafe void DestroyRange(float** _First, float** _Last, std.et* _Al)
    {
    }
    /// <summary>
    /// Elements are 12 bytes apart, and abz is called on each one from _First up to but not
    /// including _Last; an empty range calls nothing. _Last must lie a whole number of 12-byte
    /// steps from _First or the loop never meets it.
    /// </summary>
    internal static unsafe void DestroyRange(std.eu* _First, std.eu* _Last, std.ev* _Al)
    {
        if (_First != _Last)
        {
            do
            {
                abz(_First);
                _First = (std.eu*)((nint)_First + 12);
            } while (_First != _Last);
        }
    }
    /// <summary>
    /// Sizes here are counts of 4-byte floats, found by shifting the byte span right by 2.
    /// Shrinking only moves the end-of-used pointer, leaving storage in place; growing within
    /// capacity lets akr fill the new tail and return the new end; growing past capacity goes to
    /// akq. Example: size 4, capacity 8, new size 6 calls akr for 2 elements.
    /// </summary>
    internal static unsafe void Resize(std.eu* self, uint _Newsize, std._Value_init_tag* _Val)
    {
        uint num = (uint)((*(int*)((nint)self + 4)) - (*(int*)(self)) >> 2);
        if (_Newsize < num)
        {
            (*(int*)((nint)self + 4)) = (int)(_Newsize << 2) + (*(int*)(self));
        }
        else if (_Newsize > num)
        {
            // Capacity is the span from offset 0 to offset 8, counted in floats.
            if (_Newsize > (uint)((*(int*)((nint)self + 8)) - (*(int*)(self)) >> 2))
            {
                akq(self, _Newsize, _Val);
            }
            else
            {
                float* _Last = (float*)(*(int*)((nint)self + 4));
                (*(int*)((nint)self + 4)) = (int)akr(_Last, _Newsize - num, (std.gq*)self);
            }
        }
    }
    internal static unsafe std.hz* InitVectorStorage(std.hz* self, std._Zero_then_variadic_args_t _Tag)
    {
        *((int*)self) = 0;
        (*(int*)((nint)self + 4)) = 0;
        (*(int*)((nint)self + 8)) = 0;
        return self;
    }
    /// <summary>
    /// Lengths are compared first, so different lengths are unequal without reading memory, and two
    /// zero lengths are equal without touching either pointer.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool TraitsEqual(sbyte* _Left, uint _Left_size, sbyte* _Right, uint _Right_size)
    {
        if (_Left_size != _Right_size)
        {
            return false;
        }
        else if (_Left_size == 0)
        {
            return true;
        }
        // Bytes are compared as unsigned values one at a time: a larger left byte returns false at
        // once, a smaller one ends the loop and returns false, and equal bytes continue until the
        // last position returns true. For "abc" against "abd" the third byte 'c' < 'd' leaves the
        // loop.
        uint _Offset = _Left_size;
        sbyte* _RFirst = _Right, _LFirst = _Left;
        byte _Left_char = *(byte*)(_Left);
        byte _Right_char = *(byte*)(_Right);
        while (_Left_char >= _Right_char)
        {
            if (_Left_char > _Right_char)
            {
                return false;
            }
            else if (_Offset == 1)
            {
                return true;
            }
            _Offset = _Offset - 1;
            _RFirst = (sbyte*)((nint)_RFirst + 1);
            _LFirst = (sbyte*)((nint)_LFirst + 1);
            _Left_char = *(byte*)_LFirst;
            _Right_char = *(byte*)_RFirst;
        }
        return false;
    }
    internal static unsafe std.gg* AddressOf(std.gg* _Val) => _Val;
    internal static unsafe void CopyPointer(sbyte** _Obj, sbyte** _Source)
    {
        *_Obj = *_Source;
    }
    /// <summary>
    /// Stores the bounds that the single-argument SampleUniform reads; nothing checks that minimum
    /// is not above maximum.
    /// </summary>
    internal static unsafe std.hy* InitUniform(std.hy* self, float minimum, float maximum)
    {
        (*(float*)(self)) = minimum;
        (*(float*)((nint)self + 4)) = maximum;
        return self;
    }
    /// <summary>
    /// Copies the pointer at offset 4 into offset 0, so after this call both slots hold the same
    /// address, and returns that address.
    /// </summary>
    internal static unsafe float* Release(std.hh* self)
    {
        (*(int*)(self)) = (*(int*)((nint)self + 4));
        return (float*)(*(int*)((nint)self + 4));
    }
    internal static unsafe void DestroyBackout(std.hh* self)
    {
    }
    /// <summary>
    /// Both pointer slots start at _Dest and the allocator is kept at offset 8.
    /// </summary>
    internal static unsafe std.hh* InitBackout(std.hh* self, float* _Dest, std.gq* _Allocator)
    {
        (*(int*)(self)) = (int)_Dest;
        (*(int*)((nint)self + 4)) = (int)_Dest;
        (*(int*)((nint)self + 8)) = (int)_Allocator;
        return self;
    }
    /// <summary>
    /// Builds the result from self's words at offsets 0 and 4 with the channel number c stored
    /// between them at offset 4 of the result.
    /// </summary>
    internal static unsafe signalsmith.stretch.dx.dz.Channel* GetChannel(signalsmith.stretch.dx.dz* self, signalsmith.stretch.dx.dz.Channel* _Ret_val, int c)
    {
        *(int*)_Ret_val = *(int*)self;
        *(int*)((nint)_Ret_val + 4) = c;
        *(int*)((nint)_Ret_val + 8) = *(int*)((nint)self + 4);
        return _Ret_val;
    }
    internal static unsafe std.hn* GetAllocator(std.em* self)
    {
        return (std.hn*)self;
    }
    /// <summary>
    /// Each element is 12 bytes. For 4096 bytes or more the word just before _Ptr is read as the
    /// real block start; it is accepted only if _Ptr minus 4 minus that start is at most 31, and
    /// the freed size grows by 35. Otherwise _invoke_watson is called. Example: 400 elements are
    /// 4800 bytes, so 4835 bytes are freed from the stored start.
    /// </summary>
    internal static unsafe void Deallocate(std.hn* self, signalsmith.stretch.dx.Prediction* _Ptr, uint _Count)
    {
        uint _Bytes = _Count * 12;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe std.hp* GetAllocator(std.en* self)
    {
        return (std.hp*)self;
    }
    /// <summary>
    /// Elements are 8 bytes, so position 5 is 40 bytes past the first-element pointer; the position
    /// is not checked against the size.
    /// </summary>
    internal static unsafe signalsmith.stretch.dx.PitchMapPoint* ElementAt(std.en* self, uint _Pos)
    {
        return (signalsmith.stretch.dx.PitchMapPoint*)((int)(_Pos * 8) + (*(int*)(self)));
    }
    /// <summary>
    /// Same large-block handling as the other Deallocate overloads, with 8-byte elements: 512
    /// elements reach the 4096-byte threshold.
    /// </summary>
    internal static unsafe void Deallocate(std.hp* self, signalsmith.stretch.dx.PitchMapPoint* _Ptr, uint _Count)
    {
        uint _Bytes = _Count << 3;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe std.hr* GetAllocator(std.eo* self)
    {
        return (std.hr*)self;
    }
    internal static unsafe void Deallocate(std.hr* self, signalsmith.stretch.dx.Peak* _Ptr, uint _Count)
    {
        uint _Bytes = _Count << 3;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe std.ht* GetAllocator(std.ep* self)
    {
        return (std.ht*)self;
    }
    /// <summary>
    /// Elements are 28 bytes, so a used span of 84 bytes gives 3.
    /// </summary>
    internal static unsafe uint Size(std.ep* self)
    {
        return (uint)(((*(int*)((nint)self + 4)) - (*(int*)(self))) / 28);
    }
    internal static unsafe signalsmith.stretch.dx.Band* Data(std.ep* self)
    {
        return (signalsmith.stretch.dx.Band*)(*(int*)(self));
    }
    internal static unsafe void Deallocate(std.ht* self, signalsmith.stretch.dx.Band* _Ptr, uint _Count)
    {
        // Elements are 28 bytes; 147 elements are 4116 bytes and take the large-block path.
        uint _Bytes = _Count * 28;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe std.hv* GetAllocator(std.eq* self)
    {
        return (std.hv*)self;
    }
    internal static unsafe void Deallocate(std.hv* self, signalsmith.linear.cc.Step* _Ptr, uint _Count)
    {
        uint _Bytes = _Count << 3;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe std.hw* GetAllocator(std.er* self)
    {
        return (std.hw*)self;
    }
    internal static unsafe std.bu* End(std.er* self)
    {
        return (std.bu*)(*(int*)((nint)self + 4));
    }
    internal static unsafe std.bu* Begin(std.er* self)
    {
        return (std.bu*)(*(int*)(self));
    }
    internal static unsafe std.bu* Data(std.er* self)
    {
        return (std.bu*)(*(int*)(self));
    }
    /// <summary>
    /// Each element is two floats, 8 bytes.
    /// </summary>
    internal static unsafe void Deallocate(std.hw* self, std.bu* _Ptr, uint _Count)
    {
        uint _Bytes = _Count << 3;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    /// <summary>
    /// The step count is the byte span of the pointer pair at offset 116, divided by 8, plus 2;
    /// each index in that range is passed to agr in order. A 24-byte span means 3 entries, so
    /// indices 0 to 4 are run.
    /// </summary>
    internal static unsafe void InverseTransform(signalsmith.linear.ec* self, std.bu* freq, float* time)
    {
        uint index = 0;
        if (0 < (uint)(((*(int*)((nint)self + 116 + 4)) - (*(int*)((nint)self + 116)) >> 3) + 2))
        {
            do
            {
                agr(self, index, freq, time);
                index = index + 1;
            } while (index < (uint)(((*(int*)((nint)self + 116 + 4)) - (*(int*)((nint)self + 116)) >> 3) + 2));
        }
    }
    /// <summary>
    /// Same step count as InverseTransform; each index is passed to ags with the time input and
    /// frequency output.
    /// </summary>
    internal static unsafe void ForwardTransform(signalsmith.linear.ec* self, float* time, std.bu* freq)
    {
        uint index = 0;
        if (0 < (uint)(((*(int*)((nint)self + 116 + 4)) - (*(int*)((nint)self + 116)) >> 3) + 2))
        {
            do
            {
                ags(self, index, time, freq);
                index = index + 1;
            } while (index < (uint)(((*(int*)((nint)self + 116 + 4)) - (*(int*)((nint)self + 116)) >> 3) + 2));
        }
    }
    /// <summary>
    /// Computes the same count the two transform loops use, so a change to either formula must be
    /// made in all three places.
    /// </summary>
    internal static unsafe uint StepCount(signalsmith.linear.ec* self)
    {
        return (uint)(((*(int*)((nint)self + 116 + 4)) - (*(int*)((nint)self + 116)) >> 3) + 2);
    }
    internal static unsafe uint GetField276(signalsmith.linear.eb* self)
    {
        return (uint)(*(int*)((nint)self + 276));
    }
    /// <summary>
    /// Subtracts the word at offset 272 from the word at offset 232 and reinterprets the signed
    /// difference as unsigned.
    /// </summary>
    internal static unsafe uint GetFieldDifference(signalsmith.linear.eb* self)
    {
        return (uint)((*(int*)((nint)self + 232)) - (*(int*)((nint)self + 272)));
    }
    internal static unsafe uint GetField240(signalsmith.linear.eb* self)
    {
        return (uint)(*(int*)((nint)self + 240));
    }
    internal static unsafe uint GetField236(signalsmith.linear.eb* self)
    {
        return (uint)(*(int*)((nint)self + 236));
    }
    /// <summary>
    /// Offset 36 holds the pointer the other helpers below test.
    /// </summary>
    internal static unsafe void SetImpl(std.es* self, std.ib* _Ptr)
    {
        *(int*)((nint)self + 36) = (int)_Ptr;
    }
    internal static unsafe std.ib* GetImpl(std.es* self) => (std.ib*)(*(int*)((nint)self + 36));
    /// <summary>
    /// True when the pointer at offset 36 is the object's own address.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool IsLocal(std.es* self) => (*(int*)((nint)self + 36)) == (nint)self;
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool IsEmpty(std.es* self) => (*(int*)((nint)self + 36)) == 0;
    /// <summary>
    /// Clears only the word at offset 36, which IsEmpty then reports as empty.
    /// </summary>
    internal static unsafe std.es* InitFunction(std.es* self)
    {
        *(int*)((nint)self + 36) = 0;
        return self;
    }
    /// <summary>
    /// Hands the object to abi and returns the same pointer; _Flags is not read.
    /// </summary>
    internal static unsafe std.ea* DestroyFunction(std.ea* self, void* _Flags)
    {
        abi((std.es*)self);
        return self;
    }
    internal static unsafe signalsmith.stretch.z.__l32.ic* InitCapture(signalsmith.stretch.z.__l32.ic* self, signalsmith.stretch.dx* owner)
    {
        *(int*)self = (int)owner;
        return self;
    }
    /// <summary>
    /// Each channel's block starts at the base pointer at offset 552, advanced by c times the count
    /// at offset 476 times 12 bytes: with a count of 100 and c = 2 the block starts 2400 bytes past
    /// the base.
    /// </summary>
    internal static unsafe signalsmith.stretch.dx.Prediction* PredictionsFor(signalsmith.stretch.dx* self, int c)
    {
        return (signalsmith.stretch.dx.Prediction*)(((*(int*)((nint)self + 476))) * c * 12 + (*(int*)((nint)self + 552)));
    }
    /// <summary>
    /// Adds half a bin before dividing by the count at offset 328: bin 3 with a count of 512 gives
    /// 3.5 / 512, about 0.00684.
    /// </summary>
    internal static unsafe float BinToFrequency(signalsmith.stretch.dx* self, float b)
    {
        return (float)(((double)b + 0.5) / (float)(double)(uint)(*(int*)((nint)self + 328)));
    }
    internal static unsafe std.et* GetAllocator(std.go* self)
    {
        return (std.et*)self;
    }
    internal static unsafe std.ie* InitPointers(std.ie* self, float** _First, float** _Last, float** _End)
    {
        *(int*)self = (int)_First;
        *(int*)((nint)self + 4) = (int)_Last;
        *(int*)((nint)self + 8) = (int)_End;
        return self;
    }
    internal static unsafe std.ie* InitPointers(std.ie* self)
    {
        *(int*)self = 0;
        *(int*)((nint)self + 4) = 0;
        *(int*)((nint)self + 8) = 0;
        return self;
    }
    /// <summary>
    /// A zero word means nothing is held, so abw is called only for a nonzero value.
    /// </summary>
    internal static unsafe void ReleaseGuard(std.ig* self)
    {
        if ((*(int*)(self)) != 0)
        {
            abw((*(int*)(self)));
        }
    }
    /// <summary>
    /// Counts above 1073741823 (2^30 - 1, the most 4-byte elements whose byte size fits in 32 bits)
    /// go to ano(); otherwise anp receives the count.
    /// </summary>
    internal static unsafe void Reserve(std.dw* self, uint _Newcapacity)
    {
        if (_Newcapacity > 1073741823)
        {
            ano();
        }
        anp(self, _Newcapacity);
    }
    internal static unsafe void Deallocate(std.et* self, float** _Ptr, uint _Count)
    {
        uint _Bytes = _Count << 2;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe std.gq* GetAllocator(std.hz* self)
    {
        return (std.gq*)self;
    }
    internal static unsafe std.ih* InitPointers(std.ih* self)
    {
        *(int*)self = 0;
        *(int*)((nint)self + 4) = 0;
        *(int*)((nint)self + 8) = 0;
        return self;
    }
    internal static unsafe void ReleaseGuard(std.ii* self)
    {
        if ((*(int*)(self)) != 0)
        {
            abx((*(int*)(self)));
        }
    }
    internal static unsafe std.ev* GetAllocator(std.ds* self)
    {
        return (std.ev*)self;
    }
    /// <summary>
    /// 357913941 is the largest count whose size in 12-byte elements fits in 32 bits (357913941 *
    /// 12 = 4294967292); larger counts go to anw().
    /// </summary>
    internal static unsafe void Reserve(std.ds* self, uint _Newcapacity)
    {
        if (_Newcapacity > 357913941)
        {
            anw();
        }
        anx(self, _Newcapacity);
    }
    internal static unsafe void Deallocate(std.ev* self, std.eu* _Ptr, uint _Count)
    {
        uint _Bytes = _Count * 12;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    /// <summary>
    /// Allocates room for _Newcapacity floats and leaves the object empty: first and used-end both
    /// point at the new block and capacity-end sits _Newcapacity * 4 bytes further. Counts above
    /// 2^30 - 1 go to sw(); a count of zero stores null in all three slots.
    /// </summary>
    internal static unsafe void BuyRaw(std.eu* self, uint _Newcapacity)
    {
        void* _Result;
        uint _Bytes;
        float** _Vec = (float**)((nint)self + 4);
        nint _Vec_last = (nint)self + 8;
        if (_Newcapacity > 1073741823)
        {
            sw();
        }
        _Bytes = _Newcapacity << 2;
        if (_Bytes == 0)
        {
            _Result = null;
        }
        else if (_Bytes >= 4096)
        {
            _Result = awp(_Bytes);
        }
        else
        {
            _Result = @new(_Bytes);
        }
        *(int*)self = (int)(_Result);
        *(int*)_Vec = (int)(_Result);
        *(int*)_Vec_last = (int)((int)_Newcapacity * 4 + (nint)_Result);
    }
    /// <summary>
    /// Grows capacity by half again, using the requested size when that is larger and clamping at
    /// the maximum element count. Old capacity 10 gives 15, unless 20 is requested, which gives 20.
    /// The comparison against 1073741823 minus half the old capacity avoids computing a sum that
    /// would pass the maximum.
    /// </summary>
    internal static unsafe uint CalculateGrowth(std.eu* self, uint _Newsize)
    {
        uint _Old_capacity = (uint)((*(int*)((nint)self + 8)) - (*(int*)(self)) >> 2);
        if (_Old_capacity > 1073741823 - (_Old_capacity >> 1))
        {
            return 1073741823u;
        }
        uint num = (_Old_capacity >> 1) + _Old_capacity;
        uint result;
        if (num >= _Newsize)
        {
            result = num;
        }
        else
        {
            result = _Newsize;
        }
        return result;
    }
    internal static unsafe uint MaxSize(std.eu* _)
    {
        return 1073741823;
    }
    /// <summary>
    /// Used size counted in floats: a 12-byte span gives 3.
    /// </summary>
    internal static unsafe uint Size(std.eu* self)
    {
        return (uint)((*(int*)((nint)self + 4)) - (*(int*)(self)) >> 2);
    }
    internal static unsafe std.bt* End(std.eu* self, std.bt* _Ret_val)
    {
        *(int*)_Ret_val = (*(int*)((nint)self + 4));
        return _Ret_val;
    }
    internal static unsafe std.bt* Begin(std.eu* self, std.bt* _Ret_val)
    {
        *(int*)_Ret_val = (*(int*)(self));
        return _Ret_val;
    }
    internal static unsafe void Deallocate(std.gq* self, float* _Ptr, uint _Count)
    {
        uint _Bytes = _Count << 2;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe std.gs* GetAllocator(std.gr* self)
    {
        return (std.gs*)self;
    }
    internal static unsafe std.ij* InitPointers(std.ij* self)
    {
        *(int*)self = 0;
        *(int*)((nint)self + 4) = 0;
        *(int*)((nint)self + 8) = 0;
        return self;
    }
    internal static unsafe void OrphanRange(std.ew* self, short* _First, short* _Last)
    {
    }
    internal static unsafe void Deallocate(std.gs* self, short* _Ptr, uint _Count)
    {
        uint _Bytes = _Count << 1;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Ptr - 4));
            if ((nuint)((nint)_Ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe std.gs* AddressOf(std.gs* _Val) => _Val;
    /// <summary>
    /// Stores the seed as the first state word at offset 4, then fills 623 more words, each from
    /// the previous one: next = i + ((prev ^ (prev &gt;&gt; 30)) * 1812433253), with 32-bit
    /// wraparound. Seed 5 at i = 1 gives 5*1812433253 mod 2^32 + 1 = 472231674.
    /// </summary>
    internal static unsafe void Seed(std.gx* self, uint _Xx0)
    {
        *(int*)((nint)self + 4) = (int)_Xx0;
        uint _Correct_reg_value = _Xx0;
        uint _I_0 = (uint)1;
        do
        {
            uint _Previous_reg_value = _I_0 + ((_Correct_reg_value >> 30 ^ _Correct_reg_value) * 1812433253);
            *(int*)((nint)self + 4 + (int)(_I_0 * 4)) = (int)_Previous_reg_value;
            _Correct_reg_value = _Previous_reg_value;
            ++_I_0;
        } while (_I_0 < 624);
        *(int*)self = 624;
    }
    internal static unsafe void SetSecond(std.ei* self, float* _Right)
    {
        *(float*)((nint)self + 4) = *_Right;
    }
    internal static unsafe std.gk* GetAllocator(std.gb* self)
    {
        return (std.gk*)self;
    }
    internal static unsafe void DestroyBuffer(std.gf._Bxty* self)
    {
    }
    /// <summary>
    /// Only the word at offset 20 is read; values above 7 count as large.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool IsLargeString(std.gf* self) => (uint)(*(int*)((nint)self + 20)) > 7u;
    internal static unsafe std.gi* GetAllocator(std.gc* self) => (std.gi*)self;
    internal static unsafe std.gi* GetAllocatorConst(std.gc* self) => (std.gi*)self;
    internal static unsafe void DestroyBuffer(std.gg._Bxty* self)
    {
    }
    internal static unsafe void OrphanAll(std.gg* self)
    {
    }
    /// <summary>
    /// Same test as the other IsLargeString, with 15 as the limit.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool IsLargeString(std.gg* self) => (uint)(*(int*)((nint)self + 20)) > 15u;
    internal static unsafe uint MaxSize(std.da* _)
    {
        return 2147483646;
    }
    /// <summary>
    /// Frees capacity plus one 2-byte units, matching what AllocateForCapacity requested for the
    /// same capacity: capacity 7 frees 16 bytes.
    /// </summary>
    internal static unsafe void DeallocateForCapacity(std.gk* _Al, char* _Old_ptr, uint _Capacity)
    {
        uint _Bytes = _Capacity * 2 + 2;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Old_ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Old_ptr - 4));
            if ((nuint)((nint)_Old_ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe void AssignAllocator(std.cz* self, std.cz* _Right)
    {
    }
    internal static unsafe uint MaxSize(std.cz* _)
    {
        return 2147483647;
    }
    /// <summary>
    /// Frees capacity plus one single bytes: capacity 4095 is 4096 bytes and takes the large-block
    /// path.
    /// </summary>
    internal static unsafe void DeallocateForCapacity(std.gi* _Al, sbyte* _Old_ptr, uint _Capacity)
    {
        uint _Bytes = _Capacity + 1;
        uint _User_alloc_pointer;
        void* _Deallocate_pointer = _Old_ptr;
        if (_Bytes >= 4096)
        {
            _Bytes += 35;
            _User_alloc_pointer = (uint)(*(int*)((nint)_Old_ptr - 4));
            if ((nuint)((nint)_Old_ptr - (int)_User_alloc_pointer - 4) <= 31)
            {
                _Deallocate_pointer = (void*)_User_alloc_pointer;
            }
            else
            {
                _invoke_watson(default(char*), default(char*), default(char*), 0, 0);
            }
        }
        delete(_Deallocate_pointer, _Bytes);
    }
    internal static unsafe void Assign(sbyte* _Left, sbyte* _Right)
    {
        *_Left = *_Right;
    }
    internal static unsafe void Assign(char* _Left, char* _Right)
    {
        *((char*)_Left) = *((char*)_Right);
    }
    internal static unsafe float** Unfancy(float** _Ptr) => _Ptr;
    internal static unsafe float** Dereference(float*** _Val) => *_Val;
    /// <summary>
    /// Writes a zeroed 12-byte element at the used-end pointer and advances it by 12. Nothing
    /// checks capacity, so the caller must already have room for one more element.
    /// </summary>
    internal static unsafe void EmplaceBackEmpty(std.ip* self)
    {
        std.eu* _Current = (std.eu*)(*(int*)((nint)self + 4));
        *((int*)_Current) = 0;
        (*(int*)((nint)_Current + 4)) = 0;
        (*(int*)((nint)_Current + 8)) = 0;
        (*(int*)((nint)self + 4)) = (*(int*)((nint)self + 4)) + 12;
    }
    internal static unsafe void VerifyOffset(float** _Val, int* _Off)
    {
    }
    internal static unsafe float* Forward(float* _Arg)
    {
        return _Arg;
    }
    internal static unsafe void ConstructInPlace(std.gq* _Al, float* _Ptr, float* _Right)
    {
        float _Val = *_Right;
        float* _Obj = _Ptr;
        *_Obj = _Val;
    }
    /// <summary>
    /// Byte size is count * 2; counts above int.MaxValue go to sw(). Unlike AllocateForCapacity, no
    /// terminator slot is added.
    /// </summary>
    internal static unsafe short* Allocate(std.gs* _Al, uint* _Count)
    {
        void* _Result;
        uint _Bytes = (uint)((uint)(*_Count) << 1);
        if (!(int.MaxValue >= *_Count))
        {
            sw();
        }
        if (_Bytes == 0)
        {
            _Result = null;
        }
        else if (_Bytes >= 4096)
        {
            _Result = awp(_Bytes);
        }
        else
        {
            _Result = @new(_Bytes);
        }
        return (short*)_Result;
    }
    internal static unsafe short* UnwrapIterator(short** _It) => *_It;
    internal static unsafe short* Unfancy(short* _Ptr) => _Ptr;
    internal static unsafe short* Dereference(short** _Val) => *_Val;
    internal static unsafe char* Allocate(std.gk* _Al, uint* _Count)
    {
        void* _Result;
        uint _Bytes = (uint)((uint)(*_Count) << 1);
        if (!(int.MaxValue >= *_Count))
        {
            sw();
        }
        if (_Bytes == 0)
        {
            _Result = null;
        }
        else if (_Bytes >= 4096)
        {
            _Result = awp(_Bytes);
        }
        else
        {
            _Result = @new(_Bytes);
        }
        return (char*)_Result;
    }
    internal static unsafe char** AddressOf(char** _Val) => _Val;
    internal static unsafe char** Forward(char** _Arg) => _Arg;
    /// <summary>
    /// Byte size equals the count, with no upper-bound check.
    /// </summary>
    internal static unsafe sbyte* Allocate(std.gi* _Al, uint* _Count)
    {
        void* _Result;
        uint _Bytes = (uint)(*_Count);
        if (_Bytes == 0)
        {
            _Result = null;
        }
        else if (_Bytes >= 4096)
        {
            _Result = awp(_Bytes);
        }
        else
        {
            _Result = @new(_Bytes);
        }
        return (sbyte*)_Result;
    }
    internal static unsafe sbyte** AddressOf(sbyte** _Val) => _Val;
    internal static unsafe sbyte** Forward(sbyte** _Arg) => _Arg;
    internal static unsafe void VerifyRange(std.bt* _First, std.bt* _Last)
    {
    }
    /// <summary>
    /// Returns the number of 4-byte floats between the two pointers, negative when _Last is before
    /// _First.
    /// </summary>
    internal static unsafe int Distance(float* _First, float* _Last)
    {
        return (int)((nint)_Last - (nint)_First >> 2);
    }
    /// <summary>
    /// Replaces the contents with _Newsize floats from _First. Past capacity, acc makes room and
    /// aox copies everything from the first slot. Within capacity but past the current size,
    /// memmove overwrites the existing elements and aox appends the rest after the old end.
    /// Otherwise apa copies into the front and the end is cut back to _Newsize. Example: size 3,
    /// capacity 8, new size 5 moves 12 bytes, then aox appends 2 floats.
    /// </summary>
    internal static unsafe void AssignCounted(std.eu* self, float* _First, uint _Newsize)
    {
        if (_Newsize > (uint)((*(int*)((nint)self + 8)) - (*(int*)(self)) >> 2))
        {
            acc(self, _Newsize);
            int _Last = *(int*)(self);
            float* _New_last = (float*)aox(_First, _Newsize, _Last, (std.gq*)self);
            (*(int*)((nint)self + 4)) = (int)_New_last;
        }
        else
        {
            uint _Count = (uint)((*(int*)((nint)self + 4)) - (*(int*)(self)) >> 2);
            if (_Newsize > _Count)
            {
                memmove((void*)(*(int*)(self)), (void*)_First, _Count << 2);
                _First = (float*)((int)(_Count * 4) + (nint)_First);
                int _Old_last = *(int*)((nint)self + 4);
                float* _New_last = (float*)aox(_First, _Newsize - _Count, _Old_last, (std.gq*)self);
                (*(int*)((nint)self + 4)) = (int)_New_last;
            }
            else
            {
                float* _New_last = (float*)((int)(_Newsize << 2) + (*(int*)(self)));
                apa(_First, _Newsize, (*(int*)(self)));
                (*(int*)((nint)self + 4)) = (int)_New_last;
            }
        }
    }
    internal static unsafe uint* Forward(uint* _Arg) => _Arg;
    /// <summary>
    /// Writes the negated real and imaginary parts into self, which serves as the output, and
    /// returns it: 3-4i becomes -3+4i.
    /// </summary>
    internal static unsafe std.bu* Negate(std.bu* self, std.bu* _Left)
    {
        float _Left_imag = *(float*)((nint)_Left + 4);
        float _Right_imag = -_Left_imag;
        float _Left_real = *(float*)_Left;
        float _Right_real = -_Left_real;
        *(float*)self = _Right_real;
        (*(float*)((nint)self + 4)) = _Right_imag;
        return self;
    }
    /// <summary>
    /// Same scaling as the other SampleUniform, but the bounds come from _Params instead of self.
    /// </summary>
    internal static unsafe float SampleUniform(std.hy* self, std.gx* _Eng, std.hy.param_type* _Params)
    {
        float value = arw(_Eng);
        return (float)(((double)(*(float*)((nint)_Params + 4)) - (double)(*(float*)(_Params))) * value + (*(float*)(_Params)));
    }
    internal static unsafe std.eu* AddressOf(std.eu* _Ptr) => _Ptr;
}
