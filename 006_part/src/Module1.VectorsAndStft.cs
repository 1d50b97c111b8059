/*
 * Low-level helpers that work on raw memory for growable arrays, small-buffer strings, complex
 * pairs, a seeded random generator and field reads inside the stretcher and STFT objects. Every
 * array here has the same layout: three pointer-sized slots at offsets 0, 4 and 8 holding first
 * element, one-past-last element and end of capacity. Construct* methods zero all three slots.
 * Tidy* methods free the block and zero the slots again, so a second tidy finds a null first slot
 * and does nothing. Destroy* methods forward to the matching Tidy*, so any array must be
 * constructed before it is destroyed.
 */
using System;
using System.Runtime.InteropServices;

internal partial class Module1
{
	/// <summary>
	/// Frees the float-pointer array's block through TidyFloatPointerVector.
	/// </summary>
	internal static unsafe void DestroyFloatPointerVector(std.dw* self)
	{
		TidyFloatPointerVector(self);
	}

	/// <summary>
	/// Takes the three slots from other and nulls each one in other, so only self owns the block
	/// afterwards and tidying other later frees nothing.
	/// </summary>
	internal static unsafe std.dw* MoveConstructFloatPointerVector(std.dw* self, std.dw* other)
	{
		float** capacityEnd = *(float***)((byte*)other + 8);
		*(float***)((byte*)other + 8) = null;
		float** last = *(float***)((byte*)other + 4);
		*(float***)((byte*)other + 4) = null;
		float** first = *(float***)other;
		*(float***)other = null;
		*(float***)self = first;
		*(float***)((byte*)self + 4) = last;
		*(float***)((byte*)self + 8) = capacityEnd;
		// The source is left looking like a freshly constructed empty array.
		return self;
	}

	/// <summary>
	/// Despite the name, this overload moves nothing: it zeroes the three slots, then passes count
	/// to zg, and allocator is never read.
	/// </summary>
	internal static unsafe std.dw* MoveConstructFloatPointerVector(std.dw* self, uint count, std.et* allocator)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		zg(self, count);
		return self;
	}

	/// <summary>
	/// The allocator carries no state, so construction just hands back the same address.
	/// </summary>
	internal static unsafe std.et* ConstructFloatPointerAllocator(std.et* self)
	{
		return self;
	}

	/// <summary>
	/// Copying a stateless allocator has nothing to copy.
	/// </summary>
	internal static unsafe std.et* ConstructFloatPointerAllocator(std.et* self, std.et* other)
	{
		return self;
	}

	/// <summary>
	/// Elements are 12-byte float arrays, so index 3 sits 36 bytes past the first slot's address;
	/// the index is not checked against size.
	/// </summary>
	internal static unsafe std.eu* FloatVectorListAt(std.ds* self, uint index)
	{
		return (std.eu*)(*(byte**)self + index * 12u);
	}

	/// <summary>
	/// Byte distance from first to last divided by the 12-byte element size; for a 60-byte span
	/// this gives 5.
	/// </summary>
	internal static unsafe uint FloatVectorListSize(std.ds* self)
	{
		return (uint)((*(int*)((byte*)self + 4) - *(int*)self) / 12);
	}

	internal static unsafe std.eu* FloatVectorListEnd(std.ds* self)
	{
		return *(std.eu**)((byte*)self + 4);
	}

	internal static unsafe std.eu* FloatVectorListBegin(std.ds* self)
	{
		return *(std.eu**)self;
	}

	/// <summary>
	/// Tidies every inner float array and then frees the outer block.
	/// </summary>
	internal static unsafe void DestroyFloatVectorList(std.ds* self)
	{
		TidyFloatVectorList(self);
	}

	/// <summary>
	/// Zeroes the three slots before zj sees them, so zj starts from an empty array and receives
	/// count.
	/// </summary>
	internal static unsafe std.ds* ConstructFloatVectorList(std.ds* self, uint count, std.ev* allocator)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		zj(self, count);
		return self;
	}

	internal static unsafe std.ev* ConstructFloatVectorAllocator(std.ev* self)
	{
		return self;
	}

	internal static unsafe std.ev* ConstructFloatVectorAllocator(std.ev* self, std.ev* other)
	{
		return self;
	}

	/// <summary>
	/// No bounds check: index must be below the size for the result to point at a live float.
	/// </summary>
	internal static unsafe float* FloatVectorAt(std.eu* self, uint index)
	{
		return (float*)(*(byte**)self + index * 4u);
	}

	internal static unsafe float* FloatVectorData(std.eu* self)
	{
		return *(float**)self;
	}

	/// <summary>
	/// Capacity in elements is (capacity end minus first) shifted right by 2, since a float is 4
	/// bytes.
	/// </summary>
	internal static unsafe void AssignFloatVector(std.eu* self, uint newSize, float* value)
	{
		// If newSize is above capacity, the old block is freed and new storage is taken before
		// anything is written, so old contents are not kept.
		if (newSize > (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 2))
		{
			// After this call first is the new block; zl is given newSize and value, and its
			// result becomes the new last.
			ClearAndReserveFloatVector(self, newSize);
			*(float**)((byte*)self + 4) = zl(*(float**)self, newSize, value, (std.gq*)self);
		}
		else
		{
			// Size in floats, taken from the byte distance between first and last.
			uint oldSize = (uint)(*(int*)((byte*)self + 4) - *(int*)self >> 2);
			// Growing within capacity: with capacity 8, size 5 and newSize 6, zm gets the current
			// 5 elements and zl gets the 1 extra, and zl's result becomes last.
			if (newSize > oldSize)
			{
				zm(*(float**)self, *(float**)((byte*)self + 4), value);
				*(float**)((byte*)self + 4) = zl(*(float**)((byte*)self + 4), newSize - oldSize, value, (std.gq*)self);
			}
			else
			{
				// Shrinking or keeping the size within capacity: the new last is first plus
				// newSize floats; with newSize 2 this is first plus 8 bytes.
				float* newLast = (float*)(*(byte**)self + newSize * 4u);
				// zm gets only the kept range [first, newLast), and last is then moved down
				// without freeing anything.
				zm(*(float**)self, newLast, value);
				*(float**)((byte*)self + 4) = newLast;
			}
		}
	}

	/// <summary>
	/// Frees the float array's block and leaves the slots zeroed.
	/// </summary>
	internal static unsafe void DestroyFloatVector(std.eu* self)
	{
		TidyFloatVector(self);
	}

	/// <summary>
	/// Shorts are 2 bytes, so index 10 is 20 bytes past first; the index is not checked.
	/// </summary>
	internal static unsafe short* ShortVectorAt(std.ew* self, uint index)
	{
		return (short*)(*(byte**)self + index * 2u);
	}

	internal static unsafe short* ShortVectorData(std.ew* self)
	{
		return *(short**)self;
	}

	internal static unsafe void DestroyShortVector(std.ew* self)
	{
		TidyShortVector(self);
	}

	/// <summary>
	/// All three slots start at zero, which Tidy* and the size formulas read as an empty array with
	/// no block.
	/// </summary>
	internal static unsafe std.ew* ConstructShortVector(std.ew* self)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	/// <summary>
	/// The imaginary part is the second float of the 8-byte pair.
	/// </summary>
	internal static unsafe float ComplexImag(std.ei* self)
	{
		return *(float*)((byte*)self + 4);
	}

	internal static unsafe float ComplexReal(std.ei* self)
	{
		return *(float*)self;
	}

	/// <summary>
	/// Both parts are read through pointers and stored as real at offset 0 and imaginary at offset
	/// 4.
	/// </summary>
	internal static unsafe std.ei* ConstructComplex(std.ei* self, float* realValue, float* imagValue)
	{
		*(float*)self = *realValue;
		*(float*)((byte*)self + 4) = *imagValue;
		return self;
	}

	/// <summary>
	/// These storage types need no teardown, so the destructors have empty bodies.
	/// </summary>
	internal static unsafe void DestroyStorageGb(std.gb* self)
	{
	}

	internal static unsafe void DestroyStorageGc(std.gc* self)
	{
	}

	internal static unsafe void DestroyStorageGf(std.gf* self)
	{
	}

	internal static unsafe void DestroyStorageGg(std.gg* self)
	{
	}

	/// <summary>
	/// Swaps the two floats through a temporary; passing the same address for both leaves the value
	/// unchanged.
	/// </summary>
	internal static unsafe void SwapFloats(float* left, float* right)
	{
		float saved = *left;
		*left = *right;
		*right = saved;
	}

	/// <summary>
	/// On a tie (*left equal to *right) left is returned, because the test is &gt;=.
	/// </summary>
	internal static unsafe int* MaxIntPointer(int* left, int* right)
	{
		int* result;
		if (*left >= *right)
		{
			result = left;
		}
		else
		{
			result = right;
		}
		return result;
	}

	/// <summary>
	/// Stores owner, the int pointer and the state pointer at offsets 0, 4 and 8; only addresses
	/// are kept, so all three must outlive any use of the built object.
	/// </summary>
	internal static unsafe signalsmith.stretch.u.__l2.gm* ConstructInputLambda(signalsmith.stretch.u.__l2.gm* self, signalsmith.stretch.dx* owner, int* value, signalsmith.stretch.dx.dz* state)
	{
		*(signalsmith.stretch.dx**)self = owner;
		*(int**)((byte*)self + 4) = value;
		*(signalsmith.stretch.dx.dz**)((byte*)self + 8) = state;
		return self;
	}

	/// <summary>
	/// Reverses [first, last) in place, treating each float as a 4-byte unit.
	/// </summary>
	internal static unsafe void ReverseFloats(float* first, float* last)
	{
		__std_reverse_trivially_swappable_4((void*)first, (void*)last);
	}

	/// <summary>
	/// Raw float pointers are their own iterators, so unwrapping is a plain load.
	/// </summary>
	internal static unsafe float* UnwrapFloatIterator(float** iterator)
	{
		return *iterator;
	}

	internal static unsafe float* LoadFloatPointer(float** value)
	{
		return *value;
	}

	/// <summary>
	/// Same capture layout as ConstructInputLambda: owner, int pointer and zeros pointer at offsets
	/// 0, 4 and 8, held by address only.
	/// </summary>
	internal static unsafe signalsmith.stretch.w.__l2.gn* ConstructZerosLambda(signalsmith.stretch.w.__l2.gn* self, signalsmith.stretch.dx* owner, int* value, signalsmith.stretch.q.__l2.Zeros* zeros)
	{
		*(signalsmith.stretch.dx**)self = owner;
		*(int**)((byte*)self + 4) = value;
		*(signalsmith.stretch.q.__l2.Zeros**)((byte*)self + 8) = zeros;
		return self;
	}

	/// <summary>
	/// Both operands are widened to double before Math.Pow, so Power(2, 0.5f) returns about 1.4142
	/// as a double.
	/// </summary>
	internal static double Power(int left, float right)
	{
		return Math.Pow((double)left, (double)right);
	}

	/// <summary>
	/// Plain pointers need no unwrapping.
	/// </summary>
	internal static unsafe float** UnfancyFloatPointers(float** pointer)
	{
		return pointer;
	}

	internal static unsafe std.et* ForwardPointerAllocator(std.et* argument)
	{
		return argument;
	}

	/// <summary>
	/// Stores the new pointer in *value and returns the old one, in the manner of std::exchange.
	/// </summary>
	internal static unsafe float** ExchangeFloatPointers(float*** value, void** newValue)
	{
		float** old = *value;
		*value = (float**)*newValue;
		return old;
	}

	/// <summary>
	/// Copies the three supplied pointers into first, last and capacity-end slots; tag and
	/// allocator are not read.
	/// </summary>
	internal static unsafe std.go* ConstructFloatPointerVectorPair(std.go* self, std._One_then_variadic_args_t tag, std.et* allocator, float*** first, float*** last, float*** end)
	{
		*(float***)self = *first;
		*(float***)((byte*)self + 4) = *last;
		*(float***)((byte*)self + 8) = *end;
		return self;
	}

	/// <summary>
	/// Builds the empty three-slot state with a zero in each slot.
	/// </summary>
	internal static unsafe std.go* ConstructEmptyFloatPointerVectorPair(std.go* self, std._One_then_variadic_args_t tag, std.et* allocator)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	internal static unsafe std.eu* UnfancyFloatVector(std.eu* pointer)
	{
		return pointer;
	}

	/// <summary>
	/// Zeroes the three slots of a float-array-list pair; tag and allocator are ignored.
	/// </summary>
	internal static unsafe std.gp* ConstructEmptyFloatVectorListPair(std.gp* self, std._One_then_variadic_args_t tag, std.ev* allocator)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	internal static unsafe float* UnfancyFloats(float* pointer)
	{
		return pointer;
	}

	/// <summary>
	/// Floats need no per-element teardown, so the range is left as it is.
	/// </summary>
	internal static unsafe void DestroyFloatRange(float* first, float* last, std.gq* allocator)
	{
	}

	internal static unsafe short* UnfancyShorts(short* pointer)
	{
		return pointer;
	}

	/// <summary>
	/// Size in shorts is the byte distance from first to last shifted right by 1.
	/// </summary>
	internal static unsafe void ResizeShortVector(std.ew* self, uint newSize, std._Value_init_tag* value)
	{
		// With first and last 12 bytes apart, oldSize is 6.
		uint oldSize = (uint)(*(int*)((byte*)self + 4) - *(int*)self >> 1);
		// Shrinking only moves last down to first plus newSize shorts; capacity and block stay the
		// same.
		if (newSize < oldSize)
		{
			*(short**)((byte*)self + 4) = (short*)(*(byte**)self + newSize * 2u);
		}
		else if (newSize > oldSize)
		{
			// Growing past capacity hands the whole request, including value, to adp.
			if (newSize > (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 1))
			{
				adp(self, newSize, value);
			}
			else
			{
				// Growing within capacity: adq gets the old last and the number of new elements,
				// newSize minus oldSize, and its return becomes last.
				short* last = *(short**)((byte*)self + 4);
				*(short**)((byte*)self + 4) = adq(last, newSize - oldSize, (std.gs*)self);
			}
		}
	}

	/// <summary>
	/// Zeroes 12 bytes of the pair; tag is not read.
	/// </summary>
	internal static unsafe std.gr* ConstructEmptyStringPair(std.gr* self, std._Zero_then_variadic_args_t tag)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	/// <summary>
	/// Returns length unchanged.
	/// </summary>
	internal static uint ConvertSize(uint length)
	{
		return length;
	}

	internal static unsafe std.gi* ForwardCharAllocator(std.gi* argument)
	{
		return argument;
	}

	/// <summary>
	/// A null first slot means no block was taken, so there is nothing to free.
	/// </summary>
	internal static unsafe void TidyPredictionVector(std.em* self)
	{
		if (*(int*)self != 0)
		{
			// Capacity in bytes, rounded down to whole 12-byte elements.
			uint size = (uint)((*(int*)((byte*)self + 8) - *(int*)self) / 12 * 12);
			void* block = *(void**)self;
			// At 4096 bytes or more the block's real start is stored in the word just before the
			// element data, and 35 extra bytes are added to the size passed to delete.
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				// The stored start is accepted only if the gap between it and the stored word is
				// 31 bytes or fewer; otherwise _invoke_watson is called.
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			// After the free, all three slots are zeroed so a repeated tidy does nothing.
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	internal static unsafe std.em* ConstructPredictionVector(std.em* self)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	internal static unsafe void TidyPitchMapPointVector(std.en* self)
	{
		if (*(int*)self != 0)
		{
			// Elements here are 8 bytes, so the byte capacity is rounded down to a multiple of 8.
			uint size = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 3 << 3);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	internal static unsafe std.en* ConstructPitchMapPointVector(std.en* self)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	internal static unsafe void TidyPeakVector(std.eo* self)
	{
		if (*(int*)self != 0)
		{
			// Same 8-byte element rounding as the pitch-map array.
			uint size = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 3 << 3);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	internal static unsafe std.eo* ConstructPeakVector(std.eo* self)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	internal static unsafe void TidyBandVector(std.ep* self)
	{
		if (*(int*)self != 0)
		{
			// Band elements are 28 bytes, so the capacity is rounded down to a multiple of 28.
			uint size = (uint)((*(int*)((byte*)self + 8) - *(int*)self) / 28 * 28);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	/// <summary>
	/// One past the last Band, read from the second slot.
	/// </summary>
	internal static unsafe signalsmith.stretch.dx.Band* BandVectorEnd(std.ep* self)
	{
		return *(signalsmith.stretch.dx.Band**)((byte*)self + 4);
	}

	internal static unsafe signalsmith.stretch.dx.Band* BandVectorBegin(std.ep* self)
	{
		return *(signalsmith.stretch.dx.Band**)self;
	}

	internal static unsafe std.ep* ConstructBandVector(std.ep* self)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	/// <summary>
	/// Copies the int at offset 0, then gives ake the float array at offset 4 and the one at offset
	/// 16, each with other's first pointer and an element count.
	/// </summary>
	internal static unsafe signalsmith.linear.eb.Output* CopyAssignOutput(signalsmith.linear.eb.Output* self, signalsmith.linear.eb.Output* other)
	{
		*(int*)self = *(int*)other;
		float* first = *(float**)((byte*)other + 4);
		// The count is (last minus first) shifted right by 2, so a 40-byte span gives 10 floats.
		ake((std.eu*)((byte*)self + 4), first, (uint)(*(int*)((byte*)other + 8) - (int)first >> 2));
		float* second = *(float**)((byte*)other + 16);
		ake((std.eu*)((byte*)self + 16), second, (uint)(*(int*)((byte*)other + 20) - (int)second >> 2));
		return self;
	}

	/// <summary>
	/// The ints at offset 0 are swapped, not copied, so other ends up with self's old value.
	/// </summary>
	internal static unsafe void MoveAssignOutput(signalsmith.linear.eb.Output* self, signalsmith.linear.eb.Output* other)
	{
		uint saved = (uint)(*(int*)self);
		*(int*)self = *(int*)other;
		*(int*)other = (int)saved;
		std.eu* source = (std.eu*)((byte*)other + 4);
		std.eu* target = (std.eu*)((byte*)self + 4);
		// arh is skipped when the two array addresses are the same, so assigning an object to
		// itself leaves its arrays untouched.
		if (target != source)
		{
			arh((std.iu*)target, (std.iu*)source);
		}
		std.eu* secondSource = (std.eu*)((byte*)other + 16);
		std.eu* secondTarget = (std.eu*)((byte*)self + 16);
		if (secondTarget != secondSource)
		{
			arh((std.iu*)secondTarget, (std.iu*)secondSource);
		}
	}

	/// <summary>
	/// Like CopyAssignOutput, but with only the int at offset 0 and one float array at offset 4.
	/// </summary>
	internal static unsafe signalsmith.linear.eb.Input* CopyAssignInput(signalsmith.linear.eb.Input* self, signalsmith.linear.eb.Input* other)
	{
		*(int*)self = *(int*)other;
		float* first = *(float**)((byte*)other + 4);
		ake((std.eu*)((byte*)self + 4), first, (uint)(*(int*)((byte*)other + 8) - (int)first >> 2));
		return self;
	}

	/// <summary>
	/// Swaps the leading ints, then passes the arrays at offset 4 to arh unless they are the same
	/// object.
	/// </summary>
	internal static unsafe void MoveAssignInput(signalsmith.linear.eb.Input* self, signalsmith.linear.eb.Input* other)
	{
		uint saved = (uint)(*(int*)self);
		*(int*)self = *(int*)other;
		*(int*)other = (int)saved;
		std.eu* source = (std.eu*)((byte*)other + 4);
		std.eu* target = (std.eu*)((byte*)self + 4);
		if (target != source)
		{
			arh((std.iu*)target, (std.iu*)source);
		}
	}

	internal static unsafe void TidyStepVector(std.eq* self)
	{
		if (*(int*)self != 0)
		{
			// Elements are 8 bytes; the rest follows the shared tidy pattern.
			uint size = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 3 << 3);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	internal static unsafe void TidySpectrumVector(std.er* self)
	{
		if (*(int*)self != 0)
		{
			// Elements are 8 bytes; the rest follows the shared tidy pattern.
			uint size = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 3 << 3);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	internal static unsafe std.er* ConstructSpectrumVector(std.er* self)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	internal static unsafe uint GetStftValue224(signalsmith.linear.eb* self)
	{
		return (uint)(*(int*)((byte*)self + 224));
	}

	internal static unsafe uint GetStftValue220(signalsmith.linear.eb* self)
	{
		return (uint)(*(int*)((byte*)self + 220));
	}

	internal static unsafe std.bu* GetStftSpectrum(signalsmith.linear.eb* self, uint channel)
	{
		// Row start for a channel: base pointer at 280 plus (int at 240 times channel) 8-byte
		// entries; with 513 at offset 240, channel 2 begins 8208 bytes in.
		return (std.bu*)(*(byte**)((byte*)self + 280) + *(int*)((byte*)self + 240) * (int)channel * 8);
	}

	/// <summary>
	/// Passes 0 as the extra argument ahead of length to aba.
	/// </summary>
	internal static unsafe void AddOutput(signalsmith.linear.eb* self, uint channel, uint length, float* newOutputArray)
	{
		aba(self, channel, 0u, length, newOutputArray);
	}

	/// <summary>
	/// Passes 0 as the extra argument ahead of length to abb.
	/// </summary>
	internal static unsafe void ReadOutput(signalsmith.linear.eb* self, uint channel, uint length, float* outputArray)
	{
		abb(self, channel, 0u, length, outputArray);
	}

	/// <summary>
	/// Passes 0 as the extra argument ahead of length to abe.
	/// </summary>
	internal static unsafe void WriteInput(signalsmith.linear.eb* self, uint channel, uint length, float* inputArray)
	{
		abe(self, channel, 0u, length, inputArray);
	}

	internal static unsafe uint GetStftValue244(signalsmith.linear.eb* self)
	{
		return (uint)(*(int*)((byte*)self + 244));
	}

	internal static unsafe uint GetStftValue232(signalsmith.linear.eb* self)
	{
		return (uint)(*(int*)((byte*)self + 232));
	}

	/// <summary>
	/// The result is marshalled as a one-byte boolean.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool FunctionHasTarget(std.ea* self)
	{
		// A nonzero word at offset 36 counts as a stored target.
		return *(int*)((byte*)self + 36) != 0;
	}

	/// <summary>
	/// nullValue is not read; clearing the word at offset 36 is what makes FunctionHasTarget return
	/// false.
	/// </summary>
	internal static unsafe std.ea* ConstructEmptyFunction(std.ea* self, void* nullValue)
	{
		*(int*)((byte*)self + 36) = 0;
		return self;
	}

	/// <summary>
	/// Rebuilds the count at offset 5564 from zero on each call, from the flag bytes at 16, 18 and
	/// 19 and the int at 472.
	/// </summary>
	internal static unsafe void UpdateBufferLayout(signalsmith.stretch.dx* self)
	{
		*(int*)((byte*)self + 5564) = 0;
		if (*((byte*)self + 16) != 0)
		{
			*(int*)((byte*)self + 5564) = *(int*)((byte*)self + 472);
		}
		// This branch adds 3 and then 1, so a set flag at 18 adds 4 in total.
		if (*((byte*)self + 18) != 0)
		{
			uint withExtra = (uint)(*(int*)((byte*)self + 5564) + 3);
			*(int*)((byte*)self + 5564) = (int)withExtra;
			*(int*)((byte*)self + 5564) = (int)withExtra + 1;
		}
		// Every layout gets 1 plus the int at 472 plus 8. With flag 16 set, 18 and 19 clear, and 4
		// at offset 472, the total is 4, 5, 9, 17 and finally 18.
		uint afterOne = (uint)(*(int*)((byte*)self + 5564) + 1);
		*(int*)((byte*)self + 5564) = (int)afterOne;
		uint afterBands = (uint)(*(int*)((byte*)self + 472)) + afterOne;
		*(int*)((byte*)self + 5564) = (int)afterBands;
		uint afterFixed = afterBands + 8u;
		*(int*)((byte*)self + 5564) = (int)afterFixed;
		if (*((byte*)self + 16) != 0)
		{
			*(int*)((byte*)self + 5564) = (int)afterFixed + 1;
		}
		// A set byte at offset 19 adds 3 more at the end.
		if (*((byte*)self + 19) != 0)
		{
			*(int*)((byte*)self + 5564) = *(int*)((byte*)self + 5564) + 3;
		}
	}

	/// <summary>
	/// Band rows are stride times channel entries of 28 bytes from the base at 492; with stride
	/// 100, channel 2 starts 5600 bytes in.
	/// </summary>
	internal static unsafe signalsmith.stretch.dx.Band* GetChannelBands(signalsmith.stretch.dx* self, int channel)
	{
		return (signalsmith.stretch.dx.Band*)(*(byte**)((byte*)self + 492) + *(int*)((byte*)self + 476) * channel * 28);
	}

	/// <summary>
	/// Stores multiplier at offset 32 and a scaled limit at offset 36, then calls abi on the object
	/// at offset 40 so it sees both values.
	/// </summary>
	internal static unsafe void SetTransposeFactor(signalsmith.stretch.dx* self, float multiplier, float tonalityLimit)
	{
		*(float*)((byte*)self + 32) = multiplier;
		// With multiplier 4 and tonalityLimit 0.5 the stored value is 0.5 divided by 2, which is
		// 0.25. A limit of zero or less stores 1.
		if (tonalityLimit > 0f)
		{
			*(float*)((byte*)self + 36) = (float)((double)tonalityLimit / (double)(float)Math.Sqrt((double)multiplier));
		}
		else
		{
			*(float*)((byte*)self + 36) = 1f;
		}
		abi((std.es*)((byte*)self + 40));
	}

	/// <summary>
	/// Zeroes all six floats of the 28-byte Band; the last 4 bytes are not written here.
	/// </summary>
	internal static unsafe signalsmith.stretch.dx.Band* ConstructBand(signalsmith.stretch.dx.Band* self)
	{
		*(float*)self = 0f;
		*(float*)((byte*)self + 4) = 0f;
		*(float*)((byte*)self + 8) = 0f;
		*(float*)((byte*)self + 8 + 4) = 0f;
		*(float*)((byte*)self + 16) = 0f;
		*(float*)((byte*)self + 16 + 4) = 0f;
		return self;
	}

	/// <summary>
	/// Multiplies the int at 336 by the byte at offset 0 and adds the int at 368; with 256, 1 and
	/// 10 the result is 266.
	/// </summary>
	internal static unsafe int ComputeBlockOffset(signalsmith.stretch.dx* self)
	{
		return *(int*)((byte*)self + 336) * *(byte*)self + *(int*)((byte*)self + 368);
	}

	internal static unsafe int GetStftSpan(signalsmith.stretch.dx* self)
	{
		// Both ints lie in the object embedded at offset 92, at its offsets 232 and 272, so the
		// result can be negative.
		return *(int*)((byte*)self + 92 + 232) - *(int*)((byte*)self + 92 + 272);
	}

	/// <summary>
	/// The allocator sits at the array's own address, so a cast is enough.
	/// </summary>
	internal static unsafe std.et* GetFloatPointerAllocator(std.dw* self)
	{
		return (std.et*)self;
	}

	internal static unsafe void TidyFloatPointerVector(std.dw* self)
	{
		if (*(int*)self != 0)
		{
			// Elements are 4-byte pointers, so the capacity in bytes is rounded to a multiple of
			// 4.
			uint size = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 2 << 2);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	/// <summary>
	/// Inner arrays in [first, last) are tidied one by one, stepping 12 bytes each time, before the
	/// outer block is freed; slots beyond last are not touched.
	/// </summary>
	internal static unsafe void TidyFloatVectorList(std.ds* self)
	{
		if (*(int*)self != 0)
		{
			std.eu* last = *(std.eu**)((byte*)self + 4);
			std.eu* current = *(std.eu**)self;
			if (current != last)
			{
				do
				{
					TidyFloatVector(current);
					current = (std.eu*)((byte*)current + 12);
				}
				while (current != last);
			}
			uint size = (uint)((*(int*)((byte*)self + 8) - *(int*)self) / 12 * 12);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	internal static unsafe std.gq* GetFloatAllocator(std.eu* self)
	{
		return (std.gq*)self;
	}

	/// <summary>
	/// Same tidy pattern with 4-byte elements: a null first slot means nothing to free, and the
	/// slots are zeroed after the free.
	/// </summary>
	internal static unsafe void TidyFloatVector(std.eu* self)
	{
		if (*(int*)self != 0)
		{
			uint size = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 2 << 2);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	internal static unsafe float* FloatVectorEnd(std.eu* self)
	{
		return *(float**)((byte*)self + 4);
	}

	internal static unsafe float* FloatVectorBegin(std.eu* self)
	{
		return *(float**)self;
	}

	/// <summary>
	/// Counts above 1073741823 floats make the byte size overflow 32 bits, so aib is called first.
	/// </summary>
	internal static unsafe void ClearAndReserveFloatVector(std.eu* self, uint newSize)
	{
		if (newSize > 1073741823u)
		{
			aib();
		}
		uint oldCapacity = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 2);
		uint newCapacity;
		// If growing by half would pass the limit, capacity is capped at it; otherwise it grows by
		// half or to newSize, whichever is larger: old 10 gives 15 for newSize 12, and 20 for
		// newSize 20.
		if (oldCapacity > 1073741823u - (oldCapacity >> 1))
		{
			newCapacity = 1073741823u;
		}
		else
		{
			uint grown = (oldCapacity >> 1) + oldCapacity;
			if (grown >= newSize)
			{
				newCapacity = grown;
			}
			else
			{
				newCapacity = newSize;
			}
		}
		// The old block is freed before the new one is taken, so existing elements are lost;
		// callers must refill.
		if (*(int*)self != 0)
		{
			uint size = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 2 << 2);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
		// aic receives the computed capacity after the slots are zeroed.
		aic(self, newCapacity);
	}

	internal static unsafe std.eu* ConstructFloatVector(std.eu* self)
	{
		*(int*)self = 0;
		*(int*)((byte*)self + 4) = 0;
		*(int*)((byte*)self + 8) = 0;
		return self;
	}

	internal static unsafe std.gs* GetShortAllocator(std.ew* self)
	{
		return (std.gs*)self;
	}

	/// <summary>
	/// Elements are 2 bytes, so the capacity in bytes is rounded to a multiple of 2.
	/// </summary>
	internal static unsafe void TidyShortVector(std.ew* self)
	{
		if (*(int*)self != 0)
		{
			uint size = (uint)(*(int*)((byte*)self + 8) - *(int*)self >> 1 << 1);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
			*(int*)self = 0;
			*(int*)((byte*)self + 4) = 0;
			*(int*)((byte*)self + 8) = 0;
		}
	}

	/// <summary>
	/// Fills 624 state words from seed: each next word is index plus 1812433253 times (previous XOR
	/// previous shifted right by 30), with uint wrap-around.
	/// </summary>
	internal static unsafe std.gx* SeedMersenneTwister(std.gx* self, uint seed)
	{
		*(int*)((byte*)self + 4996) = -1;
		*(uint*)((byte*)self + 4) = seed;
		uint previous = seed;
		uint index = 1u;
		do
		{
			uint next = index + (previous >> 30 ^ previous) * 1812433253u;
			*(uint*)((byte*)self + 4 + index * 4u) = next;
			previous = next;
			index++;
		}
		while (index < 624u);
		*(int*)self = 624;
		return self;
	}

	internal static unsafe void DestroyBufferGf(std.gf._Bxty* self)
	{
	}

	internal static unsafe void DestroyBufferGg(std.gg._Bxty* self)
	{
	}

	internal static unsafe std.gi* CopyConstructCharAllocator(std.gi* self, std.gi* allocator)
	{
		return self;
	}

	internal static unsafe std.gk* GetWideStringAllocator(std.da* self)
	{
		return (std.gk*)self;
	}

	/// <summary>
	/// A capacity above 7 at offset 20 means the characters are in a separate block; aja gets that
	/// pointer and the capacity.
	/// </summary>
	internal static unsafe void TidyWideString(std.da* self)
	{
		if (*(uint*)((byte*)self + 20) > 7u)
		{
			aja((std.gk*)self, *(char**)self, (uint)(*(int*)((byte*)self + 20)));
		}
		*(int*)((byte*)self + 16) = 0;
		*(int*)((byte*)self + 20) = 7;
		*(short*)self = 0;
	}

	internal static unsafe std.gi* GetStringAllocator(std.cz* self)
	{
		return (std.gi*)self;
	}

	internal static unsafe std.gi* GetStringAllocatorReadOnly(std.cz* self)
	{
		return (std.gi*)self;
	}

	/// <summary>
	/// A capacity above 15 at offset 20 means a separate block of capacity plus 1 bytes; it is
	/// freed by the same large-block rule as the arrays.
	/// </summary>
	internal static unsafe void TidyString(std.cz* self)
	{
		if (*(uint*)((byte*)self + 20) > 15u)
		{
			uint size = (uint)(*(int*)((byte*)self + 20) + 1);
			void* block = *(void**)self;
			if (size >= 4096u)
			{
				size += 35u;
				void* raw = *(void**)((byte*)block - 4);
				if ((uint)((byte*)block - (byte*)raw - 4) <= 31u)
				{
					block = raw;
				}
				else
				{
					_invoke_watson(null, null, null, 0u, 0u);
				}
			}
			delete(block, size);
		}
		*(int*)((byte*)self + 16) = 0;
		*(int*)((byte*)self + 20) = 15;
		*(sbyte*)self = 0;
	}

	/// <summary>
	/// Compares the stored bytes against a zero-terminated text; the text's length is measured
	/// first.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool StringEquals(std.cz* self, sbyte* text)
	{
		sbyte* end = text;
		if (*text != 0)
		{
			do
			{
				end++;
			}
			while (*end != 0);
		}
		int textLength = (int)(end - text);
		uint length = *(uint*)((byte*)self + 16);
		sbyte* data = (sbyte*)self;
		// For capacities of 15 or fewer the characters are stored inside the object itself, so
		// data stays at self.
		if (*(uint*)((byte*)self + 20) > 15u)
		{
			data = *(sbyte**)self;
		}
		// Different lengths return false before any byte is read; both empty returns true.
		if ((int)length != textLength)
		{
			return false;
		}
		if (length == 0u)
		{
			return true;
		}
		byte* left = (byte*)data;
		byte* right = (byte*)text;
		uint remaining = length;
		// Bytes are compared as unsigned until one differs or the last of length bytes matches;
		// for "abc" against a stored "abd" the third byte gives false.
		while (true)
		{
			if (*left != *right)
			{
				return false;
			}
			if (remaining == 1u)
			{
				return true;
			}
			remaining--;
			left++;
			right++;
		}
	}

	/// <summary>
	/// Counts bytes up to the first zero; an empty text gives 0.
	/// </summary>
	internal static unsafe uint CharLength(sbyte* first)
	{
		sbyte* current = first;
		if (*first != 0)
		{
			do
			{
				current++;
			}
			while (*current != 0);
		}
		return (uint)(current - first);
	}

	/// <summary>
	/// Counts 16-bit units up to the first zero unit.
	/// </summary>
	internal static unsafe uint WideCharLength(char* first)
	{
		char* current = first;
		if (*(short*)first != 0)
		{
			do
			{
				current++;
			}
			while (*(short*)current != 0);
		}
		return (uint)(current - first);
	}

	internal static unsafe std.gk* ConstructWideCharAllocator(std.gk* self)
	{
		return self;
	}

	internal static unsafe std.gi* ConstructCharAllocator(std.gi* self)
	{
		return self;
	}

	internal static unsafe std.gk* ConstructWideCharAllocator(std.gk* self, std.gk* other)
	{
		return self;
	}

	internal static unsafe std.gi* ConstructCharAllocator(std.gi* self, std.gi* other)
	{
		return self;
	}

	internal static unsafe float* PassFloatPointer(float* argument)
	{
		return argument;
	}

	/// <summary>
	/// Float pointers need no teardown, so the range is left as it is.
	/// </summary>
	internal static unsafe void DestroyFloatPointerRange(float** first, float** last)
	{
	}

	/// <summary>
	/// Reverses [first, last) as 4-byte units; the two addresses must be 4-byte multiples apart.
	/// </summary>
	internal static unsafe void ReverseWords(void* first, void* last)
	{
		__std_reverse_trivially_swappable_4(first, last);
	}

	internal static unsafe std.et* MovePointerAllocator(std.et* argument)
	{
		return argument;
	}

	internal static unsafe float*** PassFloatPointerAddress(float*** argument)
	{
		return argument;
	}

	internal static unsafe std.et* PassPointerAllocator(std.et* argument)
	{
		return argument;
	}

	internal static unsafe std.ev* PassFloatVectorAllocator(std.ev* argument)
	{
		return argument;
	}

	/// <summary>
	/// Tests the raw bits rather than the float value, so +0.0 returns true but -0.0 returns false.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static unsafe bool HasZeroBits(float* value)
	{
		return *(int*)value == 0;
	}
}
