/*
 * Packs workbook state into records, each a 12-byte header whose length sits at offset 8 and whose
 * payload pointer sits at offset 12, held in a growable array of record pointers. That array keeps
 * its storage, count, capacity and grow-by step at offsets 0, 4, 8 and 12 of its header. The
 * book's bound-sheet list is a singly linked list (head at book+100, next at node+7). It is
 * flattened into 79-byte entries and rebuilt from them, and the seek helpers walk the same list.
 * Other helpers manage a temp file's handle and pending buffer, convert between ANSI and UTF-16
 * (with a one-byte form for characters under 256), and build bucket tables for StrBlock.
 */
using System.Runtime.CompilerServices;

internal unsafe partial class Module
{
	/// <summary>
	/// Walks the record array in index order. For each record it passes the 12-byte header to biz
	/// and, when the length at offset 8 is nonzero, the payload at offset 12; both calls must
	/// return a positive value. The first failure stops the loop with -1. A null pFileIO or a zero
	/// from bsi returns -1 before any record is touched, and an empty array returns 0.
	/// </summary>
	public static int WriteRecords(CSerializer* a, CFileIO* pFileIO)
	{
		int result;
		if (pFileIO == null || bsi(pFileIO) == 0) {
			result = -1;
		}
		else {
			int status = 0;
			for (int index = 0; (uint)index < SerRecArrayGetCount((ATL.fg*)a); index++) {
				_SERREC* rec = *SerRecArrayGetAt((ATL.fg*)a, (uint)index);
				// Short-circuiting means a zero-length record is judged on its header call alone,
				// and its payload pointer is never read.
				if (biz(pFileIO, rec, 12) > 0 && (*(int*)((nint)rec + 8) == 0 || biz(pFileIO, (void*)*(int*)((nint)rec + 12), *(int*)((nint)rec + 8)) > 0)) {
					continue;
				}
				status = -1;
				break;
			}
			result = status;
		}
		return result;
	}

	/// <summary>
	/// Takes the count from blg once, then calls bhr for each index from 0 to count-1. The
	/// serializer argument is not used.
	/// </summary>
	public static void bsv(CSerializer* a, ListEs* list)
	{
		uint count = blg((CCtrlBase*)list);
		for (uint index = 0U; index < count; index++)
		{
			bhr((CCtrlBase*)list, index);
		}
	}

	/// <summary>
	/// Builds one record (type 106 at offset 0, 24 at offset 2, -1 at offset 4) whose payload is
	/// one 79-byte entry per sheet. Each entry holds an int at 0, a ushort at 4, the name length at
	/// 6, the UTF-16 name at 7, and two ints at 71 and 75. The finished record goes to bsp, whose
	/// result is returned.
	/// </summary>
	public static int SerializeBoundSheets(CSerializeFcb* a, void* pBookv)
	{
		TBookFcb* book = (TBookFcb*)pBookv;
		_SERREC* rec = (_SERREC*)@new(16U);
		// The sheet count is the short at book+1668, the same bound the seek functions use. For
		// example, 3 sheets give a 237-byte payload.
		uint sheetCount = (uint)(*(short*)((nint)book + 1668));
		uint size = sheetCount * 79U;
		*(int*)((nint)rec + 12) = (int)ccf(size);
		*(short*)((nint)rec + 2) = 24;
		*(int*)((nint)rec + 4) = -1;
		*(int*)((nint)rec + 8) = (int)size;
		*(short*)rec = 106;
		byte* records = (byte*)*(int*)((nint)rec + 12);
		XLBOUNDSHEET_t* sheet = (XLBOUNDSHEET_t*)*(int*)((nint)book + 100);
		for (uint index = 0U; index < sheetCount; index++)
		{
			// Caps names so they fit the 64 bytes from entry offset 7 to 70. A 31-character name
			// gives 63 and passes; a 32-character name gives 65 and ends the method with -1.
			if ((uint)(*(byte*)((nint)sheet + 6) * 2 + 1) > 64U)
			{
				return -1;
			}
			byte* entry = records + index * 79U;
			*(int*)entry = *(int*)sheet;
			*(ushort*)(entry + 4) = *(ushort*)((nint)sheet + 4);
			*(entry + 6) = *(byte*)((nint)sheet + 6);
			*(int*)(entry + 71) = *(int*)((nint)sheet + 15);
			*(int*)(entry + 75) = *(int*)((nint)sheet + 19);
			// Only length*2 bytes are copied, with no terminator; the length byte at entry offset
			// 6 is what delimits the name.
			memcpy((void*)(entry + 7), (void*)*(int*)((nint)sheet + 11), *(byte*)((nint)sheet + 6) * 2U);
			sheet = (XLBOUNDSHEET_t*)*(int*)((nint)sheet + 7);
		}
		return bsp((CSerializer*)a, rec);
	}

	/// <summary>
	/// Reverses SerializeBoundSheets. Each 79-byte entry becomes a new 39-byte node with its own
	/// null-terminated copy of the name. The node is appended after the node held in previous, and
	/// the head at book+100 is set when it was empty.
	/// </summary>
	public static int DeserializeBoundSheets(CSerializeFcb* a, void* pfcbv, _SERREC* prec)
	{
		CFCB* fcb = (CFCB*)pfcbv;
		TBookFcb* book = (TBookFcb*)*(int*)fcb;
		// The entry count truncates, so 160 bytes yield 2 entries and the trailing 2 bytes are
		// ignored.
		uint count = (uint)(*(int*)((nint)prec + 8)) / 79U;
		byte* records = (byte*)*(int*)((nint)prec + 12);
		XLBOUNDSHEET_t* previous = (XLBOUNDSHEET_t*)*(int*)((nint)book + 100);
		for (uint index = 0U; index < count; index++)
		{
			byte* entry = records + index * 79U;
			uint nameLength = *(entry + 6);
			// Applies the same 31-character cap that serializing enforces.
			if (nameLength * 2U + 1U > 64U)
			{
				return -1;
			}
			// One extra character leaves room for the terminator written below; a 5-character name
			// takes 12 bytes.
			ushort* name = (ushort*)ccf((nameLength + 1U) * 2U);
			if (name == null)
			{
				return -1;
			}
			memcpy((void*)name, (void*)(entry + 7), nameLength * 2U);
			name[nameLength] = 0;
			XLBOUNDSHEET_t* sheet = (XLBOUNDSHEET_t*)@new(39U);
			if (*(int*)((nint)book + 100) == 0)
			{
				*(int*)((nint)book + 100) = (int)sheet;
			}
			*(int*)sheet = *(int*)entry;
			*(ushort*)((nint)sheet + 4) = *(ushort*)(entry + 4);
			*(byte*)((nint)sheet + 6) = *(entry + 6);
			*(int*)((nint)sheet + 15) = *(int*)(entry + 71);
			*(int*)((nint)sheet + 19) = *(int*)(entry + 75);
			*(int*)((nint)sheet + 11) = (int)name;
			*(int*)((nint)sheet + 7) = 0;
			// previous starts at the node book+100 held on entry, so the first new node links
			// after that node; otherwise the new node becomes the head.
			if (previous != null)
			{
				*(int*)((nint)previous + 7) = (int)sheet;
			}
			else
			{
				*(int*)((nint)book + 100) = (int)sheet;
			}
			previous = sheet;
		}
		return 0;
	}

	/// <summary>
	/// Calls btf, then calls bsq once per sheet structure, each time with a fixed tag and the field
	/// at a fixed offset of the CSCB. C# picks the bsq overload from each pointer's static type
	/// (List, ListEs, CBuffer, CPageBreak, CVarName, CRefSheet or CBitTable). The bsq results are
	/// not checked, and 0 is returned.
	/// </summary>
	public static int SerializeSheet(CSerializeFcb* a, void* pscbv, int SheetNo)
	{
		CSCB* ptr = (CSCB*)pscbv;
		btf(a, pscbv, SheetNo);
		bsq((CSerializer*)a, 28, SheetNo, (List*)ptr, 0);
		bsq((CSerializer*)a, 29, SheetNo, (List*)((nint)ptr + 28), 0);
		bsq((CSerializer*)a, 30, SheetNo, (List*)((nint)ptr + 56), 1);
		bsq((CSerializer*)a, 31, SheetNo, (ListEs*)((nint)ptr + 368));
		bsq((CSerializer*)a, 32, SheetNo, (List*)((nint)ptr + 224), 1);
		bsq((CSerializer*)a, 33, SheetNo, (List*)((nint)ptr + 84), 0);
		bsq((CSerializer*)a, 34, SheetNo, (List*)((nint)ptr + 112), 0);
		bsq((CSerializer*)a, 35, SheetNo, (List*)((nint)ptr + 140), 0);
		bsq((CSerializer*)a, 36, SheetNo, (List*)((nint)ptr + 168), 0);
		bsq((CSerializer*)a, 37, SheetNo, (List*)((nint)ptr + 196), 0);
		bsq((CSerializer*)a, 38, SheetNo, (List*)((nint)ptr + 404), 1);
		bsq((CSerializer*)a, 39, SheetNo, (List*)((nint)ptr + 432), 1);
		bsq((CSerializer*)a, 40, SheetNo, (List*)((nint)ptr + 460), 0);
		bsq((CSerializer*)a, 41, SheetNo, (List*)((nint)ptr + 488), 0);
		bsq((CSerializer*)a, 42, SheetNo, (List*)((nint)ptr + 516), 0);
		bsq((CSerializer*)a, 43, SheetNo, (List*)((nint)ptr + 924), 0);
		bsq((CSerializer*)a, 51, SheetNo, (CBuffer*)((nint)ptr + 856));
		bsq((CSerializer*)a, 44, SheetNo, (CPageBreak*)((nint)ptr + 760));
		bsq((CSerializer*)a, 45, SheetNo, (CPageBreak*)((nint)ptr + 772));
		bsq((CSerializer*)a, 46, SheetNo, (CVarName*)((nint)ptr + 784));
		bsq((CSerializer*)a, 55, SheetNo, (CRefSheet*)((nint)ptr + 904));
		bsq((CSerializer*)a, 47, SheetNo, (CBitTable*)((nint)ptr + 808));
		bsq((CSerializer*)a, 48, SheetNo, (CBuffer*)((nint)ptr + 820));
		bsq((CSerializer*)a, 49, SheetNo, (CBuffer*)((nint)ptr + 832));
		bsq((CSerializer*)a, 50, SheetNo, (CBuffer*)((nint)ptr + 844));
		bsq((CSerializer*)a, 51, SheetNo, (CBuffer*)((nint)ptr + 856));
		bsq((CSerializer*)a, 52, SheetNo, (CBuffer*)((nint)ptr + 868));
		bsq((CSerializer*)a, 53, SheetNo, (CBuffer*)((nint)ptr + 880));
		bsq((CSerializer*)a, 54, SheetNo, (CBuffer*)((nint)ptr + 892));
		return 0;
	}

	/// <summary>
	/// Calls btw, frees the memory only when bit 0 of b is set, and returns a in both cases.
	/// </summary>
	public static void* StrBlockDeletingDestructor(StrBlock* a, uint b)
	{
		btw(a);
		if ((b & 1U) != 0U)
		{
			delete((void*)a);
		}
		return a;
	}

	/// <summary>
	/// Returns -1 when the FCB is null, -2 when its book pointer at offset 0 is zero, -3 when bwh
	/// returns nonzero, and 0 otherwise.
	/// </summary>
	public static int btj(CSerializeFcb* a, void* pfcbv, ushort* wszFileName)
	{
		int result;
		if (pfcbv == null)
		{
			result = -1;
		}
		else
		{
			CFCB* ptr = (CFCB*)pfcbv;
			if (*(int*)ptr == 0)
			{
				result = -2;
			}
			else
			{
				TBookFcb* ptr2 = (TBookFcb*)*(int*)ptr;
				if (wszFileName == null)
				{
					// With no name given, the wide-string pointer stored at FCB offset 484 is used
					// instead.
					wszFileName = (ushort*)*(int*)((nint)ptr + 484);
				}
				if (bwh(ptr2, wszFileName) != 0)
				{
					result = -3;
				}
				else
				{
					result = 0;
				}
			}
		}
		return result;
	}

	/// <summary>
	/// Zeroes the storage pointer, count, capacity and grow-by fields, so no buffer exists until
	/// the first growth.
	/// </summary>
	[SpecialName]
	public static ATL.fg* SerRecArrayInit(ATL.fg* a)
	{
		*(int*)a = 0;
		*(int*)((nint)a + 4) = 0;
		*(int*)((nint)a + 8) = 0;
		*(int*)((nint)a + 12) = 0;
		return a;
	}

	public static uint SerRecArrayGetCount(ATL.fg* a)
	{
		return (uint)(*(int*)((nint)a + 4));
	}

	/// <summary>
	/// Passing -1 as the grow-by step keeps the current step while the storage is released.
	/// </summary>
	public static void SerRecArrayRemoveAll(ATL.fg* a)
	{
		SerRecArraySetCount(a, 0, -1);
	}

	/// <summary>
	/// Returns the index the element takes, which is the count before the add. With a count of 3,
	/// the pointer goes in slot 3 (byte offset 12), 3 is returned, and the count becomes 4. When
	/// the array is full it grows to count+1, and a failed growth calls azq.
	/// </summary>
	public static uint SerRecArrayAdd(ATL.fg* a, _SERREC** element)
	{
		uint num = (uint)(*(int*)((nint)a + 4));
		if (num >= (uint)(*(int*)((nint)a + 8)) && !SerRecArrayGrowBuffer(a, num + 1U))
		{
			azq(-2147024882);
		}
		// @new receives the address of slot num, and the element pointer is copied through the
		// pointer it returns.
		_SERREC** ptr = (_SERREC**)@new(4U, (void*)(*(int*)a + (int)(num * 4U)));
		if (ptr != null)
		{
			*(int*)ptr = *(int*)element;
		}
		*(int*)((nint)a + 4) = *(int*)((nint)a + 4) + 1;
		return num;
	}

	/// <summary>
	/// Returns the address of the slot rather than the record, so callers dereference it once, as
	/// WriteRecords does. An index at or past the count calls azq first.
	/// </summary>
	public static _SERREC** SerRecArrayGetAt(ATL.fg* a, uint iElement)
	{
		if (iElement >= (uint)(*(int*)((nint)a + 4)))
		{
			azq(-2147024809);
		}
		return (_SERREC**)(*(int*)a + (int)iElement * 4);
	}

	/// <summary>
	/// DestructSerRecElements has an empty body, so only the pointer storage is released here.
	/// </summary>
	public static void SerRecArrayFree(ATL.fg* a)
	{
		if (*(int*)a != 0)
		{
			DestructSerRecElements((_SERREC**)*(int*)a, (uint)(*(int*)((nint)a + 4)));
			free((void*)*(int*)a);
		}
	}

	/// <summary>
	/// A nGrowBy of -1 keeps the stored step. A new size of zero frees the storage and clears the
	/// count and capacity. A size within capacity either passes the new slots to btu or the dropped
	/// tail to DestructSerRecElements. A larger size grows first and returns false if growth fails.
	/// For example, with count 2 and capacity 4, a new size of 3 calls btu on slot 2 for one
	/// element.
	/// </summary>
	public static bool SerRecArraySetCount(ATL.fg* a, uint nNewSize, int nGrowBy)
	{
		if (nGrowBy != -1)
		{
			*(int*)((nint)a + 12) = nGrowBy;
		}
		if (nNewSize == 0U)
		{
			if (*(int*)a != 0)
			{
				DestructSerRecElements((_SERREC**)*(int*)a, (uint)(*(int*)((nint)a + 4)));
				free((void*)*(int*)a);
				*(int*)a = 0;
			}
			*(int*)((nint)a + 4) = 0;
			*(int*)((nint)a + 8) = 0;
		}
		else if (nNewSize <= (uint)(*(int*)((nint)a + 8)))
		{
			if (nNewSize > (uint)(*(int*)((nint)a + 4)))
			{
				btu((_SERREC**)(*(int*)a + *(int*)((nint)a + 4) * 4), nNewSize - (uint)(*(int*)((nint)a + 4)));
			}
			else if ((uint)(*(int*)((nint)a + 4)) > nNewSize)
			{
				DestructSerRecElements((_SERREC**)(*(int*)a + (int)(nNewSize * 4U)), (uint)(*(int*)((nint)a + 4)) - nNewSize);
			}
			*(int*)((nint)a + 4) = (int)nNewSize;
		}
		else if (!SerRecArrayGrowBuffer(a, nNewSize))
		{
			return false;
		}
		else
		{
			btu((_SERREC**)(*(int*)a + *(int*)((nint)a + 4) * 4), nNewSize - (uint)(*(int*)((nint)a + 4)));
			*(int*)((nint)a + 4) = (int)nNewSize;
		}
		return true;
	}

	/// <summary>
	/// The first allocation takes the larger of the grow-by step and nNewSize. Later growth uses
	/// the step, or, when the step is 0, count/8 clamped to 4..1024. It allocates the larger of
	/// capacity+step and nNewSize. With count and capacity both 40 and a step of 0, 40/8=5 gives a
	/// capacity of 45. On malloc failure the old buffer is kept and false is returned.
	/// </summary>
	public static bool SerRecArrayGrowBuffer(ATL.fg* a, uint nNewSize)
	{
		if (nNewSize > (uint)(*(int*)((nint)a + 8)))
		{
			if (*(int*)a == 0)
			{
				uint num = (uint)(*(int*)((nint)a + 12)) > nNewSize ? (uint)(*(int*)((nint)a + 12)) : nNewSize;
				*(int*)a = (int)malloc(num * 4U);
				if (*(int*)a == 0)
				{
					return false;
				}
				*(int*)((nint)a + 8) = (int)num;
			}
			else
			{
				uint num = (uint)(*(int*)((nint)a + 12));
				if (num == 0U)
				{
					num = (uint)(*(int*)((nint)a + 4)) / 8U;
					uint num2;
					if (num < 4U)
					{
						num2 = 4U;
					}
					else
					{
						num2 = num > 1024U ? 1024U : num;
					}
					num = num2;
				}
				uint num3;
				if (nNewSize < (uint)(*(int*)((nint)a + 8) + (int)num))
				{
					num3 = (uint)(*(int*)((nint)a + 8)) + num;
				}
				else
				{
					num3 = nNewSize;
				}
				_SERREC** ptr = (_SERREC**)malloc(num3 * 4U);
				if (ptr == null)
				{
					return false;
				}
				// Existing pointers move to the new block before the old one is freed, so slot
				// indices stay the same.
				RelocateSerRecElements(ptr, (_SERREC**)*(int*)a, (uint)(*(int*)((nint)a + 4)));
				free((void*)*(int*)a);
				*(int*)a = (int)ptr;
				*(int*)((nint)a + 8) = (int)num3;
			}
		}
		return true;
	}

	public static void DestructSerRecElements(_SERREC** pElements, uint nElements)
	{
	}

	public static void RelocateSerRecElements(_SERREC** pDest, _SERREC** pSrc, uint nElements)
	{
		memmove((void*)pDest, (void*)pSrc, nElements * 4U);
	}

	/// <summary>
	/// Calls buj, frees the memory only when bit 0 of b is set, and returns a.
	/// </summary>
	public static void* CTblToolDeletingDestructor(CTblTool* a, uint b)
	{
		buj(a);
		if ((b & 1U) != 0U)
		{
			delete((void*)a);
		}
		return a;
	}

	/// <summary>
	/// Chooses tag 60 when the int at offset 36 is nonzero and 252 otherwise, then passes the tag,
	/// length and bytes to bka on the list at offset 16. A nonzero bka result becomes -1.
	/// </summary>
	public static int AddSstOrContinueRecord(StrBlock* a, sbyte* rec, int len)
	{
		int num;
		if (*(int*)((nint)a + 36) != 0)
		{
			num = 60;
		}
		else
		{
			num = 252;
		}
		int result;
		if (bka((List*)((nint)a + 16), (short)num, (short)len, rec) != 0)
		{
			result = -1;
		}
		else
		{
			result = 0;
		}
		return result;
	}

	/// <summary>
	/// Zeroes pDst and stores bkt at offset 0. It then writes one 8-byte entry from offset 2 per
	/// block while block*bkt stays below the count at offset 0. For each block, bum fills the int
	/// at +8290 and the short at +8294. The entry's int is lOffset plus both, and its short is the
	/// short plus 4. With bkt 8, a divisor of 8 and a count of 20, three entries are written at
	/// offsets 2, 10 and 18, ending at byte 25.
	/// </summary>
	public static void BuildExtSst(StrBlock* a, sbyte* pDst, int nDstSz, short bkt, int lOffset)
	{
		int step = bkt / *(short*)((nint)a + 8276);
		memset((void*)pDst, 0, (uint)nDstSz);
		*(short*)pDst = bkt;
		for (int block = 0, key = 0; (uint)(block * bkt) < (uint)(*(int*)a); block++, key += step)
		{
			bum((CTblTool*)*(int*)((nint)a + 8278), key, (sbyte*)a + 8290);
			*(int*)(pDst + block * 8 + 2) = lOffset + *(int*)((nint)a + 8290) + *(short*)((nint)a + 8294);
			*(short*)(pDst + block * 8 + 6) = (short)(*(short*)((nint)a + 8294) + 4);
		}
	}

	/// <summary>
	/// Stores the bucket size from the table at +8276 and returns 0 when it is not positive.
	/// Otherwise it reads count/bucket+1 entries. For each entry it stores the entry's short minus
	/// 4 at +8294 and derives a position. The six bytes at +8290 (the int position and the short)
	/// then go to bul. It returns 1.
	/// </summary>
	public static int ReadExtSst(StrBlock* a, sbyte* pTbl)
	{
		uint position = 0U;
		*(short*)((nint)a + 8276) = *(short*)pTbl;
		int result;
		if (*(short*)((nint)a + 8276) <= 0)
		{
			result = 0;
		}
		else
		{
			// baseOffset is the first entry's int minus 8. If that int is 108, the base is 100.
			uint baseOffset = (uint)(*(int*)(pTbl + 2) - 8);
			int blockCount = (int)((uint)(*(int*)((nint)a + 4)) / (uint)(*(short*)((nint)a + 8276)));
			short limit = (short)(*(short*)(pTbl + 14) - 4);
			for (int i = 0; i < blockCount + 1; i++)
			{
				*(short*)((nint)a + 8294) = (short)(*(short*)(pTbl + i * 8 + 6) - 4);
				// limit comes from the short at table offset 14, which is the second entry's
				// short. When the test fails, the previous position is reused. For example, an
				// entry with int 150 and short 10 gives a value of 6 and a position of 150-6-100 =
				// 44.
				if (limit > *(short*)((nint)a + 8294))
				{
					position = (uint)(*(int*)(pTbl + i * 8 + 2) - *(short*)((nint)a + 8294)) - baseOffset;
				}
				*(int*)((nint)a + 8290) = (int)position;
				bul((CTblTool*)*(int*)((nint)a + 8278), 1, (sbyte*)a + 8290, 6, 0);
			}
			result = 1;
		}
		return result;
	}

	/// <summary>
	/// Allocates a 16-byte node holding p at offset 0 and zeros elsewhere, including the next link
	/// at offset 12. The old tail at +4 is linked to the new node, or the node becomes the head at
	/// +0. The node is then stored as both +4 and +8, the count at +12 is incremented, and the new
	/// count is copied to +16. An allocation failure returns -1 and leaves the chain unchanged.
	/// </summary>
	public static int AppendChainNode(CTblTool* a, TblChn_s* p)
	{
		TblChn_s* ptr = (TblChn_s*)@new(16U);
		int result;
		if (ptr == null)
		{
			result = -1;
		}
		else
		{
			if (*(int*)a != 0)
			{
				*(int*)((nint)(*(int*)((nint)a + 4)) + 12) = (int)ptr;
			}
			else
			{
				*(int*)a = (int)ptr;
			}
			*(int*)ptr = (int)p;
			*(int*)((nint)ptr + 4) = 0;
			*(int*)((nint)ptr + 8) = 0;
			*(int*)((nint)ptr + 12) = 0;
			*(int*)((nint)a + 4) = (int)ptr;
			*(int*)((nint)a + 12) = *(int*)((nint)a + 12) + 1;
			*(int*)((nint)a + 8) = (int)ptr;
			*(int*)((nint)a + 16) = *(int*)((nint)a + 12);
			result = 0;
		}
		return result;
	}

	/// <summary>
	/// Returns 0 when buq(a, 0) or bus returns zero. Otherwise it returns the result of
	/// FlushAndClose.
	/// </summary>
	public static int buq(CXlsTemporaryFile* a, void* pData, uint dwSize)
	{
		int result;
		if (buq(a, 0) == 0)
		{
			result = 0;
		}
		else if (bus(a, pData, dwSize) == 0)
		{
			result = 0;
		}
		else
		{
			result = FlushAndClose(a);
		}
		return result;
	}

	/// <summary>
	/// Uses three fields: the handle at +521 (-1 means none), the buffer at +525 and its length at
	/// +529. When all three are set, it passes the buffer to bus, closes the handle, frees the
	/// buffer and returns the bus result. Otherwise it closes any open handle and returns 1. Either
	/// way the handle ends as -1.
	/// </summary>
	public static int FlushAndClose(CXlsTemporaryFile* a)
	{
		int result;
		if (*(int*)((nint)a + 521) != -1 && *(int*)((nint)a + 525) != 0 && *(int*)((nint)a + 529) > 0)
		{
			int num = bus(a, (void*)*(int*)((nint)a + 525), (uint)(*(int*)((nint)a + 529)));
			CloseHandle((void*)*(int*)((nint)a + 521));
			*(int*)((nint)a + 521) = -1;
			ccg((void*)*(int*)((nint)a + 525));
			*(int*)((nint)a + 525) = 0;
			result = num;
		}
		else
		{
			if (*(int*)((nint)a + 521) != -1)
			{
				CloseHandle((void*)*(int*)((nint)a + 521));
			}
			*(int*)((nint)a + 521) = -1;
			result = 1;
		}
		return result;
	}

	public static int buv(CXlsTemporaryFile* a, sbyte* pData)
	{
		// The length comes from strlen, so the terminator is not passed to buu.
		return buu(a, (void*)pData, strlen(pData));
	}

	/// <summary>
	/// The path at offset 4 is an inline ANSI string. Clearing its first byte keeps a second call
	/// from calling DeleteFileA again. The buffer at +525 is freed here because FlushAndClose frees
	/// it only on its first branch.
	/// </summary>
	public static void CloseAndDeleteTempFile(CXlsTemporaryFile* a)
	{
		FlushAndClose(a);
		if (*(sbyte*)((nint)a + 4) != 0)
		{
			DeleteFileA((sbyte*)a + 4);
		}
		*(sbyte*)((nint)a + 4) = 0;
		if (*(int*)((nint)a + 525) != 0)
		{
			ccg((void*)*(int*)((nint)a + 525));
		}
	}

	[SpecialName]
	public static TUnicnv* TUnicnvInit(TUnicnv* a)
	{
		*(int*)a = 0;
		*(int*)((nint)a + 4) = 0;
		return a;
	}

	/// <summary>
	/// Releases both pointer slots at offsets 0 and 4 through ccg.
	/// </summary>
	public static void TUnicnvFree(TUnicnv* a)
	{
		ccg((void*)*(int*)a);
		ccg((void*)*(int*)((nint)a + 4));
	}

	/// <summary>
	/// Each call passes the previous result at offset 0 to ccg, so a returned pointer lasts only
	/// until the next call. Length -1 counts the terminator, so "abc" needs 4 characters, or 8
	/// bytes. A null input returns null and keeps the old buffer.
	/// </summary>
	public static ushort* AnsiToUnicode(TUnicnv* a, sbyte* lpStr)
	{
		ushort* result;
		if (lpStr == null)
		{
			result = null;
		}
		else
		{
			ccg((void*)*(int*)a);
			int num = (int)MultiByteToWideChar(0U, 0U, lpStr, -1, null, 0);
			*(int*)a = (int)ccf((uint)(num * 2));
			MultiByteToWideChar(0U, 0U, lpStr, -1, (ushort*)*(int*)a, num);
			result = (ushort*)*(int*)a;
		}
		return result;
	}

	public static int AnsiToUnicode(ushort* BiffString, sbyte* lpStr, int nBytes)
	{
		// nBytes serves as both the source byte count and the destination size in characters. A
		// terminator is produced only if one lies within those bytes.
		return (int)MultiByteToWideChar(0U, 0U, lpStr, nBytes, BiffString, nBytes);
	}

	public static int UnicodeToAnsi(TUnicnv* a, sbyte* lpStr, ushort* BiffString, int nChrCnt)
	{
		// The TUnicnv argument is unused. No terminator is appended, and the output area takes
		// UNICODEtoASCII's default of nChrCnt*2+1.
		return UNICODEtoASCII(lpStr, BiffString, nChrCnt, 0, -1);
	}

	/// <summary>
	/// A negative len means the source is null-terminated. If every byte is below 128, the bytes
	/// are copied as-is: the flag at header+2 is 0, the count is len, and len bytes are returned,
	/// so "abc" returns 3. Otherwise the text is converted to UTF-16 with flag 1, the count is set
	/// to the characters produced, and twice that number is returned.
	/// </summary>
	public static int SetUNI_STRING(UNI_STRING_HEADER* ush, void* dst, void* psrc, int len)
	{
		sbyte* ptr = (sbyte*)psrc;
		if (len < 0)
		{
			len = (int)strlen(ptr);
		}
		int num = 0;
		while (num < len && (*(ptr + num) & 128) == 0)
		{
			num++;
		}
		int result;
		if (num >= len)
		{
			*(sbyte*)((nint)ush + 2) = 0;
			*(short*)ush = (short)len;
			memcpy(dst, (void*)ptr, (uint)len);
			result = len;
		}
		else
		{
			len = (int)MultiByteToWideChar(0U, 0U, ptr, len, (ushort*)dst, len * 2);
			*(sbyte*)((nint)ush + 2) = 1;
			*(short*)ush = (short)len;
			result = len * 2;
		}
		return result;
	}

	/// <summary>
	/// The header count is always in characters. Packed output stores one byte per character,
	/// truncating each to its low byte, and returns that character count. Unpacked output copies
	/// the UTF-16 data with flag 1 and returns the byte count.
	/// </summary>
	public static int SetUNI_STRINGW(UNI_STRING_HEADER* ush, void* dst, void* psrc, int nChrCnt)
	{
		ushort* ptr = (ushort*)psrc;
		if (nChrCnt < 0)
		{
			nChrCnt = (int)wcslen(ptr);
		}
		*(short*)ush = (short)nChrCnt;
		if (CanUnicodePack(ptr, nChrCnt) != 0)
		{
			*(sbyte*)((nint)ush + 2) = 0;
			for (int i = 0; i < nChrCnt; i++)
			{
				*(sbyte*)((nint)dst + i) = (sbyte)(ptr[i]);
			}
		}
		else
		{
			*(sbyte*)((nint)ush + 2) = 1;
			nChrCnt *= 2;
			memcpy(dst, (void*)ptr, (uint)nChrCnt);
		}
		return nChrCnt;
	}

	/// <summary>
	/// Returns 1 when every unit is below 256, which includes a count of zero, and 0 otherwise.
	/// </summary>
	public static int CanUnicodePack(ushort* src, int nChrCnt)
	{
		int i = 0;
		while (i < nChrCnt && src[i] < 256)
		{
			i++;
		}
		int result;
		if (i >= nChrCnt)
		{
			result = 1;
		}
		else
		{
			result = 0;
		}
		return result;
	}

	/// <summary>
	/// An nAreaByteSize of -1 becomes nChrCnt*2+1. Requesting a terminator reserves one byte of it,
	/// so 5 characters allow 10 bytes of output plus the terminator. A null lpStr sets the area to
	/// 0, and the return is WideCharToMultiByte's result for a zero-sized output. The terminator is
	/// written only after a nonzero result, and the returned count excludes it.
	/// </summary>
	public static int UNICODEtoASCII(sbyte* lpStr, ushort* lpUnicode, int nChrCnt, int bAppendYenZero, int nAreaByteSize)
	{
		if (nAreaByteSize == -1)
		{
			nAreaByteSize = nChrCnt * 2 + 1;
		}
		if (bAppendYenZero != 0)
		{
			nAreaByteSize--;
		}
		int result;
		if (nAreaByteSize < 0)
		{
			result = 0;
		}
		else
		{
			if (lpStr == null)
			{
				nAreaByteSize = 0;
			}
			int num = (int)WideCharToMultiByte(0U, 0U, lpUnicode, nChrCnt, lpStr, nAreaByteSize, null, null);
			if (bAppendYenZero != 0 && num > 0)
			{
				*(sbyte*)((nint)lpStr + num) = 0;
			}
			result = num;
		}
		return result;
	}

	public static int SetAnsiFromUnicode(CBiffString* a, void* BiffString, int nChrCnt)
	{
		// The value passed to bib is the same nChrCnt*2+1 that UNICODEtoASCII uses as its default
		// area; the conversion then writes into the pointer at offset 0.
		bib((CBuffer*)a, nChrCnt * 2 + 1, 0);
		return UNICODEtoASCII((sbyte*)*(int*)a, (ushort*)BiffString, nChrCnt, 1, -1);
	}

	[SpecialName]
	public static CVarName* CVarNameInit(CVarName* a)
	{
		bkq((CCtrlBaseEx*)a);
		return a;
	}

	/// <summary>
	/// Record layout: sy at 0, sx at 2, ixfe at 4, length at 6, and the name from offset 8 followed
	/// by a zero unit. A length of 0 is replaced by wcslen. A 4-character name takes 18 bytes.
	/// </summary>
	public static XLRec_VarName* NewVarNameRec(CVarName* a, int sx, int sy, short ixfe, ushort* szName, short len)
	{
		if (len == 0)
		{
			len = (short)wcslen(szName);
		}
		XLRec_VarName* ptr = (XLRec_VarName*)ccf((uint)(len * 2 + 10));
		*(short*)((nint)ptr + 2) = (short)sx;
		*(short*)ptr = (short)sy;
		*(short*)((nint)ptr + 4) = ixfe;
		memcpy((void*)((nint)ptr + 8), (void*)szName, (uint)(len * 2));
		*(short*)((nint)ptr + 8 + len * 2) = 0;
		*(short*)((nint)ptr + 6) = len;
		return ptr;
	}

	/// <summary>
	/// Orders records by case-insensitive name, then by the stored sy, then by the stored sx. Each
	/// step returns the first nonzero difference, so a stored sy of 3 against a query of 5 gives
	/// -2.
	/// </summary>
	public static int CompareVarNameRec(XLRec_VarName* drec, ushort* szName, int sx, int sy)
	{
		int num = _wcsicmp((ushort*)((nint)drec + 8), szName);
		int result;
		if (num != 0)
		{
			result = num;
		}
		else
		{
			num = *(ushort*)drec - sy;
			if (num != 0)
			{
				result = num;
			}
			else
			{
				num = *(ushort*)((nint)drec + 2) - sx;
				if (num != 0)
				{
					result = num;
				}
				else
				{
					result = 0;
				}
			}
		}
		return result;
	}

	/// <summary>
	/// Returns the address of the inline path buffer inside the object, not a copy.
	/// </summary>
	public static sbyte* GetTempFilePath(CXlsTemporaryFile* a)
	{
		return (sbyte*)((nint)a + 4);
	}

	/// <summary>
	/// The pointers are cleared after being freed, so a repeated call passes zero to ccg.
	/// </summary>
	public static void FreeBuffers(CWMFGzip* a)
	{
		ccg((void*)*(int*)((nint)a + 4));
		ccg((void*)*(int*)((nint)a + 8));
		*(int*)((nint)a + 4) = 0;
		*(int*)((nint)a + 8) = 0;
	}

	/// <summary>
	/// Clears the four ints at offsets 4 to 16 without releasing anything.
	/// </summary>
	public static void bvu(CWMFGzip* a)
	{
		*(int*)((nint)a + 4) = 0;
		*(int*)((nint)a + 8) = 0;
		*(int*)((nint)a + 12) = 0;
		*(int*)((nint)a + 16) = 0;
	}

	public static long bwb(CFileIO* a)
	{
		return *(long*)((nint)a + 20);
	}

	public static byte* GetBufferPtr(CAdvCrypt* a, uint pos)
	{
		// Adds pos to the base pointer at offset 942.
		return (byte*)(*(int*)((nint)a + 942) + (int)pos);
	}

	public static int bwd(CAdvCrypt* a)
	{
		// Returns 1 only when the int at offset 938 is exactly 4.
		if (*(int*)((nint)a + 938) != 4)
		{
			return 0;
		}
		return 1;
	}

	public static int bwm(TBookFcb* a, void* Buff, uint nLen)
	{
		return bix((CFileIO*)*(int*)((nint)a + 24), Buff, (int)nLen);
	}

	public static int BookWrite(TBookFcb* a, void* Buff, uint nLen)
	{
		return biz((CFileIO*)*(int*)((nint)a + 24), Buff, (int)nLen);
	}

	/// <summary>
	/// Every book I/O helper here goes through the CFileIO pointer at book offset 24. The 64-bit
	/// result of biv is narrowed to int.
	/// </summary>
	public static int BookSeek(TBookFcb* a, int pos)
	{
		return (int)biv((CFileIO*)*(int*)((nint)a + 24), pos, 0U);
	}

	/// <summary>
	/// The match needs equal length and identical UTF-16 units, so it is case-sensitive. A null
	/// name has length 0 and can only match an empty name. On a match, the method seeks to the
	/// offset in the node's first int, clears 1556 bytes at book+108 and returns the index. A
	/// failed seek or no match returns -1.
	/// </summary>
	public static int SeekSheetW(TBookFcb* a, ushort* szSheetName)
	{
		XLBOUNDSHEET_t* ptr = (XLBOUNDSHEET_t*)*(int*)((nint)a + 100);
		uint nameLength = szSheetName != null ? (uint)wcslen(szSheetName) : 0U;
		for (int i = 0; i < *(short*)((nint)a + 1668); i++)
		{
			if (nameLength == *(byte*)((nint)ptr + 6) && memcmp((void*)*(int*)((nint)ptr + 11), (void*)szSheetName, *(byte*)((nint)ptr + 6) * 2U) == 0)
			{
				if (biv((CFileIO*)*(int*)((nint)a + 24), *(int*)ptr, 0U) < 0L)
				{
					return -1;
				}
				memset((void*)((nint)a + 108), 0, 1556U);
				return i;
			}
			ptr = (XLBOUNDSHEET_t*)*(int*)((nint)ptr + 7);
		}
		return -1;
	}

	/// <summary>
	/// Walks the list to the node at position SheetNo, then seeks and clears state as SeekSheetW
	/// does. A negative index or one at or past the count returns -1.
	/// </summary>
	public static int SeekSheet(TBookFcb* a, int SheetNo)
	{
		XLBOUNDSHEET_t* ptr = (XLBOUNDSHEET_t*)*(int*)((nint)a + 100);
		for (int i = 0; i < *(short*)((nint)a + 1668); i++)
		{
			if (i == SheetNo)
			{
				if (biv((CFileIO*)*(int*)((nint)a + 24), *(int*)ptr, 0U) < 0L)
				{
					return -1;
				}
				memset((void*)((nint)a + 108), 0, 1556U);
				return i;
			}
			ptr = (XLBOUNDSHEET_t*)*(int*)((nint)ptr + 7);
		}
		return -1;
	}

	public static void* GetBufferData(CBuffer* a)
	{
		return (void*)*(int*)a;
	}

	public static void bwy(ListEs* a)
	{
		*(int*)((nint)a + 24) = 0;
	}

	/// <summary>
	/// Passes the key together with the address of the field that the other overload zeroes.
	/// </summary>
	public static void bwy(ListEs* a, uint dwKey)
	{
		blc(a, dwKey, (uint*)((nint)a + 24));
	}

	public static void FreeTextBuffers(CTextInfo* a)
	{
		ccg((void*)*(int*)((nint)a + 16));
		ccg((void*)*(int*)((nint)a + 20));
		ccg((void*)*(int*)((nint)a + 24));
		// Clears all three freed pointers together (12 bytes), so a later call passes zero to ccg.
		memset((void*)((nint)a + 16), 0, 12U);
	}

	public static uint bxa(ListImgEx* a)
	{
		return blg((CCtrlBase*)((nint)a + 28));
	}

	/// <summary>
	/// Compares units as unsigned 16-bit values and returns -1 or 1 at the first difference, or 0
	/// when all match or _N is 0. For example, 0x41 against 0x42 gives -1.
	/// </summary>
	public static int wmemcmp(ushort* _S1, ushort* _S2, uint _N)
	{
		while (0U < _N)
		{
			if (*_S1 != *_S2)
			{
				int num = -1;
				if (*_S1 >= *_S2)
				{
					num = -num;
				}
				return num;
			}
			_S1 = (ushort*)((nint)_S1 + 2);
			_S2 = (ushort*)((nint)_S2 + 2);
			_N -= 1U;
		}
		return 0;
	}

	public static ushort* wmemcpy(ushort* _S1, ushort* _S2, uint _N)
	{
		// _N counts characters, so twice that many bytes are copied.
		return (ushort*)memcpy((void*)_S1, (void*)_S2, _N * 2U);
	}

	public static ushort* wmemset(ushort* _S, ushort _C, uint _N)
	{
		ushort* ptr = _S;
		while (0U < _N)
		{
			*ptr = _C;
			ptr = (ushort*)((nint)ptr + 2);
			_N -= 1U;
		}
		return _S;
	}

	public static void InitCellAttr(CELLATTR_t* pXf)
	{
		// Every byte is set to 0xFF, so each 16-bit field reads as -1 except the short at offset
		// 46, which is set to 999.
		memset((void*)pXf, 255, 52U);
		*(short*)((nint)pXf + 46) = 999;
	}

	public static void bxe(int bAppend)
	{
	}

	public static void bxf()
	{
	}

	public static int XL_ReadOpen(sbyte* szFileName)
	{
		return XM_ReadOpen(szFileName);
	}

	public static int XL_ReadOpenW(ushort* szFileName)
	{
		return XM_ReadOpenW(szFileName);
	}

	/// <summary>
	/// The chain is XL_ReadOpen to XM_ReadOpen to XL_Open2, with the result narrowed to int.
	/// </summary>
	public static int XM_ReadOpen(sbyte* szFileName)
	{
		return (int)XL_Open2(szFileName);
	}

	public static int XM_ReadOpenW(ushort* szFileName)
	{
		return (int)XL_Open2W(szFileName);
	}

	public unsafe static int XP_ReadOpenW(ushort* szFileName, uint* pID)
	{
		return XP_Open2W(szFileName, pID);
	}

	/// <summary>
	/// Returns -3 when the shared ezfcb is null; otherwise it returns what XP_SelSheetNo gives for
	/// that FCB.
	/// </summary>
	public static int XL_SelSheetNo(int SheetNo)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = XP_SelSheetNo(Module.ezfcb, SheetNo);
		}
		return result;
	}
}
