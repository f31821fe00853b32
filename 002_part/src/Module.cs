/*
 * Implements a flat, handle-based API for building and reading sheet and cell data held in raw
 * memory blocks, along with helpers that walk length-prefixed binary records and unpack packed
 * format fields. A handle dwID is cast to a CFCB pointer, and fixed byte offsets in it hold a mode
 * field (+480), the sheet count (+488) and the current sheet index (+496); each sheet's CSCB block
 * is reached through brh on the control at +4. XP_ functions take the handle explicitly and return
 * 0 or a negative status code. XL_ functions instead use the global ezfcb and the current sheet
 * stored in it, which XP_SelSheetNo and ValidateAndSelectSheet set, so a sheet must be selected
 * before those calls. ColReVal and RowReVal snap widths and heights, in hundredths, to fixed
 * grids.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Security.Permissions;
using Microsoft.VisualC;

internal partial class Module
{
	/// <summary>
	/// Scans a record block for the first record whose type field is 61458 and returns 1 if one is
	/// found, or 0 otherwise. When a match is found, the address of that record's body (just past
	/// its 8-byte header) is stored in *ppFConnectorRule. The out slot is cleared first, so callers
	/// see 0 on every failure path.
	/// </summary>
	public static unsafe int FindConnectorRule(byte* ioRecord, int len, _FConnectorRule** ppFConnectorRule)
	{
		*(int*)ppFConnectorRule = 0;
		int result = 0;
		ushort header = *(ushort*)ioRecord;
		// The block's own first ushort must have its low four bits all set; otherwise the scan is
		// skipped entirely.
		if ((header & 15) != 15)
		{
			result = 0;
		}
		else
		{
			// The upper 12 bits of the header give the child count, which lies in the range
			// 0..4095, so the short cannot go negative.
			short childCount = (short)(header >> 4);
			if (childCount < 1)
			{
				result = 0;
			}
			else if ((uint)(len - 16) < (uint)(childCount * 24))
			{
				// Reached when fewer than childCount*24 bytes follow the first 16 bytes. For
				// example, childCount 2 needs 48 bytes, so len must be at least 64.
				result = 0;
			}
			else
			{
				// The walk starts at offset 0, so the block's own header is visited first. Because
				// its low bits are 15, its length reads as 0, and the next step moves 8 bytes into
				// its children.
				int offset = 0;
				while (offset < len)
				{
					// A header needs 8 bytes: the ushort flags at +0, the ushort type at +2 and
					// the uint length at +4.
					if (len - offset < 8)
					{
						break;
					}
					ushort* recHeader = (ushort*)(ioRecord + offset);
					uint* recLenPtr = (uint*)(ioRecord + offset + 4);
					int recLenValue;
					// A header whose low four bits are all set is treated as having no body, so
					// the walk descends into the data that follows it instead of skipping over it.
					if ((*recHeader & 15) == 15)
					{
						recLenValue = 0;
					}
					else
					{
						recLenValue = *(int*)recLenPtr;
					}
					uint recLen = (uint)recLenValue;
					// Stops before a record whose stated length would run past len. Comparing as
					// unsigned makes a negative length read as huge, so it stops too.
					if (recLen > (uint)(len - offset - 8))
					{
						break;
					}
					if (*(ushort*)((long)recHeader + 2L) == 61458)
					{
						if (*(int*)ppFConnectorRule == 0)
						{
							*(int*)ppFConnectorRule = (int)((long)recHeader + 8L);
						}
						result = 1;
						break;
					}
					// Moves to the next sibling by adding the body length plus the 8-byte header.
					// For example, a 20-byte body moves the offset forward by 28.
					offset += (int)recLen;
					offset += 8;
				}
			}
		}
		return result;
	}

	/// <summary>
	/// Uses the same header walk as FindConnectorRule and returns the body address of the first
	/// record whose type is 61446. It gives up and returns null at a record of type 61451, on a
	/// truncated header, or on an oversized length.
	/// </summary>
	public static unsafe _FDGG* FindFDGG(byte* ioRecord, int len)
	{
		int offset = 0;
		while (offset < len)
		{
			if (offset < 0 || len - offset < 8)
			{
				break;
			}
			ushort* recHeader = (ushort*)(ioRecord + offset);
			uint* recLenPtr = (uint*)(ioRecord + offset + 4);
			int recLenValue;
			if ((*recHeader & 15) == 15)
			{
				recLenValue = 0;
			}
			else
			{
				recLenValue = *(int*)recLenPtr;
			}
			uint recLen = (uint)recLenValue;
			if (recLen > (uint)(len - offset - 8))
			{
				break;
			}
			MSOFBH* msofbh = (MSOFBH*)(ioRecord + offset);
			// The upper 16 bits of the first 32-bit word are the same type field that the next
			// check reads as a ushort at offset 2 on a little-endian host.
			if ((*(int*)msofbh >> 16 & 65535) == 61446)
			{
				return (_FDGG*)((long)recHeader + 8L);
			}
			if (*(ushort*)((long)recHeader + 2L) == 61451)
			{
				break;
			}
			offset += (int)recLen;
			offset += 8;
		}
		return (_FDGG*)0;
	}

	/// <summary>
	/// Calls bjz on the list and then, only when bit 0 of b is set, passes the same pointer to
	/// delete. The pointer is returned either way, so callers must not use it after a call with bit
	/// 0 set.
	/// </summary>
	public static unsafe void* ListDeletingDestructor(List* a, uint b)
	{
		Module.bjz(a);
		if ((b & 1U) != 0U)
		{
			Module.delete((void*)a);
		}
		return (void*)a;
	}

	/// <summary>
	/// Returns -3 for a zero handle and -6 when the mode field at +480 is zero. Otherwise it
	/// returns -35 if SeekSheet on the first int of the block reports a negative result, and 0 on
	/// success.
	/// </summary>
	public static unsafe int XP_StartSheet(uint dwID, int SheetNo)
	{
		int result;
		if (dwID == 0U)
		{
			result = -3;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (*(int*)((long)pfcb + 480L) == 0)
			{
				result = -6;
			}
			else if (Module.SeekSheet(*(int*)pfcb, SheetNo) < 0)
			{
				result = -35;
			}
			else
			{
				result = 0;
			}
		}
		return result;
	}

	/// <summary>
	/// Same checks and codes as XP_StartSheet, but the sheet is located by a narrow name.
	/// </summary>
	public static unsafe int XP_StartSheetName(uint dwID, sbyte* szSheetName)
	{
		int result;
		if (dwID == 0U)
		{
			result = -3;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (*(int*)((long)pfcb + 480L) == 0)
			{
				result = -6;
			}
			else if (Module.SeekSheet(*(int*)pfcb, szSheetName) < 0)
			{
				result = -35;
			}
			else
			{
				result = 0;
			}
		}
		return result;
	}

	/// <summary>
	/// Same as XP_StartSheetName, with a UTF-16 name passed to SeekSheetW.
	/// </summary>
	public static unsafe int XP_StartSheetNameW(uint dwID, ushort* szSheetName)
	{
		int result;
		if (dwID == 0U)
		{
			result = -3;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (*(int*)((long)pfcb + 480L) == 0)
			{
				result = -6;
			}
			else if (Module.SeekSheetW(*(int*)pfcb, szSheetName) < 0)
			{
				result = -35;
			}
			else
			{
				result = 0;
			}
		}
		return result;
	}

	/// <summary>
	/// Reads one cell into the caller's out parameters. The mode field at +480 must be nonzero and
	/// SheetNo must lie in 0..count-1, and the codes differ from XP_StartSheet: a zero handle gives
	/// -2 and a bad sheet gives -34.
	/// </summary>
	public static unsafe int XP_ReadW(uint dwID, int SheetNo, int x, int y, int* pCellStu, int* pLng, double* pDbl, ushort* szDstBuff, int DstBuffSize)
	{
		int result;
		if (dwID == 0U)
		{
			result = -2;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (*(int*)((long)pfcb + 480L) == 0)
			{
				result = -6;
			}
			else if (SheetNo < 0 || SheetNo >= *(int*)((long)pfcb + 488L))
			{
				result = -34;
			}
			else
			{
				// byz must yield a non-negative value for row y. That value is forwarded to bwu,
				// and a negative one becomes -7.
				int rowInfo = Module.byz(dwID, SheetNo, y);
				if (rowInfo < 0)
				{
					result = -7;
				}
				else
				{
					int readResult = Module.bwu(*(int*)pfcb, x, y, pCellStu, pLng, pDbl, (sbyte*)szDstBuff, DstBuffSize, rowInfo, 1);
					// bwu's -3 is reported as -8; any other nonzero result becomes -7.
					if (readResult == -3)
					{
						result = -8;
					}
					else if (readResult != 0)
					{
						result = -7;
					}
					else
					{
						result = 0;
					}
				}
			}
		}
		return result;
	}

	/// <summary>
	/// Stores SheetNo as the current sheet at +496, after a range check against the count at +488,
	/// which is the value the XL_ wrappers read. The mode field is not checked here.
	/// </summary>
	public static unsafe int XP_SelSheetNo(uint dwID, int SheetNo)
	{
		int result;
		if (dwID == 0U)
		{
			result = -2;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (pfcb == null)
			{
				result = -3;
			}
			else if (SheetNo < 0 || SheetNo >= *(int*)((long)pfcb + 488L))
			{
				result = -4;
			}
			else
			{
				*(int*)((long)pfcb + 496L) = SheetNo;
				result = 0;
			}
		}
		return result;
	}

	/// <summary>
	/// Renames sheet SheetNo. Unlike the read calls, this requires the mode field at +480 to be
	/// zero.
	/// </summary>
	public static unsafe int XP_SheetNameW(uint dwID, int SheetNo, ushort* szSheetName)
	{
		int result;
		if (dwID == 0U)
		{
			result = -2;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (pfcb == null)
			{
				result = -3;
			}
			else if (*(int*)((long)pfcb + 480L) != 0)
			{
				result = -6;
			}
			else if (*szSheetName == 0)
			{
				result = -31;
			}
			else
			{
				int nameLen = (int)Module.wcslen(szSheetName);
				// Names must be 1 to 31 characters; an empty name also yields -31 from the check
				// above.
				if (nameLen <= 0 || nameLen > 31)
				{
					result = -31;
				}
				else if (SheetNo < 0 || SheetNo >= *(int*)((long)pfcb + 488L))
				{
					result = -4;
				}
				else if (Module.brc(szSheetName) == 0)
				{
					result = -34;
				}
				else
				{
					// The target sheet block is fetched before the duplicate scan so the new name
					// can be written to its buffer at +892 afterwards.
					CSCB* pscb = Module.brh((CSCBCtrl*)((long)pfcb + 4L), SheetNo);
					bool duplicate = false;
					int i = 0;
					while (i < *(int*)((long)pfcb + 488L))
					{
						// Skipping i == SheetNo lets a sheet be renamed to its current name
						// without tripping the duplicate check, while a match with any other sheet
						// returns -34.
						if (i != SheetNo && Module.wcscmp(Module.bnn((CBuffer*)((long)Module.brh((CSCBCtrl*)((long)pfcb + 4L), i) + 892L)), szSheetName) == 0)
						{
							duplicate = true;
							break;
						}
						i++;
					}
					if (duplicate)
					{
						result = -34;
					}
					else
					{
						Module.bif((CBuffer*)((long)pscb + 892L), szSheetName, -1);
						result = 0;
					}
				}
			}
		}
		return result;
	}

	/// <summary>
	/// Rounds a width in hundredths (whole*100 + fraction) to a fixed set of fractions. Widths
	/// under 1 use a finer grid of about 0.077 steps, and larger widths use eighths. For example,
	/// 57 becomes 54, 250 stays 250, and 197 becomes 200.
	/// </summary>
	public static int ColReVal(int wid)
	{
		short whole = (short)(wid / 100);
		short fraction = (short)(wid % 100);
		// Negative input leaves a negative fraction that matches no range, so it passes through
		// unchanged.
		if (whole == 0)
		{
			if (fraction >= 0 && fraction <= 3)
			{
				fraction = 0;
			}
			if (fraction >= 4 && fraction <= 11)
			{
				fraction = 8;
			}
			if (fraction >= 12 && fraction <= 19)
			{
				fraction = 15;
			}
			if (fraction >= 20 && fraction <= 26)
			{
				fraction = 23;
			}
			if (fraction >= 27 && fraction <= 34)
			{
				fraction = 31;
			}
			if (fraction >= 35 && fraction <= 42)
			{
				fraction = 38;
			}
			if (fraction >= 43 && fraction <= 49)
			{
				fraction = 46;
			}
			if (fraction >= 50 && fraction <= 57)
			{
				fraction = 54;
			}
			if (fraction >= 58 && fraction <= 65)
			{
				fraction = 62;
			}
			if (fraction >= 66 && fraction <= 73)
			{
				fraction = 69;
			}
			if (fraction >= 74 && fraction <= 80)
			{
				fraction = 77;
			}
			if (fraction >= 81 && fraction <= 88)
			{
				fraction = 85;
			}
			if (fraction >= 89 && fraction <= 96)
			{
				fraction = 92;
			}
			// Fractions of 97 to 99 carry into the whole part. For example, 98 becomes 100.
			if (fraction >= 97)
			{
				whole = (short)(whole + 1);
				fraction = 0;
			}
		}
		else
		{
			// From 1 upward, fractions snap to multiples of 12.5 rounded to integers: 0, 13, 25,
			// 38, 50, 63, 75 and 88.
			if (fraction >= 0 && fraction <= 6)
			{
				fraction = 0;
			}
			if (fraction >= 7 && fraction <= 18)
			{
				fraction = 13;
			}
			if (fraction >= 19 && fraction <= 31)
			{
				fraction = 25;
			}
			if (fraction >= 32 && fraction <= 43)
			{
				fraction = 38;
			}
			if (fraction >= 44 && fraction <= 56)
			{
				fraction = 50;
			}
			if (fraction >= 57 && fraction <= 68)
			{
				fraction = 63;
			}
			if (fraction >= 69 && fraction <= 81)
			{
				fraction = 75;
			}
			if (fraction >= 82 && fraction <= 93)
			{
				fraction = 88;
			}
			// 94 to 99 carry, so 394 becomes 400.
			if (fraction >= 94)
			{
				whole = (short)(whole + 1);
				fraction = 0;
			}
		}
		return whole * 100 + fraction;
	}

	/// <summary>
	/// Fills a column-info record for columns sx..ex and keeps a per-column bit set at pscb+630 in
	/// sync. The bits are touched only when the short at pscb+628 is positive.
	/// </summary>
	public static unsafe void SetColInfoWidth(CFCB* pfcb, CSCB* pscb, int sx, int ex, int wid, XLRec_007d* pXRec)
	{
		int byteIndex;
		// A zero width writes option 3 and clears the columns' bits. Any other width converts wid
		// with GetColVal, using the double at pfcb+596, writes option 2 and sets the bits.
		if (wid == 0)
		{
			*(short*)((long)pXRec + 8L) = 3;
			if (*(short*)((long)pscb + 628L) > 0)
			{
				int i = sx;
				while (i <= ex)
				{
					// Each column owns one bit. For example, column 10 is bit 2 of byte 1 in the
					// set.
					byteIndex = i / 8;
					*(sbyte*)((long)pscb + 630L + byteIndex) = (sbyte)(*(byte*)((long)pscb + 630L + byteIndex) & ~(1 << i % 8));
					i++;
				}
			}
		}
		else
		{
			*(short*)((long)pXRec + 4L) = (short)Module.GetColVal(*(double*)((long)pfcb + 596L), wid);
			*(short*)((long)pXRec + 8L) = 2;
			if (*(short*)((long)pscb + 628L) > 0)
			{
				int j = sx;
				while (j <= ex)
				{
					byteIndex = j / 8;
					*(sbyte*)((long)pscb + 630L + byteIndex) = (sbyte)(*(byte*)((long)pscb + 630L + byteIndex) | 1 << j % 8);
					j++;
				}
			}
		}
	}

	/// <summary>
	/// Scales a whole-unit width into hundredths for XP_SetColWidthEx, so 12 becomes 1200.
	/// </summary>
	public static int XP_SetColWidth(uint dwID, int SheetNo, int sx, int ex, int wid)
	{
		return Module.XP_SetColWidthEx(dwID, SheetNo, sx, ex, wid * 100);
	}

	/// <summary>
	/// Snaps a height to quarter steps, where the rounding thresholds depend on the whole part
	/// modulo 3. For example, 14.875 has whole 14 and fraction 87; since 14 % 3 is 2, the range
	/// 53..92 gives 75, and the result is 14.75.
	/// </summary>
	public static double RowReVal(double dbVal)
	{
		// Multiplying by 100 and then dividing by 100 before truncating yields the integer part of
		// dbVal.
		short whole = (short)((int)(dbVal * 100.0 / 100.0));
		short fraction = (short)((short)(int)(dbVal * 100.0) % 100);
		// A negative whole part gives a negative remainder that matches no case, so its fraction
		// is kept as read.
		switch (whole % 3)
		{
		case 0:
			if (fraction >= 0 && fraction <= 7)
			{
				fraction = 0;
			}
			if (fraction >= 8 && fraction <= 27)
			{
				fraction = 25;
			}
			if (fraction >= 28 && fraction <= 67)
			{
				fraction = 50;
			}
			if (fraction >= 68 && fraction <= 82)
			{
				fraction = 75;
			}
			if (fraction >= 83)
			{
				whole = (short)(whole + 1);
				fraction = 0;
			}
			break;
		case 1:
			if (fraction >= 0 && fraction <= 2)
			{
				fraction = 0;
			}
			if (fraction >= 3 && fraction <= 42)
			{
				fraction = 25;
			}
			if (fraction >= 43 && fraction <= 57)
			{
				fraction = 50;
			}
			if (fraction >= 58 && fraction <= 77)
			{
				fraction = 75;
			}
			if (fraction >= 78)
			{
				whole = (short)(whole + 1);
				fraction = 0;
			}
			break;
		case 2:
			if (fraction >= 0 && fraction <= 17)
			{
				fraction = 0;
			}
			if (fraction >= 18 && fraction <= 32)
			{
				fraction = 25;
			}
			if (fraction >= 33 && fraction <= 52)
			{
				fraction = 50;
			}
			if (fraction >= 53 && fraction <= 92)
			{
				fraction = 75;
			}
			if (fraction >= 93)
			{
				whole = (short)(whole + 1);
				fraction = 0;
			}
			break;
		}
		// Reassembles the hundredths value. For example, whole 13 and fraction 50 give 13.5.
		return (double)(whole * 100 + fraction) / 100.0;
	}

	/// <summary>
	/// Fills all 52 bytes of the attribute block with 0xFF, so each short field reads -1, and then
	/// sets the short at +46 to 999.
	/// </summary>
	public static unsafe int XM_InitAttr(CELLATTR_t* pCell)
	{
		Module.memset(pCell, 255, 52U);
		*(short*)((long)pCell + 46L) = 999;
		return 0;
	}

	/// <summary>
	/// Each single-call writer below forwards to its "2" form with a default xfno of 15.
	/// </summary>
	public static unsafe int XP_WriteStr(uint dwID, int SheetNo, int x, int y, sbyte* str)
	{
		return Module.XP_WriteStr2(dwID, SheetNo, x, y, str, 15);
	}

	public static unsafe int XP_WriteStrW(uint dwID, int SheetNo, int x, int y, ushort* str)
	{
		return Module.XP_WriteStr2W(dwID, SheetNo, x, y, str, 15);
	}

	public static int XP_WriteInt(uint dwID, int SheetNo, int x, int y, int dt)
	{
		return Module.XP_WriteInt2(dwID, SheetNo, x, y, dt, 15);
	}

	public static int XP_WriteDouble(uint dwID, int SheetNo, int x, int y, double dt)
	{
		return Module.XP_WriteDouble2(dwID, SheetNo, x, y, dt, 15);
	}

	public static unsafe int XP_WriteFunc(uint dwID, int SheetNo, int x, int y, sbyte* str)
	{
		return Module.XP_WriteFunc2(dwID, SheetNo, x, y, str, 15);
	}

	public static unsafe int XP_WriteFuncW(uint dwID, int SheetNo, int x, int y, ushort* str)
	{
		return Module.XP_WriteFunc2W(dwID, SheetNo, x, y, str, 15);
	}

	/// <summary>
	/// Selects and range-checks the sheet, then appends dt to the list at sheet+488 through bka.
	/// The id and len are cast to short, so only their low 16 bits are kept.
	/// </summary>
	public static unsafe int XP_WriteBin(uint dwID, int SheetNo, int id, int len, void* dt)
	{
		int status = Module.ValidateAndSelectSheet(dwID, SheetNo);
		int result;
		if (status != 0)
		{
			result = status;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			result = Module.bka((List*)((long)Module.brh((CSCBCtrl*)((long)pfcb + 4L), SheetNo) + 488L), (short)id, (short)len, dt);
		}
		return result;
	}

	public static unsafe int XP_SetAttr2(uint dwID, int SheetNo, int x, int y, CELLATTR_t* pCell)
	{
		return Module.byl(dwID, SheetNo, x, y, pCell, 1);
	}

	public static unsafe int XP_SetAttrExt2(uint dwID, int SheetNo, int sx, int sy, int ex, int ey, CELLATTR_t* pCell)
	{
		return Module.bym(dwID, SheetNo, sx, sy, ex, ey, pCell, 1);
	}

	/// <summary>
	/// Any nonzero fGridMode is stored as 1 in the short at sheet+750.
	/// </summary>
	public static unsafe int XP_SetGridMode(uint dwID, int SheetNo, int fGridMode)
	{
		int status = Module.ValidateAndSelectSheet(dwID, SheetNo);
		int result;
		if (status != 0)
		{
			result = status;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			*(short*)((long)Module.brh((CSCBCtrl*)((long)pfcb + 4L), SheetNo) + 750L) = (short)((fGridMode == 0) ? 0 : 1);
			result = 0;
		}
		return result;
	}

	/// <summary>
	/// The "2" function writers pass 0 as the extra argument of their "3" forms.
	/// </summary>
	public static unsafe int XP_WriteFunc2(uint dwID, int SheetNo, int x, int y, sbyte* str, int xfno)
	{
		return Module.XP_WriteFunc3(dwID, SheetNo, x, y, str, xfno, 0);
	}

	public static unsafe int XP_WriteFunc2W(uint dwID, int SheetNo, int x, int y, ushort* str, int xfno)
	{
		return Module.XP_WriteFunc3W(dwID, SheetNo, x, y, str, xfno, 0);
	}

	/// <summary>
	/// Returns -3 for a zero handle and -4 for a sheet outside 0..count-1. On success it also makes
	/// SheetNo the current sheet as a side effect, without checking the mode field.
	/// </summary>
	public static unsafe int ValidateAndSelectSheet(uint dwID, int SheetNo)
	{
		int result;
		if (dwID == 0U)
		{
			result = -3;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (SheetNo < 0 || SheetNo >= *(int*)((long)pfcb + 488L))
			{
				result = -4;
			}
			else
			{
				*(int*)((long)pfcb + 496L) = SheetNo;
				result = 0;
			}
		}
		return result;
	}

	/// <summary>
	/// Appends reccnt fixed-size records from one contiguous buffer, stepping by reclen each time.
	/// For example, reclen 6 and reccnt 3 read at offsets 0, 6 and 12. The first failure returns
	/// -40, and records already appended stay in the list; reccnt of zero or less does nothing and
	/// returns 0.
	/// </summary>
	public static unsafe int AddRecordArray(List* list, int id, void* pRec, int reclen, int reccnt)
	{
		sbyte* record = (sbyte*)pRec;
		int result = 0;
		int i = 0;
		while (i < reccnt)
		{
			if (Module.bka(list, (short)id, (short)reclen, record) != 0)
			{
				result = -40;
				break;
			}
			i++;
			record += reclen;
		}
		return result;
	}

	/// <summary>
	/// Applies page settings to whichever sheet is current in ezfcb.
	/// </summary>
	public static unsafe int XL_SetPageMode(int nPsize, int nScale, int nOpt, double fHdrSp, double fFtrSp)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_SetPageMode((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), nPsize, nScale, nOpt, fHdrSp, fFtrSp);
		}
		return result;
	}

	/// <summary>
	/// Clamps each setting into its accepted set and then writes it into the sheet block. SheetNo
	/// is not range-checked here.
	/// </summary>
	public static unsafe int XP_SetPageMode(uint dwID, int SheetNo, int nPsize, int nScale, int nOpt, double fHdrSp, double fFtrSp)
	{
		int result;
		if (dwID == 0U)
		{
			result = -3;
		}
		else
		{
			CSCB* pscb = Module.brh((CSCBCtrl*)((long)((CFCB*)dwID) + 4L), SheetNo);
			// Sizes outside 1..13, and sizes 2, 4, 6 and 10, all fall back to 9.
			if (nPsize < 1 || nPsize > 13)
			{
				nPsize = 9;
			}
			if (nPsize == 2 || nPsize == 4 || nPsize == 6 || nPsize == 10)
			{
				nPsize = 9;
			}
			// Scales must lie in 10..400 and fall back to 100; nOpt accepts only 0 or 2.
			if (nScale < 10 || nScale > 400)
			{
				nScale = 100;
			}
			if (nOpt != 0 && nOpt != 2)
			{
				nOpt = 2;
			}
			// Negative spacings default to 13.0. Both spacings are divided by 25.4 before being
			// stored as doubles, so 13.0 is stored as about 0.512.
			if (fHdrSp < 0.0)
			{
				fHdrSp = 13.0;
			}
			if (fFtrSp < 0.0)
			{
				fFtrSp = 13.0;
			}
			// If bit 2 of the option short already at +580 is set, a group of related fields is
			// reset before the new values are written.
			if ((*(short*)((long)pscb + 580L) & 4) != 0)
			{
				*(short*)((long)pscb + 570L) = 9;
				*(short*)((long)pscb + 572L) = 100;
				*(short*)((long)pscb + 574L) = 1;
				*(short*)((long)pscb + 582L) = 0;
				*(short*)((long)pscb + 584L) = 0;
				*(short*)((long)pscb + 602L) = 1;
			}
			*(short*)((long)pscb + 570L) = (short)nPsize;
			*(short*)((long)pscb + 572L) = (short)nScale;
			*(short*)((long)pscb + 576L) = 1;
			*(short*)((long)pscb + 578L) = 1;
			*(short*)((long)pscb + 580L) = (short)nOpt;
			*(double*)((long)pscb + 586L) = fHdrSp / 25.4;
			*(double*)((long)pscb + 594L) = fFtrSp / 25.4;
			*(short*)((long)pscb + 604L) = (short)nOpt;
			result = 0;
		}
		return result;
	}

	public static unsafe int XL_SetAddSheet(int nSheetCnt)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_SetAddSheet((uint)Module.ezfcb, nSheetCnt);
		}
		return result;
	}

	/// <summary>
	/// Grows the sheet control by nSheetCnt sheets and bumps the count at +488. bri is called with
	/// the old count, before the update. A count below 1 returns -34.
	/// </summary>
	public static unsafe int XP_SetAddSheet(uint dwID, int nSheetCnt)
	{
		CFCB* pfcb = (CFCB*)dwID;
		int result;
		if (nSheetCnt < 1)
		{
			result = -34;
		}
		else
		{
			Module.bri((CSCBCtrl*)((long)pfcb + 4L), (uint)(*(int*)((long)pfcb + 488L)), (uint)nSheetCnt);
			*(int*)((long)pfcb + 488L) = *(int*)((long)pfcb + 488L) + nSheetCnt;
			result = 0;
		}
		return result;
	}

	public static unsafe int XL_SetDelSheet(int nSheetNo, int nSheetCnt)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_SetDelSheet((uint)Module.ezfcb, nSheetNo, nSheetCnt);
		}
		return result;
	}

	/// <summary>
	/// Each XL_ wrapper from here on returns -3 when no global block is set. Otherwise it forwards
	/// its arguments to the matching XP_ function, with the handle taken from ezfcb and the sheet
	/// from its +496 field.
	/// </summary>
	public static unsafe int XL_WriteStrh(sbyte* szVarName, int x, int y, sbyte* str)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteStrh((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, str);
		}
		return result;
	}

	public static unsafe int XL_WriteInth(sbyte* szVarName, int x, int y, int dt)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteInth((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, dt);
		}
		return result;
	}

	public static unsafe int XL_WriteDoubleh(sbyte* szVarName, int x, int y, double dt)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteDoubleh((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, dt);
		}
		return result;
	}

	public static unsafe int XL_WriteFunch(sbyte* szVarName, int x, int y, sbyte* str)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteFunch((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, str);
		}
		return result;
	}

	public static unsafe int XL_SetAttrh(sbyte* szVarName, int x, int y, int xfno)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_SetAttrh((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, xfno);
		}
		return result;
	}

	public static unsafe int XL_SetAttrExth(sbyte* szVarName, int sx, int sy, int ex, int ey, int xfno)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_SetAttrExth((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, sx, sy, ex, ey, xfno);
		}
		return result;
	}

	public static unsafe int XL_WriteStr2h(sbyte* szVarName, int x, int y, sbyte* str, int xfno)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteStr2h((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, str, xfno);
		}
		return result;
	}

	public static unsafe int XL_WriteInt2h(sbyte* szVarName, int x, int y, int dt, int xfno)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteInt2h((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, dt, xfno);
		}
		return result;
	}

	public static unsafe int XL_WriteDouble2h(sbyte* szVarName, int x, int y, double dt, int xfno)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteDouble2h((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, dt, xfno);
		}
		return result;
	}

	public static unsafe int XL_WriteFunc2h(sbyte* szVarName, int x, int y, sbyte* str, int xfno)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteFunc2h((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, str, xfno);
		}
		return result;
	}

	/// <summary>
	/// pAns is passed through untouched for XP_WriteFunc3h to fill.
	/// </summary>
	public static unsafe int XL_WriteFunc3h(sbyte* szVarName, int x, int y, sbyte* str, int xfno, FUNCANSER_t* pAns)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_WriteFunc3h((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, str, xfno, pAns);
		}
		return result;
	}

	public static unsafe int XL_SetAttr2h(sbyte* szVarName, int x, int y, CELLATTR_t* pCell)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_SetAttr2h((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, x, y, pCell);
		}
		return result;
	}

	public static unsafe int XL_SetAttrExt2h(sbyte* szVarName, int sx, int sy, int ex, int ey, CELLATTR_t* pCell)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_SetAttrExt2h((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), szVarName, sx, sy, ex, ey, pCell);
		}
		return result;
	}

	/// <summary>
	/// Returns 1 when nSheetNo exceeds the sheet count; otherwise it returns brw's status, with the
	/// UTF-16 name written to pwszSheetName.
	/// </summary>
	public static unsafe int XP_GetSheetNameW(uint dwID, int nSheetNo, ushort* pwszSheetName)
	{
		int result;
		if (dwID == 0U)
		{
			result = -3;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (nSheetNo > *(int*)((long)pfcb + 488L))
			{
				result = 1;
			}
			else
			{
				result = Module.brw(pfcb, nSheetNo, pwszSheetName);
			}
		}
		return result;
	}

	public static unsafe int XP_GetSheetName(uint dwID, int nSheetNo, sbyte* pszSheetName)
	{
		int result;
		if (dwID == 0U)
		{
			result = -3;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (nSheetNo > *(int*)((long)pfcb + 488L))
			{
				result = 1;
			}
			else
			{
				// A 130-byte buffer holds 65 UTF-16 units, enough for 64 characters plus a
				// terminator.
				ushort* wideName = (ushort*)Module.ccf(130U);
				int status = Module.brw(pfcb, nSheetNo, wideName);
				if (status == 0)
				{
					uint copyLen;
					// At most 64 characters are converted to the caller's narrow buffer, so
					// pszSheetName must have room for that.
					if (64U < Module.wcslen(wideName))
					{
						copyLen = 64U;
					}
					else
					{
						copyLen = Module.wcslen(wideName);
					}
					Module.UNICODEtoASCII(pszSheetName, wideName, (int)copyLen, 1, -1);
				}
				// The buffer is handed back to ccg whether or not brw succeeded, and brw's status
				// is then returned.
				Module.ccg(wideName);
				result = status;
			}
		}
		return result;
	}

	/// <summary>
	/// Unpacks a packed format record into the 52-byte CELLATTR_t as one short per field. X97flg
	/// selects one of two bit layouts. In both layouts, the first two shorts are copied verbatim
	/// and bits 0 and 1 of the word at +4 go to +48 and +50. The return value is always 0.
	/// </summary>
	public static unsafe int ReadXfRecord(int nLen, byte* ioRecord, CELLATTR_t* pCell, int X97flg)
	{
		short word;
		int dword;
		short swap;
		if (X97flg != 0)
		{
			*(short*)pCell = *(short*)ioRecord;
			*(short*)((long)pCell + 2L) = *(short*)(ioRecord + 2);
			word = *(short*)(ioRecord + 4);
			*(short*)((long)pCell + 48L) = (short)(word & 1);
			*(short*)((long)pCell + 50L) = (short)(word >> 1 & 1);
			word = *(short*)(ioRecord + 6);
			*(short*)((long)pCell + 4L) = (short)(word & 7);
			// The 3-bit field at +4 gets bit 7 added only when it is already 7, so it ends as 7 or
			// 8. For example, the word 0x0087 gives 8.
			if (*(short*)((long)pCell + 4L) == 7)
			{
				*(short*)((long)pCell + 4L) = (short)(*(short*)((long)pCell + 4L) + (word >> 7 & 1));
			}
			*(short*)((long)pCell + 6L) = (short)(word >> 3 & 1);
			*(short*)((long)pCell + 8L) = (short)(word >> 4 & 7);
			*(short*)((long)pCell + 46L) = (short)(word >> 8 & 255);
			word = *(short*)(ioRecord + 8);
			*(short*)((long)pCell + 44L) = (short)(word & 15);
			*(short*)((long)pCell + 34L) = (short)(word >> 4 & 1);
			*(short*)((long)pCell + 36L) = (short)(word >> 5 & 1);
			word = *(short*)(ioRecord + 10);
			*(short*)((long)pCell + 12L) = (short)(word >> 8 & 15);
			*(short*)((long)pCell + 14L) = (short)(word >> 12 & 15);
			*(short*)((long)pCell + 16L) = (short)(word & 15);
			*(short*)((long)pCell + 18L) = (short)(word >> 4 & 15);
			word = *(short*)(ioRecord + 12);
			*(short*)((long)pCell + 24L) = (short)(word & 127);
			*(short*)((long)pCell + 26L) = (short)(word >> 7 & 127);
			*(short*)((long)pCell + 38L) = (short)(word >> 14 & 3);
			// The 32-bit word at +14 packs five fields, including a 6-bit value at +28 taken from
			// bits 26..31.
			dword = *(int*)(ioRecord + 14);
			*(short*)((long)pCell + 20L) = (short)(dword & 127);
			*(short*)((long)pCell + 22L) = (short)(dword >> 7 & 127);
			*(short*)((long)pCell + 28L) = (short)(dword >> 26 & 63);
			*(short*)((long)pCell + 42L) = (short)(dword >> 14 & 127);
			*(short*)((long)pCell + 40L) = (short)(dword >> 21 & 15);
			word = *(short*)(ioRecord + 18);
			*(short*)((long)pCell + 30L) = (short)(word & 127);
			*(short*)((long)pCell + 32L) = (short)(word >> 7 & 127);
			// When the field at +28 equals 1, the two 7-bit values at +30 and +32 trade places.
			// The other layout applies the same rule below.
			if (*(short*)((long)pCell + 28L) == 1)
			{
				short swap97 = *(short*)((long)pCell + 30L);
				*(short*)((long)pCell + 30L) = *(short*)((long)pCell + 32L);
				*(short*)((long)pCell + 32L) = swap97;
			}
		}
		else
		{
			*(short*)pCell = *(short*)ioRecord;
			*(short*)((long)pCell + 2L) = *(short*)(ioRecord + 2);
			word = *(short*)(ioRecord + 4);
			*(short*)((long)pCell + 48L) = (short)(word & 1);
			*(short*)((long)pCell + 50L) = (short)(word >> 1 & 1);
			// In this layout, bit 7 is always added to the 3-bit field, and bits 8..9 fill +10,
			// which the other layout leaves untouched.
			word = *(short*)(ioRecord + 6);
			*(short*)((long)pCell + 4L) = (short)(word & 7);
			*(short*)((long)pCell + 4L) = (short)(*(short*)((long)pCell + 4L) + (word >> 7 & 1));
			*(short*)((long)pCell + 6L) = (short)(word >> 3 & 1);
			*(short*)((long)pCell + 8L) = (short)(word >> 4 & 7);
			*(short*)((long)pCell + 10L) = (short)(word >> 8 & 3);
			word = *(short*)(ioRecord + 8);
			*(short*)((long)pCell + 30L) = (short)(word & 127);
			*(short*)((long)pCell + 32L) = (short)(word >> 7 & 127);
			word = *(short*)(ioRecord + 10);
			*(short*)((long)pCell + 28L) = (short)(word & 63);
			*(short*)((long)pCell + 14L) = (short)(word >> 6 & 7);
			*(short*)((long)pCell + 22L) = (short)(word >> 9 & 127);
			word = *(short*)(ioRecord + 12);
			*(short*)((long)pCell + 12L) = (short)(word & 7);
			*(short*)((long)pCell + 16L) = (short)(word >> 3 & 7);
			*(short*)((long)pCell + 18L) = (short)(word >> 6 & 7);
			*(short*)((long)pCell + 20L) = (short)(word >> 9 & 127);
			word = *(short*)(ioRecord + 14);
			*(short*)((long)pCell + 24L) = (short)(word & 127);
			*(short*)((long)pCell + 26L) = (short)(word >> 7 & 127);
			if (*(short*)((long)pCell + 28L) == 1)
			{
				swap = *(short*)((long)pCell + 30L);
				*(short*)((long)pCell + 30L) = *(short*)((long)pCell + 32L);
				*(short*)((long)pCell + 32L) = swap;
			}
		}
		return 0;
	}

	/// <summary>
	/// Returns 0 for a zero handle or a nonzero mode field, so a 0 from brx cannot be told apart
	/// from these early exits. Otherwise it passes everything, plus a final flag of 1, to brx.
	/// </summary>
	public static unsafe int XP_GetData(uint dwID, int SheetNo, int* px, int* py, int* pxfno, sbyte* szDstBuff, int DstBuffSize, int* ptype, double* pdbl, int* plong, int bFirst)
	{
		int result;
		if (dwID == 0U)
		{
			result = 0;
		}
		else
		{
			CFCB* pfcb = (CFCB*)dwID;
			if (*(int*)((long)pfcb + 480L) != 0)
			{
				result = 0;
			}
			else
			{
				result = Module.brx(pfcb, SheetNo, px, py, pxfno, szDstBuff, DstBuffSize, ptype, pdbl, plong, bFirst, 1);
			}
		}
		return result;
	}

	/// <summary>
	/// Draws a box on the current sheet of ezfcb through XP_BoxLine97.
	/// </summary>
	public static unsafe int XL_BoxLine97(int sx, int sy, int ex, int ey, int LStyl, int Diag)
	{
		int result;
		if (Module.ezfcb == null)
		{
			result = -3;
		}
		else
		{
			result = Module.XP_BoxLine97((uint)Module.ezfcb, *(int*)((long)Module.ezfcb + 496L), sx, sy, ex, ey, LStyl, Diag);
		}
		return result;
	}
}
