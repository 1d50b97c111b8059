internal partial class Module1
{
    internal static unsafe std.jl* InitPredictionBackout(
        std.jl* a,
        signalsmith.stretch.dx.Prediction* _Dest,
        std.hn* _Al_
    ) {
        *(signalsmith.stretch.dx.Prediction**)a = _Dest;
        *(signalsmith.stretch.dx.Prediction**)((byte*)a + 4) = _Dest;
        *(std.hn**)((byte*)a + 8) = _Al_;
        return a;
    }

    /// <summary>
    /// Frees the buffer named by a reallocation guard: offset 4 holds the buffer pointer and offset
    /// 8 its element count, and each Prediction element is 12 bytes. A null buffer pointer means
    /// there is nothing to free.
    /// </summary>
    internal static unsafe void ReleasePredictionGuard(
        std.em._Reallocation_guard2* a
    ) {
        void* p = *(void**)((byte*)a + 4);
        if (p != null) {
            // The byte size is count * 12. For example, 400 elements give 4800 bytes, which is at
            // or above the 4096 threshold where AllocatePredictions used AllocateAligned.
            uint local = *(uint*)((byte*)a + 8) * 12u;
            if (local >= 4096u) {
                // Large blocks were allocated with 35 extra bytes. The size passed to delete must
                // include them, and the pointer freed is the raw one stored just below the aligned
                // address.
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                // AllocateAligned places the aligned address 4 to 35 bytes past the raw block, so
                // p - raw - 4 must fall in 0..31. Any other value means the stored word did not
                // come from that function, and _invoke_watson is called instead of freeing.
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
    }

    /// <summary>
    /// Moves a Prediction vector onto a new buffer. The old buffer, if any, is freed using its full
    /// capacity. Then the first, last and end pointers at offsets 0, 4 and 8 are set from _Newvec,
    /// _Newsize and _Newcapacity. Elements must already be in _Newvec, because the old storage is
    /// gone after this call.
    /// </summary>
    internal static unsafe void ChangePredictionArray(
        std.em* a,
        signalsmith.stretch.dx.Prediction* _Newvec,
        uint _Newsize,
        uint _Newcapacity
    ) {
        byte* first = *(byte**)a;
        if (first != null) {
            void* p = first;
            // The capacity in bytes is end minus first, rounded to whole 12-byte elements. It must
            // equal the size requested at allocation so that the aligned-or-plain decision below
            // matches the one AllocatePredictions made.
            uint local = (uint)((int)(*(byte**)((byte*)a + 8) - first) / 12 * 12);
            if (local >= 4096u) {
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
        *(signalsmith.stretch.dx.Prediction**)a = _Newvec;
        *(byte**)((byte*)a + 4) = (byte*)_Newvec + _Newsize * 12u;
        *(byte**)((byte*)a + 8) = (byte*)_Newvec + _Newcapacity * 12u;
    }

    /// <summary>
    /// Picks the new capacity when a Prediction vector must hold _Newsize elements. The current
    /// capacity grows by half, unless that would pass the 357913941 limit or still fall short of
    /// _Newsize.
    /// </summary>
    internal static unsafe uint CalculatePredictionGrowth(
        std.em* a,
        uint _Newsize
    ) {
        // Current capacity in elements; for example, a 120-byte span gives 10.
        uint local = (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) / 12);
        // Tests whether capacity + capacity/2 exceeds the limit without forming the sum, so the
        // test cannot wrap. Near the limit the result is clamped to the limit.
        if (local > 357913941u - (local >> 1)) {
            return 357913941u;
        }
        uint p = (local >> 1) + local;
        uint ret;
        // With capacity 10, p is 15: a request for 12 returns 15, and a request for 20 returns 20.
        // From an empty vector p is 0, so _Newsize is returned.
        if (p >= _Newsize) {
            ret = p;
        }
        else {
            ret = _Newsize;
        }
        return ret;
    }

    /// <summary>
    /// 357913941 is the largest count whose byte size, count * 12, still fits in 32 unsigned bits
    /// (357913941 * 12 = 4294967292).
    /// </summary>
    internal static unsafe uint PredictionMaxSize(
        std.em* a
    ) {
        return 357913941u;
    }

    /// <summary>
    /// Same release as ReleasePredictionGuard but for 8-byte PitchMapPoint elements, so the byte
    /// size is count &lt;&lt; 3.
    /// </summary>
    internal static unsafe void ReleasePitchPointGuard(
        std.en._Reallocation_guard2* a
    ) {
        void* p = *(void**)((byte*)a + 4);
        if (p != null) {
            uint local = *(uint*)((byte*)a + 8) << 3;
            if (local >= 4096u) {
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
    }

    /// <summary>
    /// PitchMapPoint counterpart of ChangePredictionArray with 8-byte elements. The right-then-left
    /// shift of the byte span rounds it down to a multiple of 8.
    /// </summary>
    internal static unsafe void ChangePitchPointArray(
        std.en* a,
        signalsmith.stretch.dx.PitchMapPoint* _Newvec,
        uint _Newsize,
        uint _Newcapacity
    ) {
        byte* first = *(byte**)a;
        if (first != null) {
            void* p = first;
            uint local = (uint)((int)(*(byte**)((byte*)a + 8) - first) >> 3 << 3);
            if (local >= 4096u) {
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
        *(signalsmith.stretch.dx.PitchMapPoint**)a = _Newvec;
        *(byte**)((byte*)a + 4) = (byte*)_Newvec + _Newsize * 8u;
        *(byte**)((byte*)a + 8) = (byte*)_Newvec + _Newcapacity * 8u;
    }

    /// <summary>
    /// Growth rule for PitchMapPoint vectors: half again the current capacity, clamped to
    /// 536870911, and raised to _Newsize when that is larger.
    /// </summary>
    internal static unsafe uint CalculatePitchPointGrowth(
        std.en* a,
        uint _Newsize
    ) {
        uint local = (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) >> 3);
        if (local > 536870911u - (local >> 1)) {
            return 536870911u;
        }
        uint p = (local >> 1) + local;
        uint ret;
        if (p >= _Newsize) {
            ret = p;
        }
        else {
            ret = _Newsize;
        }
        return ret;
    }

    /// <summary>
    /// 536870911 is the largest count for which count &lt;&lt; 3 fits in 32 bits.
    /// </summary>
    internal static unsafe uint PitchPointMaxSize(
        std.en* a
    ) {
        return 536870911u;
    }

    /// <summary>
    /// Reinterprets the same address as the allocator type; no memory is read.
    /// </summary>
    internal static unsafe std.hr* GetPeakAllocator(
        std.hs* a
    ) {
        return (std.hr*)a;
    }

    internal static unsafe void OrphanPeakRange(
        std.eo* a,
        signalsmith.stretch.dx.Peak* A_0,
        signalsmith.stretch.dx.Peak* A_1
    ) {
    }

    internal static unsafe signalsmith.stretch.dx.Peak* AllocatePeaks(
        std.hr* a,
        uint _Count
    ) {
        if (_Count > 536870911u) {
            sw();
        }
        uint local = _Count << 3;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (signalsmith.stretch.dx.Peak*)ptr;
    }

    /// <summary>
    /// 153391689 is the largest count for which count * 28 stays under 2^32, matching the 28-byte
    /// Band size used by BandCapacity and AllocateBands.
    /// </summary>
    internal static unsafe uint BandAllocatorMaxSize(
        std.ht* A_0
    ) {
        return 153391689u;
    }

    internal static unsafe std.ht* GetBandAllocator(
        std.ep* a
    ) {
        return (std.ht*)a;
    }

    /// <summary>
    /// Capacity in 28-byte Band elements, from the end and first pointers at offsets 8 and 0.
    /// </summary>
    internal static unsafe uint BandCapacity(
        std.ep* a
    ) {
        return (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) / 28);
    }

    /// <summary>
    /// Sets first, last and end to null, giving an empty vector with no buffer. The release and
    /// change paths skip a null buffer.
    /// </summary>
    internal static unsafe std.jp* InitStepVector(
        std.jp* a
    ) {
        *(void**)a = null;
        *(void**)((byte*)a + 4) = null;
        *(void**)((byte*)a + 8) = null;
        return a;
    }

    internal static unsafe std.hv* GetStepAllocator(
        std.hv* a
    ) {
        return a;
    }

    internal static unsafe void OrphanComplexRange(
        std.er* a,
        std.bu* A_0,
        std.bu* A_1
    ) {
    }

    /// <summary>
    /// Runs a complex forward transform on split real and imaginary arrays. The size comes from the
    /// working buffer at offsets 24 and 28, which holds size real floats followed by size imaginary
    /// floats, so its byte span divided by 8 is the size.
    /// </summary>
    internal static unsafe void ForwardFft(
        signalsmith.linear.ed* a,
        float* inR,
        float* inI,
        float* outR,
        float* outI
    ) {
        byte* working = *(byte**)((byte*)a + 24);
        uint size = (uint)((int)(*(byte**)((byte*)a + 28) - working) >> 3);
        // A one-point transform is the identity, so the single value is copied without touching
        // the working buffer.
        if (size <= 1u) {
            *outR = *inR;
            *outI = *inI;
        }
        else {
            float* workingR = (float*)working;
            // The plan object at offset 12 is passed on. Its own working pointers at its offsets
            // 12 and 16 are the same words as this object's offsets 24 and 28. Stride starts at 1
            // because the input is contiguous.
            RunForwardPasses((signalsmith.linear.ee*)((byte*)a + 12), size, 1u, inR, inI, outR, outI, workingR, workingR + size);
        }
    }

    /// <summary>
    /// Inverse counterpart of ForwardFft, with the same size lookup and single-point copy; it
    /// recurses through RunInversePasses.
    /// </summary>
    internal static unsafe void InverseFft(
        signalsmith.linear.ed* a,
        float* inR,
        float* inI,
        float* outR,
        float* outI
    ) {
        byte* working = *(byte**)((byte*)a + 24);
        uint size = (uint)((int)(*(byte**)((byte*)a + 28) - working) >> 3);
        if (size <= 1u) {
            *outR = *inR;
            *outI = *inI;
        }
        else {
            float* workingR = (float*)working;
            RunInversePasses((signalsmith.linear.ee*)((byte*)a + 12), size, 1u, inR, inI, outR, outI, workingR, workingR + size);
        }
    }

    /// <summary>
    /// In-place two-point butterfly across the two halves of split arrays. The half length is read
    /// from offset 36 of a, and each pair (x, y) at index i and i + half becomes (x + y, x - y).
    /// With half 2 and real parts [1, 2, 3, 5], the result is [4, 7, -2, -3].
    /// </summary>
    internal static unsafe void ApplyTwoPointStep(
        signalsmith.linear.cc* a,
        float* f0r,
        float* f0i
    ) {
        uint half = *(uint*)((byte*)a + 36);
        float* f1r = f0r + half;
        float* f1i = f0i + half;
        for (uint index = 0u; index < half; ++index) {
            // Both values of the pair are read into locals before any write, since the writes
            // overwrite the same slots.
            float ar = f0r[index];
            float ai = f0i[index];
            float br = f1r[index];
            float bi = f1i[index];
            f0r[index] = br + ar;
            f0i[index] = bi + ai;
            f1r[index] = ar - br;
            f1i[index] = ai - bi;
        }
    }

    internal static unsafe std.et* GetFloatPointerAllocator(
        std.go* a
    ) {
        return (std.et*)a;
    }

    /// <summary>
    /// Allocates _Count 4-byte pointer slots. The 1073741823 bound keeps _Count &lt;&lt; 2 within
    /// 32 bits, and the null, aligned and plain paths are the same as in the other allocators.
    /// </summary>
    internal static unsafe float** AllocateFloatPointers(
        std.et* a,
        uint _Count
    ) {
        if (_Count > 1073741823u) {
            sw();
        }
        uint local = _Count << 2;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (float**)ptr;
    }

    internal static unsafe std.ev* GetVectorAllocator(
        std.gp* a
    ) {
        return (std.ev*)a;
    }

    /// <summary>
    /// Allocates _Count 12-byte vector records, bounded by 357913941 so that count * 12 cannot
    /// wrap.
    /// </summary>
    internal static unsafe std.eu* AllocateVectors(
        std.ev* a,
        uint _Count
    ) {
        if (_Count > 357913941u) {
            sw();
        }
        uint local = _Count * 12u;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (std.eu*)ptr;
    }

    internal static unsafe std.gs* RebindAllocator(
        std.gr* a
    ) {
        return (std.gs*)a;
    }

    internal static unsafe void VerifyShortOffset(
        short** _Val,
        int* _Off
    ) {
    }

    internal static unsafe short** UnfancyShortPointer(
        short** _Arg
    ) {
        return _Arg;
    }

    internal static unsafe void VerifyFloatOffset(
        float** _Val,
        int* _Off
    ) {
    }

    internal static unsafe float** UnfancyFloatPointer(
        float** _Arg
    ) {
        return _Arg;
    }

    /// <summary>
    /// Copies _Byte_count raw bytes into _Dest with memmove, so the ranges may overlap. It returns
    /// the address just past the copied bytes, which serves as the next write position.
    /// _Object_count plays no part in the result.
    /// </summary>
    internal static unsafe float* CopyBytesToFloats(
        sbyte* _First_ch,
        float* _Dest,
        uint _Byte_count,
        uint _Object_count
    ) {
        memmove(_Dest, _First_ch, _Byte_count);
        return (float*)((byte*)_Dest + _Byte_count);
    }

    internal static unsafe void ConstructFloat(
        std.gq* __unnamed000,
        float* _Ptr,
        float* a
    ) {
        *_Ptr = *a;
    }

    internal static unsafe signalsmith.stretch.dx.Prediction* UnfancyPrediction(
        signalsmith.stretch.dx.Prediction* _Arg
    ) {
        return _Arg;
    }

    internal static unsafe signalsmith.stretch.dx.Prediction* ToAddressPrediction(
        signalsmith.stretch.dx.Prediction* _Ptr
    ) {
        return _Ptr;
    }

    /// <summary>
    /// Zeroes the three floats that make up one 12-byte Prediction and returns the same pointer.
    /// </summary>
    internal static unsafe signalsmith.stretch.dx.Prediction* ResetPrediction(
        signalsmith.stretch.dx.Prediction* a
    ) {
        float* values = (float*)a;
        values[0] = 0f;
        values[1] = 0f;
        values[2] = 0f;
        return a;
    }

    internal static unsafe signalsmith.stretch.dx.PitchMapPoint* UnfancyPitchPoint(
        signalsmith.stretch.dx.PitchMapPoint* _Arg
    ) {
        return _Arg;
    }

    internal static unsafe signalsmith.stretch.dx.PitchMapPoint* ToAddressPitchPoint(
        signalsmith.stretch.dx.PitchMapPoint* _Ptr
    ) {
        return _Ptr;
    }

    internal static unsafe signalsmith.stretch.dx.Peak* LoadPeakPointer(
        signalsmith.stretch.dx.Peak** _Val
    ) {
        return *_Val;
    }

    /// <summary>
    /// Reads the requested count from *_Count and allocates exactly that many 8-byte complex
    /// values. *_Count is left unchanged, so the caller's count still matches the block.
    /// </summary>
    internal static unsafe std.bu* AllocateComplexAtLeast(
        std.hw* _Al,
        uint* _Count
    ) {
        uint count = *_Count;
        if (count > 536870911u) {
            sw();
        }
        uint local = count << 3;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (std.bu*)ptr;
    }

    internal static unsafe std.bu* LoadComplexPointer(
        std.bu** _It
    ) {
        return *_It;
    }

    /// <summary>
    /// Writes one complex zero at the last pointer held at offset 4 and advances that pointer by
    /// two floats (8 bytes), so the backout record covers one more constructed element. Space for
    /// the element must already be allocated.
    /// </summary>
    internal static unsafe void EmplaceZeroComplex(
        std.ju* a
    ) {
        float* last = *(float**)((byte*)a + 4);
        last[0] = 0f;
        last[1] = 0f;
        *(float**)((byte*)a + 4) = last + 2;
    }

    internal static unsafe signalsmith.linear.cc.Step* UnfancyStep(
        signalsmith.linear.cc.Step* _Arg
    ) {
        return _Arg;
    }

    /// <summary>
    /// Returns a 32-byte-aligned block of at least _Bytes bytes and keeps the real allocation
    /// address in the 4 bytes just below the returned pointer.
    /// </summary>
    internal static unsafe void* AllocateAligned(
        uint _Bytes
    ) {
        // The 35 extra bytes cover up to 31 bytes of alignment shift plus the 4-byte slot. If the
        // addition wraps, total ends at or below _Bytes and sw() is called.
        uint total = _Bytes + 35u;
        if (total <= _Bytes) {
            sw();
        }
        void* raw = @new(total);
        if (raw == null) {
            _invoke_watson(null, null, null, 0u, 0u);
        }
        // Adding 35 before masking leaves at least 4 bytes before the aligned address. For
        // example, raw 0x1000 gives 0x1020, 32 bytes in, and raw 0x101C also gives 0x1020, only 4
        // bytes in but still room for the stored pointer.
        void* aligned = (void*)(((ulong)raw + 35UL) & ~31UL);
        *(void**)((byte*)aligned - 4) = raw;
        return aligned;
    }

    /// <summary>
    /// Byte size for count 8-byte items. Counts above 536870911 call sw() so the shift cannot wrap.
    /// </summary>
    internal static uint BytesForEightByteItems(
        uint _Count
    ) {
        if (_Count > 536870911u) {
            sw();
        }
        return _Count << 3;
    }

    /// <summary>
    /// Byte size for 12-byte items, with the matching 357913941 bound.
    /// </summary>
    internal static uint BytesForTwelveByteItems(
        uint _Count
    ) {
        if (_Count > 357913941u) {
            sw();
        }
        return _Count * 12u;
    }

    /// <summary>
    /// Moves the first pointer up to last, so the record no longer spans any constructed complex
    /// values. It returns last as the end of what was built.
    /// </summary>
    internal static unsafe std.bu* ReleaseComplexBackout(
        std.ju* a
    ) {
        std.bu* last = *(std.bu**)((byte*)a + 4);
        *(std.bu**)a = last;
        return last;
    }

    internal static unsafe void DestroyComplexBackout(
        std.ju* a
    ) {
    }

    /// <summary>
    /// Complex counterpart of InitPredictionBackout: start and current both point at _Dest, and the
    /// allocator goes at offset 8.
    /// </summary>
    internal static unsafe std.ju* InitComplexBackout(
        std.ju* a,
        std.bu* _Dest,
        std.hw* _Al_
    ) {
        *(std.bu**)a = _Dest;
        *(std.bu**)((byte*)a + 4) = _Dest;
        *(std.hw**)((byte*)a + 8) = _Al_;
        return a;
    }

    internal static unsafe uint PredictionAllocatorMaxSize(
        std.hn* A_0
    ) {
        return 357913941u;
    }

    internal static unsafe std.hn* GetPredictionAllocator(
        std.em* a
    ) {
        return (std.hn*)a;
    }

    /// <summary>
    /// Capacity in 12-byte Prediction elements, from end minus first.
    /// </summary>
    internal static unsafe uint PredictionCapacity(
        std.em* a
    ) {
        return (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) / 12);
    }

    /// <summary>
    /// Prediction allocator: _Count * 12 bytes, bounded by 357913941, with the same zero, aligned
    /// and plain paths as AllocatePeaks.
    /// </summary>
    internal static unsafe signalsmith.stretch.dx.Prediction* AllocatePredictions(
        std.hn* a,
        uint _Count
    ) {
        if (_Count > 357913941u) {
            sw();
        }
        uint local = _Count * 12u;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (signalsmith.stretch.dx.Prediction*)ptr;
    }

    internal static unsafe uint PitchPointAllocatorMaxSize(
        std.hp* A_0
    ) {
        return 536870911u;
    }

    internal static unsafe std.hp* GetPitchPointAllocator(
        std.en* a
    ) {
        return (std.hp*)a;
    }

    internal static unsafe uint PitchPointCapacity(
        std.en* a
    ) {
        return (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) >> 3);
    }

    /// <summary>
    /// PitchMapPoint allocator with 8-byte elements and the 536870911 bound.
    /// </summary>
    internal static unsafe signalsmith.stretch.dx.PitchMapPoint* AllocatePitchPoints(
        std.hp* a,
        uint _Count
    ) {
        if (_Count > 536870911u) {
            sw();
        }
        uint local = _Count << 3;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (signalsmith.stretch.dx.PitchMapPoint*)ptr;
    }

    /// <summary>
    /// Peak guard release: the count at offset 8 times 8 bytes, with the same large-block
    /// raw-pointer recovery as ReleasePredictionGuard.
    /// </summary>
    internal static unsafe void ReleasePeakGuard(
        std.eo._Reallocation_guard2* a
    ) {
        void* p = *(void**)((byte*)a + 4);
        if (p != null) {
            uint local = *(uint*)((byte*)a + 8) << 3;
            if (local >= 4096u) {
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
    }

    /// <summary>
    /// Peak growth: 1.5 times the capacity, clamped at 536870911 and never below _Newsize.
    /// </summary>
    internal static unsafe uint CalculatePeakGrowth(
        std.eo* a,
        uint _Newsize
    ) {
        uint local = (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) >> 3);
        if (local > 536870911u - (local >> 1)) {
            return 536870911u;
        }
        uint p = (local >> 1) + local;
        uint ret;
        if (p >= _Newsize) {
            ret = p;
        }
        else {
            ret = _Newsize;
        }
        return ret;
    }

    internal static unsafe std.ht* RebindBandAllocator(
        std.hu* a
    ) {
        return (std.ht*)a;
    }

    internal static unsafe signalsmith.stretch.dx.Band* AllocateBands(
        std.ht* a,
        uint _Count
    ) {
        if (_Count > 153391689u) {
            sw();
        }
        uint local = _Count * 28u;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (signalsmith.stretch.dx.Band*)ptr;
    }

    internal static unsafe void OrphanStepRange(
        std.eq* a,
        signalsmith.linear.cc.Step* A_0,
        signalsmith.linear.cc.Step* A_1
    ) {
    }

    /// <summary>
    /// Same as ForwardFft but called on the inner plan object, whose working buffer pointers sit at
    /// its offsets 12 and 16.
    /// </summary>
    internal static unsafe void ForwardFftInner(
        signalsmith.linear.ee* a,
        float* inR,
        float* inI,
        float* outR,
        float* outI
    ) {
        byte* working = *(byte**)((byte*)a + 12);
        uint size = (uint)((int)(*(byte**)((byte*)a + 16) - working) >> 3);
        if (size <= 1u) {
            *outR = *inR;
            *outI = *inI;
        }
        else {
            float* workingR = (float*)working;
            RunForwardPasses(a, size, 1u, inR, inI, outR, outI, workingR, workingR + size);
        }
    }

    /// <summary>
    /// Inverse counterpart of ForwardFftInner, recursing through RunInversePasses.
    /// </summary>
    internal static unsafe void InverseFftInner(
        signalsmith.linear.ee* a,
        float* inR,
        float* inI,
        float* outR,
        float* outI
    ) {
        byte* working = *(byte**)((byte*)a + 12);
        uint size = (uint)((int)(*(byte**)((byte*)a + 16) - working) >> 3);
        if (size <= 1u) {
            *outR = *inR;
            *outI = *inI;
        }
        else {
            float* workingR = (float*)working;
            RunInversePasses(a, size, 1u, inR, inI, outR, outI, workingR, workingR + size);
        }
    }

    /// <summary>
    /// Release for a guard over 8-byte complex values, freeing count &lt;&lt; 3 bytes.
    /// </summary>
    internal static unsafe void ReleaseComplexGuard(
        std.er._Reallocation_guard2* a
    ) {
        void* p = *(void**)((byte*)a + 4);
        if (p != null) {
            uint local = *(uint*)((byte*)a + 8) << 3;
            if (local >= 4096u) {
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
    }

    /// <summary>
    /// Moves a complex vector onto _Newvec after freeing the old buffer by its full 8-byte-element
    /// capacity.
    /// </summary>
    internal static unsafe void ChangeComplexArray(
        std.er* a,
        std.bu* _Newvec,
        uint _Newsize,
        uint _Newcapacity
    ) {
        byte* first = *(byte**)a;
        if (first != null) {
            void* p = first;
            uint local = (uint)((int)(*(byte**)((byte*)a + 8) - first) >> 3 << 3);
            if (local >= 4096u) {
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
        *(std.bu**)a = _Newvec;
        *(byte**)((byte*)a + 4) = (byte*)_Newvec + _Newsize * 8u;
        *(byte**)((byte*)a + 8) = (byte*)_Newvec + _Newcapacity * 8u;
    }

    /// <summary>
    /// Complex growth: half again the current capacity, clamped to 536870911 and raised to _Newsize
    /// if that is larger.
    /// </summary>
    internal static unsafe uint CalculateComplexGrowth(
        std.er* a,
        uint _Newsize
    ) {
        uint local = (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) >> 3);
        if (local > 536870911u - (local >> 1)) {
            return 536870911u;
        }
        uint p = (local >> 1) + local;
        uint ret;
        if (p >= _Newsize) {
            ret = p;
        }
        else {
            ret = _Newsize;
        }
        return ret;
    }

    internal static unsafe uint ComplexMaxSize(
        std.er* a
    ) {
        return 536870911u;
    }

    /// <summary>
    /// Returns the next 32-bit pseudo-random value. Word 0 of a is a read index, and the 1248 words
    /// after it form two halves of 624 state words. When the index reaches 624, RefillUpperHalf
    /// fills words 624 to 1247. When it reaches 1248, RefillLowerHalf refills words 0 to 623 and
    /// resets the index to 0.
    /// </summary>
    internal static unsafe uint NextRandom(
        std.gx* a
    ) {
        uint* index = (uint*)a;
        uint* state = index + 1;
        // The refill runs before the read, so the word at the index has just been computed.
        if (*index == 624u) {
            RefillUpperHalf(a);
        }
        else if (*index >= 1248u) {
            RefillLowerHalf(a);
        }
        uint value = state[*index];
        *index = *index + 1u;
        // The state word is tempered by four xor-shift steps before it is returned; the stored
        // word itself stays unchanged.
        value = value ^ value >> 11;
        value = value ^ (value & 4282013869u) << 7;
        value = value ^ (value & 4294958988u) << 15;
        return value >> 18 ^ value;
    }

    internal static unsafe signalsmith.stretch.dx.Prediction* LoadPredictionPointer(
        signalsmith.stretch.dx.Prediction** _Val
    ) {
        return *_Val;
    }

    internal static unsafe signalsmith.stretch.dx.Prediction* PassPrediction(
        signalsmith.stretch.dx.Prediction* _Arg
    ) {
        return _Arg;
    }

    internal static unsafe signalsmith.stretch.dx.PitchMapPoint* LoadPitchPointPointer(
        signalsmith.stretch.dx.PitchMapPoint** _Val
    ) {
        return *_Val;
    }

    internal static unsafe signalsmith.stretch.dx.PitchMapPoint* PassPitchPoint(
        signalsmith.stretch.dx.PitchMapPoint* _Arg
    ) {
        return _Arg;
    }

    internal static unsafe void VerifyPeakOffset(
        signalsmith.stretch.dx.Peak** _Val,
        int* _Off
    ) {
    }

    internal static unsafe signalsmith.stretch.dx.Peak** UnfancyPeakPointer(
        signalsmith.stretch.dx.Peak** _Arg
    ) {
        return _Arg;
    }

    internal static unsafe signalsmith.stretch.dx.Peak* PassPeak(
        signalsmith.stretch.dx.Peak* _Val
    ) {
        return _Val;
    }

    internal static unsafe std.bu* UnfancyComplex(
        std.bu* _Arg
    ) {
        return _Arg;
    }

    internal static unsafe std.bu* ToAddressComplex(
        std.bu* _Ptr
    ) {
        return _Ptr;
    }

    internal static unsafe void ConstructZeroComplex(
        std.hw* __unnamed000,
        std.bu* _Ptr
    ) {
        float* values = (float*)_Ptr;
        values[0] = 0f;
        values[1] = 0f;
    }

    /// <summary>
    /// Step counterpart of AllocateComplexAtLeast, allocating exactly *_Count 8-byte elements.
    /// </summary>
    internal static unsafe signalsmith.linear.cc.Step* AllocateStepsAtLeast(
        std.hv* _Al,
        uint* _Count
    ) {
        uint count = *_Count;
        if (count > 536870911u) {
            sw();
        }
        uint local = count << 3;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (signalsmith.linear.cc.Step*)ptr;
    }

    internal static unsafe signalsmith.linear.cc.Step* LoadStepPointer(
        signalsmith.linear.cc.Step** _It
    ) {
        return *_It;
    }

    internal static unsafe signalsmith.linear.cc.Step* ToAddressStep(
        signalsmith.linear.cc.Step* _Ptr
    ) {
        return _Ptr;
    }

    /// <summary>
    /// Byte size for count Bands at 28 bytes each; counts above 153391689 call sw().
    /// </summary>
    internal static uint BytesForBands(
        uint _Count
    ) {
        if (_Count > 153391689u) {
            sw();
        }
        return _Count * 28u;
    }

    /// <summary>
    /// Recursive forward transform over split real and imaginary arrays whose elements lie stride
    /// apart. While size / 4 is above 1, the quarter-size problem at four times the stride runs
    /// first with output and working swapped, so its result lands in the working arrays, and azr
    /// then works at full size into the outputs. Each level swaps the pair again, so the buffers
    /// alternate down the recursion. Size 32 recurses to 8 at stride 4 and to 2 at stride 16, then
    /// azr runs for 8 and for 32.
    /// </summary>
    internal static unsafe void RunForwardPasses(
        signalsmith.linear.ee* a,
        uint size,
        uint stride,
        float* inputR,
        float* inputI,
        float* outputR,
        float* outputI,
        float* workingR,
        float* workingI
    ) {
        if (size >> 2 > 1u) {
            RunForwardPasses(a, size >> 2, stride << 2, inputR, inputI, workingR, workingI, outputR, outputI);
            azr(a, size, stride, workingR, workingI, outputR, outputI);
        }
        else if (size == 4u) {
            azr(a, 4u, stride, inputR, inputI, outputR, outputI);
        }
        else {
            for (uint index = 0u; index < stride; ++index) {
                float ar = inputR[index];
                float ai = inputI[index];
                float br = inputR[index + stride];
                float bi = inputI[index + stride];
                outputR[index] = br + ar;
                outputI[index] = bi + ai;
                outputR[index + stride] = ar - br;
                outputI[index + stride] = ai - bi;
            }
        }
    }

    /// <summary>
    /// Inverse counterpart of RunForwardPasses, with identical recursion and buffer swapping,
    /// calling azs instead of azr. The two-point base case is unchanged, because sum and difference
    /// are the same in both directions.
    /// </summary>
    internal static unsafe void RunInversePasses(
        signalsmith.linear.ee* a,
        uint size,
        uint stride,
        float* inputR,
        float* inputI,
        float* outputR,
        float* outputI,
        float* workingR,
        float* workingI
    ) {
        if (size >> 2 > 1u) {
            RunInversePasses(a, size >> 2, stride << 2, inputR, inputI, workingR, workingI, outputR, outputI);
            azs(a, size, stride, workingR, workingI, outputR, outputI);
        }
        else if (size == 4u) {
            azs(a, 4u, stride, inputR, inputI, outputR, outputI);
        }
        else {
            for (uint index = 0u; index < stride; ++index) {
                float ar = inputR[index];
                float ai = inputI[index];
                float br = inputR[index + stride];
                float bi = inputI[index + stride];
                outputR[index] = br + ar;
                outputI[index] = bi + ai;
                outputR[index + stride] = ar - br;
                outputI[index + stride] = ai - bi;
            }
        }
    }

    /// <summary>
    /// Step counterpart of ReleaseComplexBackout: first is moved to last, and last is returned.
    /// </summary>
    internal static unsafe signalsmith.linear.cc.Step* ReleaseStepBackout(
        std.jw* a
    ) {
        signalsmith.linear.cc.Step* last = *(signalsmith.linear.cc.Step**)((byte*)a + 4);
        *(signalsmith.linear.cc.Step**)a = last;
        return last;
    }

    internal static unsafe void DestroyStepBackout(
        std.jw* a
    ) {
    }

    /// <summary>
    /// Records _Dest as both start and current position and keeps the allocator at offset 8.
    /// </summary>
    internal static unsafe std.jw* InitStepBackout(
        std.jw* a,
        signalsmith.linear.cc.Step* _Dest,
        std.hv* _Al_
    ) {
        *(signalsmith.linear.cc.Step**)a = _Dest;
        *(signalsmith.linear.cc.Step**)((byte*)a + 4) = _Dest;
        *(std.hv**)((byte*)a + 8) = _Al_;
        return a;
    }

    internal static unsafe std.hn* RebindPredictionAllocator(
        std.ho* a
    ) {
        return (std.hn*)a;
    }

    internal static unsafe std.hp* RebindPitchPointAllocator(
        std.hq* a
    ) {
        return (std.hp*)a;
    }

    /// <summary>
    /// Release for a guard over 8-byte Step elements.
    /// </summary>
    internal static unsafe void ReleaseStepGuard(
        std.eq._Reallocation_guard2* a
    ) {
        void* p = *(void**)((byte*)a + 4);
        if (p != null) {
            uint local = *(uint*)((byte*)a + 8) << 3;
            if (local >= 4096u) {
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
    }

    /// <summary>
    /// Moves a Step vector onto _Newvec, freeing the old buffer by its 8-byte-element capacity
    /// first.
    /// </summary>
    internal static unsafe void ChangeStepArray(
        std.eq* a,
        signalsmith.linear.cc.Step* _Newvec,
        uint _Newsize,
        uint _Newcapacity
    ) {
        byte* first = *(byte**)a;
        if (first != null) {
            void* p = first;
            uint local = (uint)((int)(*(byte**)((byte*)a + 8) - first) >> 3 << 3);
            if (local >= 4096u) {
                local = local + 35u;
                void* raw = *(void**)((byte*)p - 4);
                if ((ulong)((byte*)p - (byte*)raw - 4) <= 31UL) {
                    p = raw;
                }
                else {
                    _invoke_watson(null, null, null, 0u, 0u);
                }
            }
            delete(p, local);
        }
        *(signalsmith.linear.cc.Step**)a = _Newvec;
        *(byte**)((byte*)a + 4) = (byte*)_Newvec + _Newsize * 8u;
        *(byte**)((byte*)a + 8) = (byte*)_Newvec + _Newcapacity * 8u;
    }

    /// <summary>
    /// Step growth: 1.5 times the capacity, clamped at 536870911 and at least _Newsize.
    /// </summary>
    internal static unsafe uint CalculateStepGrowth(
        std.eq* a,
        uint _Newsize
    ) {
        uint local = (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) >> 3);
        if (local > 536870911u - (local >> 1)) {
            return 536870911u;
        }
        uint p = (local >> 1) + local;
        uint ret;
        if (p >= _Newsize) {
            ret = p;
        }
        else {
            ret = _Newsize;
        }
        return ret;
    }

    internal static unsafe uint StepMaxSize(
        std.eq* a
    ) {
        return 536870911u;
    }

    internal static unsafe uint ComplexAllocatorMaxSize(
        std.hw* A_0
    ) {
        return 536870911u;
    }

    internal static unsafe std.hw* GetComplexAllocator(
        std.er* a
    ) {
        return (std.hw*)a;
    }

    internal static unsafe uint ComplexCapacity(
        std.er* a
    ) {
        return (uint)((int)(*(byte**)((byte*)a + 8) - *(byte**)a) >> 3);
    }

    /// <summary>
    /// Allocates _Count 8-byte complex values, or returns null when the byte size is zero.
    /// </summary>
    internal static unsafe std.bu* AllocateComplex(
        std.hw* a,
        uint _Count
    ) {
        if (_Count > 536870911u) {
            sw();
        }
        uint local = _Count << 3;
        void* ptr;
        if (local == 0u) {
            ptr = null;
        }
        else if (local >= 4096u) {
            ptr = AllocateAligned(local);
        }
        else {
            ptr = @new(local);
        }
        return (std.bu*)ptr;
    }

    /// <summary>
    /// Computes state words 624 to 1247 from the lower half. Each new word takes the top bit of the
    /// word 624 back and the low 31 bits of the word 623 back, shifts that mix right by one, xors
    /// in the constant when the mix is odd, and xors in the word 227 back. From word 851 on, the
    /// word 227 back is in the upper half and was written earlier in this same loop, so the loop
    /// order matters.
    /// </summary>
    internal static unsafe void RefillUpperHalf(
        std.gx* a
    ) {
        uint* state = (uint*)a + 1;
        uint index = 624u;
        do {
            uint mixed = state[index - 624u] & 0x80000000u | state[index - 623u] & 0x7FFFFFFFu;
            uint twist = (mixed & 1u) == 0u ? 0u : 2567483615u;
            state[index] = state[index - 227u] ^ mixed >> 1 ^ twist;
            index = index + 1u;
        } while (index < 1248u);
    }

    /// <summary>
    /// Computes words 0 to 623 with the same rule, counting back around the 1248-word ring. The top
    /// bit comes from index + 624, the low bits from index + 625, and the xor partner is 227 back.
    /// For words 0 to 226 that partner is index + 1021 in the upper half, and for 227 to 622 it is
    /// a lower-half word already rewritten.
    /// </summary>
    internal static unsafe void RefillLowerHalf(
        std.gx* a
    ) {
        uint* state = (uint*)a + 1;
        uint index = 0u;
        do {
            uint mixed = state[index + 625u] & 0x7FFFFFFFu | state[index + 624u] & 0x80000000u;
            uint twist = (mixed & 1u) == 0u ? 0u : 2567483615u;
            state[index] = state[index + 1021u] ^ mixed >> 1 ^ twist;
            index = index + 1u;
        } while (index < 227u);
        index = 227u;
        do {
            uint mixed = state[index + 625u] & 0x7FFFFFFFu | state[index + 624u] & 0x80000000u;
            uint twist = (mixed & 1u) == 0u ? 0u : 2567483615u;
            state[index] = state[index - 227u] ^ mixed >> 1 ^ twist;
            index = index + 1u;
        } while (index < 623u);
        // Word 623 is done on its own because its low-bit source wraps to the new word 0. After
        // it, the index resets to 0, so NextRandom reads from the fresh lower half.
        uint last = state[1247] & 0x80000000u | state[0] & 0x7FFFFFFFu;
        uint lastTwist = (last & 1u) == 0u ? 0u : 2567483615u;
        state[623] = state[396] ^ last >> 1 ^ lastTwist;
        *(uint*)a = 0u;
    }

    internal static unsafe void VerifyPredictionOffset(
        signalsmith.stretch.dx.Prediction** _Val,
        int* _Off
    ) {
    }

    internal static unsafe signalsmith.stretch.dx.Prediction** UnfancyPredictionPointer(
        signalsmith.stretch.dx.Prediction** _Arg
    ) {
        return _Arg;
    }

    internal static unsafe void VerifyPitchPointOffset(
        signalsmith.stretch.dx.PitchMapPoint** _Val,
        int* _Off
    ) {
    }

    internal static unsafe signalsmith.stretch.dx.PitchMapPoint** UnfancyPitchPointPointer(
        signalsmith.stretch.dx.PitchMapPoint** _Arg
    ) {
        return _Arg;
    }

    /// <summary>
    /// Dereferences _Val once and returns the stored complex pointer, so _Val must point at a valid
    /// slot.
    /// </summary>
    internal static unsafe std.bu* ReadComplexPointer(
        std.bu** _Val
    ) {
        return *_Val;
    }

    internal static unsafe std.bu* PassComplex(
        std.bu* _Arg
    ) {
        return _Arg;
    }

    internal static unsafe signalsmith.linear.cc.Step* PassStep(
        signalsmith.linear.cc.Step* _Val
    ) {
        return _Val;
    }
}
