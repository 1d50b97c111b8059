/*
 * Provides low-level helpers for growable arrays stored as three 32-bit pointer words: start at
 * byte offset 0, end of used items at 4, and end of capacity at 8. It also holds in-place radix-3,
 * -4 and -5 complex butterflies and small deinterleave, transpose and complex-multiply loops that
 * work on split real and imaginary arrays. Most allocation helpers follow one pattern: check the
 * element count against the largest count whose byte size fits in 32 bits, return null for zero
 * bytes, send requests of 4096 bytes or more to awp, and send smaller ones to @new.
 * ChangeFloatArray is the release path; it unwinds the 4096-byte case before freeing. The radix
 * steps read their stride from the int at byte offset 36 of the cc object, and forward and inverse
 * versions differ only in the sign of their rotation terms.
 */
using System;
using signalsmith.linear;
using signalsmith.stretch.dx;
using std;

internal partial class Module1
{
	/// <summary>
	/// Exchanges all three pointer words of two float arrays one at a time, so each array takes
	/// over the other's storage without copying any floats. Both records must use the
	/// 4-byte-per-pointer layout at offsets 0, 4 and 8.
	/// </summary>
	internal static unsafe void SwapFloatVectorData(iu* a, iu* _Right)
	{
		float* first = (float*)(*(int*)a);
		*(int*)a = *(int*)_Right;
		*(int*)_Right = (int)first;
		float* last = (float*)(*(int*)((nint)a + 4));
		*(int*)((nint)a + 4) = *(int*)((nint)_Right + 4);
		*(int*)((nint)_Right + 4) = (int)last;
		float* end = (float*)(*(int*)((nint)a + 8));
		*(int*)((nint)a + 8) = *(int*)((nint)_Right + 8);
		*(int*)((nint)_Right + 8) = (int)end;
	}

	/// <summary>
	/// Returns the same limit that AllocatePredictions enforces. 357913941 elements of 12 bytes is
	/// 4294967292 bytes, the largest multiple of 12 that fits in 32 bits.
	/// </summary>
	internal static unsafe uint MaxPredictionCount(ev* allocator)
	{
		return 357913941u;
	}

	/// <summary>
	/// Reinterprets the same address as the allocator type with no offset, so the allocator is
	/// taken to sit at the start of the ds object.
	/// </summary>
	internal static unsafe ev* GetPredictionAllocator(ds* a)
	{
		return (ev*)a;
	}

	/// <summary>
	/// Releases the array's current block, if any, then points start, used end and capacity end at
	/// _Newvec. _Newsize and _Newcapacity are counts of floats, not bytes. For example, _Newsize 3
	/// and _Newcapacity 8 put the used end 12 bytes and the capacity end 32 bytes past _Newvec, so
	/// _Newvec must already hold room for _Newcapacity floats.
	/// </summary>
	internal static unsafe void ChangeFloatArray(eu* a, float* _Newvec, uint _Newsize, uint _Newcapacity)
	{
		void* block;
		if ((void*)(*(int*)a) != null)
		{
			// The old block size in bytes comes from the capacity end, rounded down to whole
			// floats; a start of 1000 and a capacity end of 1032 give 32.
			uint byteCount = (uint)(*(int*)((nint)a + 8) - *(int*)a >> 2 << 2);
			block = (void*)(*(int*)a);
			// Blocks of 4096 bytes or more keep the address of their underlying block in the 4
			// bytes just before the pointer. For those blocks, that address and a larger size are
			// what get passed to delete.
			if (byteCount >= 4096)
			{
				// 35 bytes covers the largest gap the check below allows (31) plus the 4-byte
				// stored address.
				byteCount += 35;
				uint realBlock = (uint)(*(int*)((nint)block - 4));
				// The gap between the underlying block and the stored word must be 0 to 31 bytes;
				// any other value routes to _invoke_watson instead of freeing.
				if ((nuint)((nint)block - (int)realBlock - 4) <= (nuint)31u)
				{
					block = (void*)realBlock;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, byteCount);
		}
		*(int*)a = (int)_Newvec;
		*(int*)((nint)a + 4) = (int)((long)(int)_Newsize * 4L + (long)_Newvec);
		*(int*)((nint)a + 8) = (int)((long)(int)_Newcapacity * 4L + (long)_Newvec);
	}

	/// <summary>
	/// Returns uninitialized storage for _Count floats, or null when _Count is zero.
	/// </summary>
	internal static unsafe float* AllocateFloats(gq* a, uint _Count)
	{
		// 1073741823 is the largest count whose byte size, 4294967292, still fits in a uint; above
		// it sw is called ahead of the multiply.
		if (_Count > 1073741823)
		{
			sw();
		}
		uint byteCount = _Count * 4;
		void* result;
		// Zero bytes yields null without calling any allocator, so callers must accept a null
		// start for an empty array.
		if (byteCount == 0)
		{
			result = null;
		}
		else if (byteCount >= 4096)
		{
			// The 4096-byte threshold here is the same one ChangeFloatArray uses to decide whether
			// to read a stored block address before freeing.
			result = awp(byteCount);
		}
		else
		{
			uint size = byteCount;
			result = @new(size);
		}
		return (float*)result;
	}

	/// <summary>
	/// Matches the ceiling checked in AllocateShorts and GetShortByteCount.
	/// </summary>
	internal static unsafe uint MaxShortCount(gs* allocator)
	{
		return 2147483647u;
	}

	internal static unsafe gs* GetShortAllocator(ew* a)
	{
		return (gs*)a;
	}

	/// <summary>
	/// Capacity in shorts is the byte distance from start to capacity end, halved; 20 bytes gives
	/// 10.
	/// </summary>
	internal static unsafe uint ShortCapacity(ew* a)
	{
		return (uint)(*(int*)((nint)a + 8) - *(int*)a >> 1);
	}

	/// <summary>
	/// Uses the same zero, small and large paths as AllocateFloats, with 2-byte elements.
	/// 2147483647 shorts is 4294967294 bytes, the most that fits in a uint.
	/// </summary>
	internal static unsafe short* AllocateShorts(gs* a, uint _Count)
	{
		if (_Count > 2147483647)
		{
			sw();
		}
		uint byteCount = _Count * 2;
		void* result;
		if (byteCount == 0)
		{
			result = null;
		}
		else if (byteCount >= 4096)
		{
			result = awp(byteCount);
		}
		else
		{
			uint size = byteCount;
			result = @new(size);
		}
		return (short*)result;
	}

	internal static unsafe gk* GetCharAllocator(gb* a)
	{
		return (gk*)a;
	}

	/// <summary>
	/// Identical to AllocateShorts but typed for 2-byte chars.
	/// </summary>
	internal static unsafe char* AllocateChars(gk* a, uint _Count)
	{
		if (_Count > 2147483647)
		{
			sw();
		}
		uint byteCount = _Count * 2;
		void* result;
		if (byteCount == 0)
		{
			result = null;
		}
		else if (byteCount >= 4096)
		{
			result = awp(byteCount);
		}
		else
		{
			uint size = byteCount;
			result = @new(size);
		}
		return (char*)result;
	}

	/// <summary>
	/// Has no count check, because one element is one byte: _Count is already the byte size and
	/// cannot overflow in a multiply.
	/// </summary>
	internal static unsafe sbyte* AllocateBytes(gi* a, uint _Count)
	{
		void* result;
		if (_Count == 0)
		{
			result = null;
		}
		else if (_Count >= 4096)
		{
			result = awp(_Count);
		}
		else
		{
			uint size = _Count;
			result = @new(size);
		}
		return (sbyte*)result;
	}

	internal static unsafe short* ForwardShort(short* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Copies the single short at a into the slot at _Ptr.
	/// </summary>
	internal static unsafe void ConstructShort(gs* allocator, short* _Ptr, short* a)
	{
		*_Ptr = *a;
	}

	/// <summary>
	/// Uses memmove, so the source and destination ranges may overlap. It returns the address just
	/// past the last copied float; copying 3 floats returns _Dest plus 12 bytes, ready for a
	/// following copy.
	/// </summary>
	internal static unsafe float* MoveFloats(float* _First, uint _Object_count, float* _Dest)
	{
		uint size = _Object_count * 4;
		sbyte* target = (sbyte*)_Dest;
		memmove(target, _First, size);
		return (float*)(target + size);
	}

	/// <summary>
	/// Reads the 32-bit pointer word stored at _Val and returns it as a float pointer.
	/// </summary>
	internal static unsafe float* GetFloatPointer(float** _Val)
	{
		return (float*)(*(int*)_Val);
	}

	/// <summary>
	/// Shifts the value from axm right by 8 and scales it by 5.960464477539063E-08, which equals 2
	/// to the power -24. A shifted value of 2^24 - 1 gives about 0.99999994, and 0 gives 0.
	/// </summary>
	internal static unsafe float RandomUnitFloat(gx* _Gx)
	{
		return (float)((double)(float)(axm(_Gx) >> 8) * 5.960464477539063E-08);
	}

	/// <summary>
	/// Takes the count by pointer and reads it as a 32-bit word; elements are 12 bytes each.
	/// </summary>
	internal static unsafe Prediction* AllocatePredictions(hn* _Al, uint* _Count)
	{
		uint count = (uint)(*(int*)_Count);
		// 357913941 × 12 = 4294967292 is the largest such product that fits in 32 bits;
		// MaxPredictionCount returns the same number.
		if (count > 357913941)
		{
			sw();
		}
		uint byteCount = count * 12;
		void* result;
		if (byteCount == 0)
		{
			result = null;
		}
		else if (byteCount >= 4096)
		{
			result = awp(byteCount);
		}
		else
		{
			uint size = byteCount;
			result = @new(size);
		}
		return (Prediction*)result;
	}

	/// <summary>
	/// Reads the iterator's 32-bit address word and returns it typed as a Prediction pointer.
	/// </summary>
	internal static unsafe Prediction* GetPredictionPointer(Prediction** _It)
	{
		return (Prediction*)(*(int*)_It);
	}

	/// <summary>
	/// Elements are 8 bytes each; 536870911 × 8 = 4294967288 bytes is the ceiling before sw is
	/// called.
	/// </summary>
	internal static unsafe PitchMapPoint* AllocatePitchMapPoints(hp* _Al, uint* _Count)
	{
		uint count = (uint)(*(int*)_Count);
		if (count > 536870911)
		{
			sw();
		}
		uint byteCount = count * 8;
		void* result;
		if (byteCount == 0)
		{
			result = null;
		}
		else if (byteCount >= 4096)
		{
			result = awp(byteCount);
		}
		else
		{
			uint size = byteCount;
			result = @new(size);
		}
		return (PitchMapPoint*)result;
	}

	internal static unsafe PitchMapPoint* GetPitchMapPointPointer(PitchMapPoint** _It)
	{
		return (PitchMapPoint*)(*(int*)_It);
	}

	/// <summary>
	/// Returns its argument unchanged, as do UnfancyPeak, UnfancyBand, ForwardBand, ForwardStep,
	/// ForwardFloat and ForwardShort.
	/// </summary>
	internal static unsafe Peak* ForwardPeak(Peak* _Arg)
	{
		return _Arg;
	}

	internal static unsafe Peak* UnfancyPeak(Peak* _Ptr)
	{
		return _Ptr;
	}

	internal static unsafe Band* UnfancyBand(Band* _Ptr)
	{
		return _Ptr;
	}

	internal static unsafe Band* ForwardBand(Band* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Splits bStride interleaved pairs from a into two planes of bStride floats in b. Channel 0 of
	/// frame index goes to b[index] and channel 1 to b[bStride + index]. For a = x0,y0,x1,y1 and
	/// bStride 2, b becomes x0,x1,y0,y1. b must hold 2 × bStride floats and must not overlap a.
	/// </summary>
	internal static unsafe void Deinterleave2(float* a, float* b, uint bStride)
	{
		for (uint index = 0u; index < bStride; index++)
		{
			float* target = (float*)((long)(index * 4) + (long)b);
			*target = *(float*)((long)(index * 8) + (long)a);
			*(float*)((long)(bStride * 4) + (long)target) = *(float*)((long)(index * 8) + (long)a + 4L);
		}
	}

	/// <summary>
	/// Works like Deinterleave2 with three channels: frame index starts at byte 12 × index of a,
	/// and channel k lands at b[k × bStride + index].
	/// </summary>
	internal static unsafe void Deinterleave3(float* a, float* b, uint bStride)
	{
		for (uint index = 0u; index < bStride; index++)
		{
			float* source = (float*)((long)(index * 12) + (long)a);
			float* target = (float*)((long)(index * 4) + (long)b);
			*target = *source;
			*(float*)((long)(bStride * 4) + (long)target) = *(float*)((long)source + 4L);
			*(float*)((long)((bStride << 1) * 4) + (long)target) = *(float*)((long)source + 8L);
		}
	}

	/// <summary>
	/// Four channels in 16-byte frames; b must hold 4 × bStride floats.
	/// </summary>
	internal static unsafe void Deinterleave4(float* a, float* b, uint bStride)
	{
		for (uint index = 0u; index < bStride; index++)
		{
			float* source = (float*)((long)(index * 16) + (long)a);
			float* target = (float*)((long)(index * 4) + (long)b);
			*target = *source;
			*(float*)((long)(bStride * 4) + (long)target) = *(float*)((long)source + 4L);
			*(float*)((long)((bStride << 1) * 4) + (long)target) = *(float*)((long)source + 8L);
			*(float*)((long)(bStride * 3 * 4) + (long)target) = *(float*)((long)source + 12L);
		}
	}

	/// <summary>
	/// Five channels in 20-byte frames; plane 4 begins at b[4 × bStride].
	/// </summary>
	internal static unsafe void Deinterleave5(float* a, float* b, uint bStride)
	{
		for (uint index = 0u; index < bStride; index++)
		{
			float* source = (float*)((long)(index * 20) + (long)a);
			float* target = (float*)((long)(index * 4) + (long)b);
			*target = *source;
			*(float*)((long)(bStride * 4) + (long)target) = *(float*)((long)source + 4L);
			*(float*)((long)((bStride << 1) * 4) + (long)target) = *(float*)((long)source + 8L);
			*(float*)((long)(bStride * 3 * 4) + (long)target) = *(float*)((long)source + 12L);
			*(float*)((long)((bStride << 2) * 4) + (long)target) = *(float*)((long)source + 16L);
		}
	}

	/// <summary>
	/// Transposes split complex data. a is read as bStride rows of aStride values and b is written
	/// as aStride rows of bStride, with a[row × aStride + column] going to b[column × bStride +
	/// row] in both the real and the imaginary arrays. With aStride 3 and bStride 2, a index 1 (row
	/// 0, column 1) lands at b index 2.
	/// </summary>
	internal static unsafe void TransposeComplex(float* aReal, float* aImag, float* bReal, float* bImag, uint aStride, uint bStride)
	{
		for (uint row = 0u; row < bStride; row++)
		{
			float* aRealRow = (float*)((long)(row * aStride * 4) + (long)aReal);
			float* aImagRow = (float*)((long)(row * aStride * 4) + (long)aImag);
			float* bRealColumn = (float*)((long)(row * 4) + (long)bReal);
			float* bImagColumn = (float*)((long)(row * 4) + (long)bImag);
			for (uint column = 0u; column < aStride; column++)
			{
				*(float*)((long)(column * bStride * 4) + (long)bRealColumn) = *(float*)((long)(column * 4) + (long)aRealRow);
				*(float*)((long)(column * bStride * 4) + (long)bImagColumn) = *(float*)((long)(column * 4) + (long)aImagRow);
			}
		}
	}

	/// <summary>
	/// Computes a = b × conj(c) element by element on split arrays: real = br·cr + bi·ci and imag =
	/// bi·cr − br·ci. For b = 1+2i and c = 3+4i this gives 11 + 2i. Products are formed in double
	/// and rounded to float once per output. All four inputs of an index are read before either
	/// store, so a may be the same arrays as b or c.
	/// </summary>
	internal static unsafe void MultiplyConjugate(float* ar, float* ai, float* br, float* bi, float* cr, float* ci, uint size)
	{
		for (uint index = 0u; index < size; index++)
		{
			float bImagValue = *(float*)((long)(index * 4) + (long)bi);
			float cRealValue = *(float*)((long)(index * 4) + (long)cr);
			float bRealValue = *(float*)((long)(index * 4) + (long)br);
			float cImagValue = *(float*)((long)(index * 4) + (long)ci);
			*(float*)((long)(index * 4) + (long)ar) = (float)((double)bRealValue * (double)cRealValue + (double)bImagValue * (double)cImagValue);
			*(float*)((long)(index * 4) + (long)ai) = (float)((double)cRealValue * (double)bImagValue - (double)bRealValue * (double)cImagValue);
		}
	}

	/// <summary>
	/// Computes the plain complex product a = b × c: real = br·cr − bi·ci and imag = bi·cr + br·ci.
	/// b = 1+2i and c = 3+4i gives −5 + 10i. It uses the same read-before-write order as
	/// MultiplyConjugate.
	/// </summary>
	internal static unsafe void Multiply(float* ar, float* ai, float* br, float* bi, float* cr, float* ci, uint size)
	{
		for (uint index = 0u; index < size; index++)
		{
			float bImagValue = *(float*)((long)(index * 4) + (long)bi);
			float cRealValue = *(float*)((long)(index * 4) + (long)cr);
			float bRealValue = *(float*)((long)(index * 4) + (long)br);
			float cImagValue = *(float*)((long)(index * 4) + (long)ci);
			*(float*)((long)(index * 4) + (long)ar) = (float)((double)bRealValue * (double)cRealValue - (double)bImagValue * (double)cImagValue);
			*(float*)((long)(index * 4) + (long)ai) = (float)((double)cRealValue * (double)bImagValue + (double)bRealValue * (double)cImagValue);
		}
	}

	/// <summary>
	/// Runs an in-place radix-3 butterfly over three blocks of split complex data. The stride at
	/// byte offset 36 of cc sets both the loop count and the distance, in floats, between blocks,
	/// so f0r and f0i must each hold 3 × stride floats.
	/// </summary>
	internal static unsafe void Radix3Inverse(cc* a, float* f0r, float* f0i)
	{
		float* real1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0r);
		float* imag1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0i);
		float* real2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0r);
		float* imag2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0i);
		// 0 − √0.75 × −1 is +√0.75, about 0.866. Radix3Forward uses −√0.75, and that sign is the
		// only difference between the two loops.
		float twiddle = (float)(0.0 - Math.Sqrt(0.75) * -1.0);
		for (uint index = 0u; index < (uint)(*(int*)((nint)a + 36)); index++)
		{
			// All six inputs are loaded before any store, which lets the results overwrite the
			// same slots. If block 0 holds 1 and the others hold 0, all three outputs become 1.
			float x0r = *(float*)((long)(index * 4) + (long)f0r);
			float x0i = *(float*)((long)(index * 4) + (long)f0i);
			float x1r = *(float*)((long)(index * 4) + (long)real1);
			float x1i = *(float*)((long)(index * 4) + (long)imag1);
			float x2r = *(float*)((long)(index * 4) + (long)real2);
			float x2i = *(float*)((long)(index * 4) + (long)imag2);
			*(float*)((long)(index * 4) + (long)f0r) = (float)((double)x1r + (double)x0r + (double)x2r);
			*(float*)((long)(index * 4) + (long)f0i) = (float)((double)x1i + (double)x0i + (double)x2i);
			*(float*)((long)(index * 4) + (long)real1) = (float)((double)x0r - (double)x1r * 0.5 - (double)x1i * (double)twiddle - (double)x2r * 0.5 + (double)x2i * (double)twiddle);
			*(float*)((long)(index * 4) + (long)imag1) = (float)((double)x0i - (double)x1i * 0.5 + (double)x1r * (double)twiddle - (double)x2r * (double)twiddle - (double)x2i * 0.5);
			*(float*)((long)(index * 4) + (long)real2) = (float)((double)x0r - (double)x1r * 0.5 + (double)x1i * (double)twiddle - (double)x2r * 0.5 - (double)x2i * (double)twiddle);
			*(float*)((long)(index * 4) + (long)imag2) = (float)((double)x0i - (double)x1i * 0.5 - (double)x1r * (double)twiddle + (double)x2r * (double)twiddle - (double)x2i * 0.5);
		}
	}

	/// <summary>
	/// Runs a radix-4 inverse butterfly with blocks at 0, stride, 2·stride and 3·stride, so each
	/// array needs 4 × stride floats. Output 1 becomes diff02 + i × diff13 and output 3 becomes
	/// diff02 − i × diff13.
	/// </summary>
	internal static unsafe void Radix4Inverse(cc* a, float* f0r, float* f0i)
	{
		float* real1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0r);
		float* imag1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0i);
		float* real2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0r);
		float* imag2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0i);
		float* real3 = (float*)((long)(*(int*)((nint)a + 36) * 12) + (long)f0r);
		float* imag3 = (float*)((long)(*(int*)((nint)a + 36) * 12) + (long)f0i);

		for (uint index = 0u; index < (uint)(*(int*)((nint)a + 36)); index++)
		{
			float x0r = *(float*)((long)(index * 4) + (long)f0r);
			float x0i = *(float*)((long)(index * 4) + (long)f0i);
			float x1r = *(float*)((long)(index * 4) + (long)real1);
			float x1i = *(float*)((long)(index * 4) + (long)imag1);
			float x2r = *(float*)((long)(index * 4) + (long)real2);
			float x2i = *(float*)((long)(index * 4) + (long)imag2);
			float x3r = *(float*)((long)(index * 4) + (long)real3);
			float x3i = *(float*)((long)(index * 4) + (long)imag3);
			// All four outputs reuse the sums and differences of block pairs 0/2 and 1/3, so each
			// output needs just one more add or subtract.
			float sum02r = (float)((double)x2r + (double)x0r);
			float sum02i = (float)((double)x2i + (double)x0i);
			float diff02r = (float)((double)x0r - (double)x2r);
			float diff02i = (float)((double)x0i - (double)x2i);
			float sum13r = (float)((double)x3r + (double)x1r);
			float sum13i = (float)((double)x3i + (double)x1i);
			float diff13r = (float)((double)x1r - (double)x3r);
			float diff13i = (float)((double)x1i - (double)x3i);
			*(float*)((long)(index * 4) + (long)f0r) = (float)((double)sum13r + (double)sum02r);
			*(float*)((long)(index * 4) + (long)f0i) = (float)((double)sum13i + (double)sum02i);
			*(float*)((long)(index * 4) + (long)real1) = (float)((double)diff02r - (double)diff13i);
			*(float*)((long)(index * 4) + (long)imag1) = (float)((double)diff13r + (double)diff02i);
			*(float*)((long)(index * 4) + (long)real2) = (float)((double)sum02r - (double)sum13r);
			*(float*)((long)(index * 4) + (long)imag2) = (float)((double)sum02i - (double)sum13i);
			*(float*)((long)(index * 4) + (long)real3) = (float)((double)diff13i + (double)diff02r);
			*(float*)((long)(index * 4) + (long)imag3) = (float)((double)diff02i - (double)diff13r);
		}
	}

	/// <summary>
	/// Runs a radix-5 inverse butterfly over five blocks of stride floats each. Its constants are
	/// 0.309 ≈ cos 72°, 0.809 ≈ −cos 144°, 0.951 ≈ sin 72° and 0.588 ≈ sin 144°.
	/// </summary>
	internal static unsafe void Radix5Inverse(cc* a, float* f0r, float* f0i)
	{
		float* real1 = (float*)(*(int*)((nint)a + 36) * 4 + (long)f0r);
		float* imag1 = (float*)(*(int*)((nint)a + 36) * 4 + (long)f0i);
		float* real2 = (float*)(*(int*)((nint)a + 36) * 8 + (long)f0r);
		float* imag2 = (float*)(*(int*)((nint)a + 36) * 8 + (long)f0i);
		float* real3 = (float*)(*(int*)((nint)a + 36) * 12 + (long)f0r);
		float* imag3 = (float*)(*(int*)((nint)a + 36) * 12 + (long)f0i);
		float* real4 = (float*)(*(int*)((nint)a + 36) * 16 + (long)f0r);
		float* imag4 = (float*)(*(int*)((nint)a + 36) * 16 + (long)f0i);

		for (uint index = 0u; index < (uint)(*(int*)((nint)a + 36)); index++)
		{
			float x0r = *(float*)((long)(index * 4) + (long)f0r);
			float x0i = *(float*)((long)(index * 4) + (long)f0i);
			float x1r = *(float*)((long)(index * 4) + (long)real1);
			float x1i = *(float*)((long)(index * 4) + (long)imag1);
			float x2r = *(float*)((long)(index * 4) + (long)real2);
			float x2i = *(float*)((long)(index * 4) + (long)imag2);
			float x3r = *(float*)((long)(index * 4) + (long)real3);
			float x3i = *(float*)((long)(index * 4) + (long)imag3);
			float x4r = *(float*)((long)(index * 4) + (long)real4);
			float x4i = *(float*)((long)(index * 4) + (long)imag4);
			// The symmetric pairs 1/4 and 2/3 are combined first: their sums feed the cosine mix
			// terms and their differences feed the sine rot terms. Outputs 1 and 4 share mix1 ±
			// rot1, and outputs 2 and 3 share mix2 ± rot2.
			float sum14r = (float)((double)x4r + (double)x1r);
			float sum14i = (float)((double)x4i + (double)x1i);
			float diff41i = (float)((double)x4i - (double)x1i);
			float diff14r = (float)((double)x1r - (double)x4r);
			float sum23r = (float)((double)x3r + (double)x2r);
			float sum23i = (float)((double)x3i + (double)x2i);
			float diff32i = (float)((double)x3i - (double)x2i);
			float diff23r = (float)((double)x2r - (double)x3r);
			float mix1r = (float)((double)sum14r * 0.30901700258255005 - (double)sum23r * 0.80901700258255);
			float mix1i = (float)((double)sum14i * 0.30901700258255005 - (double)sum23i * 0.80901700258255);
			float mix2r = (float)((double)sum23r * 0.30901700258255005 - (double)sum14r * 0.80901700258255);
			float mix2i = (float)((double)sum23i * 0.30901700258255005 - (double)sum14i * 0.80901700258255);
			// The rot terms take imaginary differences into the real part and real differences
			// into the imaginary part, which applies the factor i. Radix5Forward computes the
			// negation of each of these four values.
			float rot1r = (float)((double)diff32i * 0.5877852439880371 + (double)diff41i * 0.9510565400123596);
			float rot1i = (float)((double)diff23r * 0.5877852439880371 + (double)diff14r * 0.9510565400123596);
			float rot2r = (float)((double)diff41i * 0.5877852439880371 - (double)diff32i * 0.9510565400123596);
			float rot2i = (float)((double)diff14r * 0.5877852439880371 - (double)diff23r * 0.9510565400123596);
			*(float*)((long)(index * 4) + (long)f0r) = (float)((double)sum14r + (double)x0r + (double)sum23r);
			*(float*)((long)(index * 4) + (long)f0i) = (float)((double)sum14i + (double)x0i + (double)sum23i);
			*(float*)((long)(index * 4) + (long)real1) = (float)((double)mix1r + (double)x0r + (double)rot1r);
			*(float*)((long)(index * 4) + (long)imag1) = (float)((double)mix1i + (double)x0i + (double)rot1i);
			*(float*)((long)(index * 4) + (long)real2) = (float)((double)mix2r + (double)x0r + (double)rot2r);
			*(float*)((long)(index * 4) + (long)imag2) = (float)((double)mix2i + (double)x0i + (double)rot2i);
			*(float*)((long)(index * 4) + (long)real3) = (float)((double)mix2r + (double)x0r - (double)rot2r);
			*(float*)((long)(index * 4) + (long)imag3) = (float)((double)mix2i + (double)x0i - (double)rot2i);
			*(float*)((long)(index * 4) + (long)real4) = (float)((double)mix1r + (double)x0r - (double)rot1r);
			*(float*)((long)(index * 4) + (long)imag4) = (float)((double)mix1i + (double)x0i - (double)rot1i);
		}
	}

	/// <summary>
	/// Forward counterpart of Radix3Inverse with the same layout. With block 1 set to 1 and the
	/// rest 0, blocks 0, 1 and 2 receive 1, −0.5 − 0.866i and −0.5 + 0.866i.
	/// </summary>
	internal static unsafe void Radix3Forward(cc* a, float* f0r, float* f0i)
	{
		float* real1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0r);
		float* imag1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0i);
		float* real2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0r);
		float* imag2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0i);
		float twiddle = (float)(0.0 - Math.Sqrt(0.75));
		for (uint index = 0u; index < (uint)(*(int*)((nint)a + 36)); index++)
		{
			float x0r = *(float*)((long)(index * 4) + (long)f0r);
			float x0i = *(float*)((long)(index * 4) + (long)f0i);
			float x1r = *(float*)((long)(index * 4) + (long)real1);
			float x1i = *(float*)((long)(index * 4) + (long)imag1);
			float x2r = *(float*)((long)(index * 4) + (long)real2);
			float x2i = *(float*)((long)(index * 4) + (long)imag2);
			*(float*)((long)(index * 4) + (long)f0r) = (float)((double)x1r + (double)x0r + (double)x2r);
			*(float*)((long)(index * 4) + (long)f0i) = (float)((double)x1i + (double)x0i + (double)x2i);
			*(float*)((long)(index * 4) + (long)real1) = (float)((double)x0r - (double)x1r * 0.5 - (double)x1i * (double)twiddle - (double)x2r * 0.5 + (double)x2i * (double)twiddle);
			*(float*)((long)(index * 4) + (long)imag1) = (float)((double)x0i - (double)x1i * 0.5 + (double)x1r * (double)twiddle - (double)x2r * (double)twiddle - (double)x2i * 0.5);
			*(float*)((long)(index * 4) + (long)real2) = (float)((double)x0r - (double)x1r * 0.5 + (double)x1i * (double)twiddle - (double)x2r * 0.5 - (double)x2i * (double)twiddle);
			*(float*)((long)(index * 4) + (long)imag2) = (float)((double)x0i - (double)x1i * 0.5 - (double)x1r * (double)twiddle + (double)x2r * (double)twiddle - (double)x2i * 0.5);
		}
	}

	/// <summary>
	/// Forward radix-4 butterfly: output 1 becomes diff02 − i × diff13 and output 3 becomes diff02
	/// + i × diff13, the reverse of Radix4Inverse. With block 1 set to 1 and the rest 0, block 1
	/// receives −i.
	/// </summary>
	internal static unsafe void Radix4Forward(cc* a, float* f0r, float* f0i)
	{
		float* real1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0r);
		float* imag1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0i);
		float* real2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0r);
		float* imag2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0i);
		float* real3 = (float*)((long)(*(int*)((nint)a + 36) * 12) + (long)f0r);
		float* imag3 = (float*)((long)(*(int*)((nint)a + 36) * 12) + (long)f0i);
		for (uint index = 0u; index < (uint)(*(int*)((nint)a + 36)); index++)
		{
			float x0r = *(float*)((long)(index * 4) + (long)f0r);
			float x0i = *(float*)((long)(index * 4) + (long)f0i);
			float x1r = *(float*)((long)(index * 4) + (long)real1);
			float x1i = *(float*)((long)(index * 4) + (long)imag1);
			float x2r = *(float*)((long)(index * 4) + (long)real2);
			float x2i = *(float*)((long)(index * 4) + (long)imag2);
			float x3r = *(float*)((long)(index * 4) + (long)real3);
			float x3i = *(float*)((long)(index * 4) + (long)imag3);
			float sum02r = (float)((double)x2r + (double)x0r);
			float sum02i = (float)((double)x2i + (double)x0i);
			float diff02r = (float)((double)x0r - (double)x2r);
			float diff02i = (float)((double)x0i - (double)x2i);
			float sum13r = (float)((double)x3r + (double)x1r);
			float sum13i = (float)((double)x3i + (double)x1i);
			float diff13r = (float)((double)x1r - (double)x3r);
			float diff13i = (float)((double)x1i - (double)x3i);
			*(float*)((long)(index * 4) + (long)f0r) = (float)((double)sum13r + (double)sum02r);
			*(float*)((long)(index * 4) + (long)f0i) = (float)((double)sum13i + (double)sum02i);
			*(float*)((long)(index * 4) + (long)real1) = (float)((double)diff13i + (double)diff02r);
			*(float*)((long)(index * 4) + (long)imag1) = (float)((double)diff02i - (double)diff13r);
			*(float*)((long)(index * 4) + (long)real2) = (float)((double)sum02r - (double)sum13r);
			*(float*)((long)(index * 4) + (long)imag2) = (float)((double)sum02i - (double)sum13i);
			*(float*)((long)(index * 4) + (long)real3) = (float)((double)diff02r - (double)diff13i);
			*(float*)((long)(index * 4) + (long)imag3) = (float)((double)diff13r + (double)diff02i);
		}
	}

	/// <summary>
	/// Forward radix-5 butterfly, identical to Radix5Inverse up to the mix terms.
	/// </summary>
	internal static unsafe void Radix5Forward(cc* a, float* f0r, float* f0i)
	{
		float* real1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0r);
		float* imag1 = (float*)((long)(*(int*)((nint)a + 36) * 4) + (long)f0i);
		float* real2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0r);
		float* imag2 = (float*)((long)(*(int*)((nint)a + 36) * 8) + (long)f0i);
		float* real3 = (float*)((long)(*(int*)((nint)a + 36) * 12) + (long)f0r);
		float* imag3 = (float*)((long)(*(int*)((nint)a + 36) * 12) + (long)f0i);
		float* real4 = (float*)((long)(*(int*)((nint)a + 36) * 16) + (long)f0r);
		float* imag4 = (float*)((long)(*(int*)((nint)a + 36) * 16) + (long)f0i);
		for (uint index = 0u; index < (uint)(*(int*)((nint)a + 36)); index++)
		{
			float x0r = *(float*)((long)(index * 4) + (long)f0r);
			float x0i = *(float*)((long)(index * 4) + (long)f0i);
			float x1r = *(float*)((long)(index * 4) + (long)real1);
			float x1i = *(float*)((long)(index * 4) + (long)imag1);
			float x2r = *(float*)((long)(index * 4) + (long)real2);
			float x2i = *(float*)((long)(index * 4) + (long)imag2);
			float x3r = *(float*)((long)(index * 4) + (long)real3);
			float x3i = *(float*)((long)(index * 4) + (long)imag3);
			float x4r = *(float*)((long)(index * 4) + (long)real4);
			float x4i = *(float*)((long)(index * 4) + (long)imag4);
			float sum14r = (float)((double)x4r + (double)x1r);
			float sum14i = (float)((double)x4i + (double)x1i);
			float diff41i = (float)((double)x4i - (double)x1i);
			float diff14r = (float)((double)x1r - (double)x4r);
			float sum23r = (float)((double)x3r + (double)x2r);
			float sum23i = (float)((double)x3i + (double)x2i);
			float diff32i = (float)((double)x3i - (double)x2i);
			float diff23r = (float)((double)x2r - (double)x3r);
			float mix1r = (float)((double)sum14r * 0.30901700258255005 - (double)sum23r * 0.80901700258255);
			float mix1i = (float)((double)sum14i * 0.30901700258255005 - (double)sum23i * 0.80901700258255);
			float mix2r = (float)((double)sum23r * 0.30901700258255005 - (double)sum14r * 0.80901700258255);
			float mix2i = (float)((double)sum23i * 0.30901700258255005 - (double)sum14i * 0.80901700258255);
			// Each rot value here is the negation of the inverse one; for example, rot1r is
			// −(0.951·diff41i + 0.588·diff32i), which turns the rotation the other way.
			float rot1r = (float)((double)diff41i * -0.9510565400123596 - (double)diff32i * 0.5877852439880371);
			float rot1i = (float)((double)diff14r * -0.9510565400123596 - (double)diff23r * 0.5877852439880371);
			float rot2r = (float)((double)diff41i * -0.5877852439880371 - (double)diff32i * -0.9510565400123596);
			float rot2i = (float)((double)diff14r * -0.5877852439880371 - (double)diff23r * -0.9510565400123596);
			*(float*)((long)(index * 4) + (long)f0r) = (float)((double)sum14r + (double)x0r + (double)sum23r);
			*(float*)((long)(index * 4) + (long)f0i) = (float)((double)sum14i + (double)x0i + (double)sum23i);
			*(float*)((long)(index * 4) + (long)real1) = (float)((double)mix1r + (double)x0r + (double)rot1r);
			*(float*)((long)(index * 4) + (long)imag1) = (float)((double)mix1i + (double)x0i + (double)rot1i);
			*(float*)((long)(index * 4) + (long)real2) = (float)((double)mix2r + (double)x0r + (double)rot2r);
			*(float*)((long)(index * 4) + (long)imag2) = (float)((double)mix2i + (double)x0i + (double)rot2i);
			*(float*)((long)(index * 4) + (long)real3) = (float)((double)mix2r + (double)x0r - (double)rot2r);
			*(float*)((long)(index * 4) + (long)imag3) = (float)((double)mix2i + (double)x0i - (double)rot2i);
			*(float*)((long)(index * 4) + (long)real4) = (float)((double)mix1r + (double)x0r - (double)rot1r);
			*(float*)((long)(index * 4) + (long)imag4) = (float)((double)mix1i + (double)x0i - (double)rot1i);
		}
	}

	/// <summary>
	/// Elements are 28 bytes each; 153391689 × 28 = 4294967292 bytes is the ceiling before sw is
	/// called.
	/// </summary>
	internal static unsafe Band* AllocateBands(ht* _Al, uint* _Count)
	{
		uint count = (uint)(*(int*)_Count);
		if (count > 153391689)
		{
			sw();
		}
		uint byteCount = count * 28;
		void* result;
		if (byteCount == 0)
		{
			result = null;
		}
		else if (byteCount >= 4096)
		{
			result = awp(byteCount);
		}
		else
		{
			uint size = byteCount;
			result = @new(size);
		}
		return (Band*)result;
	}

	/// <summary>
	/// Returns a pointer to the larger of two doubles. On a tie, or when either value is NaN so the
	/// comparison is false, _Left is returned.
	/// </summary>
	internal static unsafe double* MaxDouble(double* _Left, double* _Right)
	{
		if (*_Left < *_Right)
		{
			return _Right;
		}
		return _Left;
	}

	/// <summary>
	/// Resizes an array of 8-byte Step elements. Shrinking only moves the used end back and runs
	/// nothing on the dropped elements. Growing within capacity appends through awl, and growing
	/// past capacity hands the whole job to awk.
	/// </summary>
	internal static unsafe void ResizeSteps(eq* a, uint _Newsize, _Value_init_tag* _Val)
	{
		// A start of 1000 and a used end of 1024 give 24 bytes, which shifted right by 3 is 3
		// elements.
		uint oldSize = (uint)(*(int*)((nint)a + 4) - *(int*)a >> 3);
		if (_Newsize < oldSize)
		{
			*(int*)((nint)a + 4) = (int)((long)(int)_Newsize * 8L + (long)(*(int*)a));
		}
		else if (_Newsize > oldSize)
		{
			// Capacity in elements is likewise the distance from start to capacity end, shifted
			// right by 3.
			if (_Newsize > (uint)(*(int*)((nint)a + 8) - *(int*)a >> 3))
			{
				awk(a, _Newsize, _Val);
			}
			else
			{
				// awl receives the old used end and the number of elements to add, and its return
				// value becomes the new used end.
				cc.Step* oldLast = (cc.Step*)(*(int*)((nint)a + 4));
				*(int*)((nint)a + 4) = (int)awl(oldLast, _Newsize - oldSize, (hv*)a);
			}
		}
	}

	internal static unsafe cc.Step* ForwardStep(cc.Step* _Arg)
	{
		return _Arg;
	}

	internal static unsafe float* ForwardFloat(float* _Arg)
	{
		return _Arg;
	}

	/// <summary>
	/// Exchanges the 32-bit pointer words stored at _Left and _Right.
	/// </summary>
	internal static unsafe void SwapFloatPointers(float** _Left, float** _Right)
	{
		float* left = (float*)(*(int*)_Left);
		*(int*)_Left = *(int*)_Right;
		*(int*)_Right = (int)left;
	}

	/// <summary>
	/// Gives the byte size for _Count floats, with the same ceiling as AllocateFloats.
	/// </summary>
	internal static uint GetFloatByteCount(uint _Count)
	{
		if (_Count > 1073741823)
		{
			sw();
		}
		return _Count * 4;
	}

	/// <summary>
	/// Uses the same zero, small and large dispatch as the typed allocators, but takes a byte count
	/// directly and has no ceiling check.
	/// </summary>
	internal static unsafe void* AllocateRaw(uint _Bytes)
	{
		if (_Bytes == 0)
		{
			return null;
		}
		if (_Bytes >= 4096)
		{
			return awp(_Bytes);
		}
		return @new(_Bytes);
	}

	/// <summary>
	/// Shifting left by 1 doubles the count, under the same ceiling as AllocateShorts.
	/// </summary>
	internal static uint GetShortByteCount(uint _Count)
	{
		if (_Count > 2147483647)
		{
			sw();
		}
		return _Count << 1;
	}

	internal static uint GetByteCount(uint _Count)
	{
		return _Count;
	}

	/// <summary>
	/// A backout record holds a start word at offset 0, a current word at 4 and an allocator at 8.
	/// Release sets start equal to current, leaving an empty range between them, and returns the
	/// current position.
	/// </summary>
	internal static unsafe Peak* ReleasePeakBackout(jn* a)
	{
		*(int*)a = *(int*)((nint)a + 4);
		return (Peak*)(*(int*)((nint)a + 4));
	}

	/// <summary>
	/// Has an empty body, so destroying a record touches no elements.
	/// </summary>
	internal static unsafe void DestroyPeakBackout(jn* a)
	{
	}

	/// <summary>
	/// Starts with both the start and current words at _Dest, stores the allocator at offset 8, and
	/// returns a for chaining.
	/// </summary>
	internal static unsafe jn* InitPeakBackout(jn* a, Peak* _Dest, hr* _Al_)
	{
		*(int*)a = (int)_Dest;
		*(int*)((nint)a + 4) = (int)_Dest;
		*(int*)((nint)a + 8) = (int)_Al_;
		return a;
	}

	/// <summary>
	/// Same as ReleasePeakBackout, for PitchMapPoint records.
	/// </summary>
	internal static unsafe PitchMapPoint* ReleasePitchMapPointBackout(jm* a)
	{
		*(int*)a = *(int*)((nint)a + 4);
		return (PitchMapPoint*)(*(int*)((nint)a + 4));
	}

	/// <summary>
	/// Has an empty body, like DestroyPeakBackout.
	/// </summary>
	internal static unsafe void DestroyPitchMapPointBackout(jm* a)
	{
	}

	/// <summary>
	/// Same as InitPeakBackout, for PitchMapPoint records.
	/// </summary>
	internal static unsafe jm* InitPitchMapPointBackout(jm* a, PitchMapPoint* _Dest, hp* _Al_)
	{
		*(int*)a = (int)_Dest;
		*(int*)((nint)a + 4) = (int)_Dest;
		*(int*)((nint)a + 8) = (int)_Al_;
		return a;
	}

	/// <summary>
	/// Same as ReleasePeakBackout, for Prediction records.
	/// </summary>
	internal static unsafe Prediction* ReleasePredictionBackout(jl* a)
	{
		*(int*)a = *(int*)((nint)a + 4);
		return (Prediction*)(*(int*)((nint)a + 4));
	}

	/// <summary>
	/// Has an empty body, like the other Destroy helpers.
	/// </summary>
	internal static unsafe void DestroyPredictionBackout(jl* a)
	{
	}
}
