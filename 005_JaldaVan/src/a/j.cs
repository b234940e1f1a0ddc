/*
 * Turns slices of one shared UTF-8 byte buffer into strings on demand and caches them in a
 * parallel string array. Each public accessor holds a fixed slot index, byte offset and byte
 * length. It first checks its slot in ad and returns the stored string when it is non-null.
 * Otherwise it calls ae, which decodes the slice from ac, stores the result in the slot and
 * returns it, so a given slice is decoded once and later calls only cost an array read. Both
 * static arrays must be assigned before any accessor runs, because nothing here creates or resizes
 * them.
 */
namespace a
{
    using System.Text;

    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto, CharSet=System.Runtime.InteropServices.CharSet.Auto)]
    internal partial class j
    {
        /// <summary>
        /// Shared source buffer holding every slice back to back. Accessors pass ae byte offsets
        /// and byte lengths into it, not character positions. The furthest byte read here is the
        /// end of the last slice, 10577 + 12 = 10589, so the array must be at least that long or
        /// GetString throws ArgumentOutOfRangeException. While it is null, any accessor whose slot
        /// is still empty fails with an ArgumentNullException from GetString.
        /// </summary>
        internal static byte[] ac;
        /// <summary>
        /// Cache of decoded strings, indexed by slot number. A null entry means "not decoded yet".
        /// Accessors read it before ae writes it, so it must be non-null before the first call, or
        /// the read throws NullReferenceException. The highest slot used below is 0x158 (344), so
        /// it needs at least 345 entries. Entries are never cleared here, so once set a slot keeps
        /// its string for the life of the process.
        /// </summary>
        internal static string[] ad;

        /// <summary>
        /// Decodes length bytes of ac starting at offset, stores the string in ad[index] and hands
        /// it back. The accessors always pass their own slot number as index, which keeps the cache
        /// and the lookup aligned. Passing another slot would fill the wrong entry and leave the
        /// caller's own slot null, so it would decode again on every call.
        /// </summary>
        private static string ae(int index, int offset, int length)
        {
            // Encoding.UTF8 works on bytes, so a slice that began or ended inside a multi-byte
            // sequence would decode to replacement characters instead of throwing. Length 0 yields
            // an empty string. If offset + length passes the end of ac, this call throws before
            // anything is cached.
            string str = Encoding.UTF8.GetString(ac, offset, length);
            // The cache write happens after decoding succeeds, so a failed decode leaves the slot
            // null and the next call tries again. Two threads that both find the slot null will
            // each decode and write an equal string, and whichever write lands last stays.
            ad[index] = str;
            // Returns the fresh string directly rather than reading ad again, so the caller gets
            // this decode's result even if another thread overwrote the slot in between.
            return str;
        }

        /// <summary>
        /// Slot 0: the first slice starts at byte 0 and is 12 bytes long. The other accessors below
        /// differ only in their three numbers.
        /// </summary>
        public static string 꿹() {
            string str;
            // The assignment inside the condition loads ad[0] into str once. A non-null cached
            // value is returned without touching ac. On a null slot, control passes to ae, which
            // both fills ad[0] and supplies the return value.
            return (((str = ad[0]) != null) ? str : ae(0, 0, 12));
        }

        /// <summary>
        /// Slot 1 starts at byte 12, exactly where slot 0's 12 bytes end (0 + 12 = 12), and takes
        /// 15 bytes.
        /// </summary>
        public static string 뀻() {
            string str;
            return (((str = ad[1]) != null) ? str : ae(1, 12, 15));
        }

        public static string 끮() {
            string str;
            // Slot 2 starts at 27 = 12 + 15, right after slot 1, and covers bytes 27 through 83
            // (57 bytes). The next slice then starts at 84.
            return (((str = ad[2]) != null) ? str : ae(2, 27, 57));
        }

        public static string 뀟() {
            string str;
            // Slot 3 begins at 84 = 27 + 57 and spans 13 bytes, ending just before 97, where slot
            // 4 begins.
            return (((str = ad[3]) != null) ? str : ae(3, 84, 13));
        }

        public static string 꿿() {
            string str;
            // Slot 4 takes bytes 97 to 104 (8 bytes). Its end, 105, is shared by the next two
            // accessors.
            return (((str = ad[4]) != null) ? str : ae(4, 97, 8));
        }

        public static string 뀧() {
            string str;
            // Length 0 decodes to an empty string. That string is non-null, so it is cached like
            // any other, and later calls return it without calling ae. The slice consumes no
            // bytes, so the next accessor also starts at 105.
            return (((str = ad[5]) != null) ? str : ae(5, 105, 0));
        }

        public static string 뀾() {
            string str;
            // Starts at 105 because the previous slice was empty. It takes 15 bytes, so the
            // following slice begins at 120.
            return (((str = ad[6]) != null) ? str : ae(6, 105, 15));
        }

        public static string 뀨() {
            string str;
            // One-byte slice at 120. Only a character whose UTF-8 form is a single byte fits in a
            // slice this short.
            return (((str = ad[7]) != null) ? str : ae(7, 120, 1));
        }

        public static string 끥() {
            string str;
            // 0x79 is 121 = 120 + 1, the byte just after slot 7's single byte. Offsets from here
            // on are mixed between hex and decimal, but the arithmetic is the same.
            return (((str = ad[8]) != null) ? str : ae(8, 0x79, 1));
        }

        public static string 뀭() {
            string str;
            // Slot 9 starts at 0x7a (122) and takes 46 bytes. 122 + 46 = 168, which is 0xa8, the
            // offset of slot 10.
            return (((str = ad[9]) != null) ? str : ae(9, 0x7a, 46));
        }

        public static string 뀂() {
            string str;
            // 0xa8 + 7 = 0xaf (168 + 7 = 175), where slot 11 starts.
            return (((str = ad[10]) != null) ? str : ae(10, 0xa8, 7));
        }

        public static string 뀌() {
            string str;
            // 0xaf + 13 = 0xbc (175 + 13 = 188), the start of slot 12.
            return (((str = ad[11]) != null) ? str : ae(11, 0xaf, 13));
        }

        public static string 끣() {
            string str;
            // 188 + 8 = 196 = 0xc4, slot 13's offset.
            return (((str = ad[12]) != null) ? str : ae(12, 0xbc, 8));
        }

        public static string 뀣() {
            string str;
            return (((str = ad[13]) != null) ? str : ae(13, 0xc4, 4));
        }

        public static string 끆() {
            string str;
            // The offset is written in decimal here: 200 = 0xc4 + 4 = 196 + 4. Slot 15 then starts
            // at 204 = 0xcc.
            return (((str = ad[14]) != null) ? str : ae(14, 200, 4));
        }

        public static string 뀤() {
            string str;
            return (((str = ad[15]) != null) ? str : ae(15, 0xcc, 1));
        }

        public static string 끄() {
            string str;
            // The index appears as 16 in the read and 0x10 in the call. Both are the same slot, so
            // the value ae stores lands where this accessor looks next time.
            return (((str = ad[16]) != null) ? str : ae(0x10, 0xcd, 2));
        }

        public static string 끞() {
            string str;
            // Slot 0x11 (17) starts at 0xcf = 207 = 0xcd + 2 and runs 0x15 = 21 bytes, ending at
            // 228 = 0xe4.
            return (((str = ad[0x11]) != null) ? str : ae(0x11, 0xcf, 0x15));
        }

        public static string 끌() {
            string str;
            // 0xe4 (228) begins a run of two-byte slices: 228, 230, 232, 234 and 236 each start 2
            // bytes after the previous one.
            return (((str = ad[0x12]) != null) ? str : ae(0x12, 0xe4, 2));
        }

        public static string 꿸() {
            string str;
            // 230 in decimal is 0xe6 = 0xe4 + 2, so this slice directly follows slot 0x12.
            return (((str = ad[0x13]) != null) ? str : ae(0x13, 230, 2));
        }

        public static string 뀲() {
            string str;
            return (((str = ad[20]) != null) ? str : ae(20, 0xe8, 2));
        }

        public static string 뀒() {
            string str;
            return (((str = ad[0x15]) != null) ? str : ae(0x15, 0xea, 2));
        }

        public static string 꿼() {
            string str;
            return (((str = ad[0x16]) != null) ? str : ae(0x16, 0xec, 2));
        }

        public static string 뀪() {
            string str;
            // Slot 0x17 (23) starts at 0xee = 238 = 0xec + 2 and runs 0x1a = 26 bytes, so the next
            // slice starts at 264 = 0x108.
            return (((str = ad[0x17]) != null) ? str : ae(0x17, 0xee, 0x1a));
        }

        public static string 끅() {
            string str;
            return (((str = ad[0x18]) != null) ? str : ae(0x18, 0x108, 5));
        }

        public static string 끠() {
            string str;
            // 0x10d = 269 = 0x108 + 5, and 269 + 3 = 272 = 0x110, where slot 0x1a begins.
            return (((str = ad[0x19]) != null) ? str : ae(0x19, 0x10d, 3));
        }

        public static string 끯() {
            string str;
            return (((str = ad[0x1a]) != null) ? str : ae(0x1a, 0x110, 4));
        }

        public static string 뀆() {
            string str;
            return (((str = ad[0x1b]) != null) ? str : ae(0x1b, 0x114, 6));
        }

        public static string 끊() {
            string str;
            return (((str = ad[0x1c]) != null) ? str : ae(0x1c, 0x11a, 6));
        }

        public static string 끛() {
            string str;
            return (((str = ad[0x1d]) != null) ? str : ae(0x1d, 0x120, 6));
        }

        public static string 뀝() {
            string str;
            return (((str = ad[30]) != null) ? str : ae(30, 0x126, 5));
        }

        public static string 뀿() {
            string str;
            // One-byte slice at 0x12b (299); the next slot starts at 300.
            return (((str = ad[0x1f]) != null) ? str : ae(0x1f, 0x12b, 1));
        }

        public static string 뀦() {
            string str;
            // Written in decimal: 300 = 0x12c = 0x12b + 1. Slot 0x20 and slot 0x21 are each 6
            // bytes, ending at 0x132 and 0x138.
            return (((str = ad[0x20]) != null) ? str : ae(0x20, 300, 6));
        }

        public static string 뀯() {
            string str;
            return (((str = ad[0x21]) != null) ? str : ae(0x21, 0x132, 6));
        }

        public static string 끋() {
            string str;
            // Slot 0x22 starts at 0x138 = 312 and runs 0x8a = 138 bytes, ending at 450, the offset
            // slot 0x23 uses in decimal.
            return (((str = ad[0x22]) != null) ? str : ae(0x22, 0x138, 0x8a));
        }

        public static string 뀘() {
            string str;
            // 450 + 7 = 457 = 0x1c9, the offset of slot 0x24.
            return (((str = ad[0x23]) != null) ? str : ae(0x23, 450, 7));
        }

        public static string 끃() {
            string str;
            return (((str = ad[0x24]) != null) ? str : ae(0x24, 0x1c9, 13));
        }

        public static string 끐() {
            string str;
            // 0x1c9 + 13 = 0x1d6 (470); 470 + 9 = 479 = 0x1df, the start of slot 0x26.
            return (((str = ad[0x25]) != null) ? str : ae(0x25, 0x1d6, 9));
        }

        public static string 뀥() {
            string str;
            return (((str = ad[0x26]) != null) ? str : ae(0x26, 0x1df, 11));
        }

        public static string 끉() {
            string str;
            // 490 = 0x1ea = 479 + 11. This slice runs 0x12 = 18 bytes to 508 = 0x1fc, where four
            // two-byte slices begin (508, 510, 512, 514).
            return (((str = ad[0x27]) != null) ? str : ae(0x27, 490, 0x12));
        }

        public static string 뀚() {
            string str;
            return (((str = ad[40]) != null) ? str : ae(40, 0x1fc, 2));
        }

        public static string 뀏() {
            string str;
            // 510 is 0x1fe, which is 0x1fc + 2, so decimal and hex offsets still line up with the
            // byte count.
            return (((str = ad[0x29]) != null) ? str : ae(0x29, 510, 2));
        }

        public static string 끀() {
            string str;
            return (((str = ad[0x2a]) != null) ? str : ae(0x2a, 0x200, 2));
        }

        public static string 꿽() {
            string str;
            return (((str = ad[0x2b]) != null) ? str : ae(0x2b, 0x202, 2));
        }

        public static string 끱() {
            string str;
            return (((str = ad[0x2c]) != null) ? str : ae(0x2c, 0x204, 6));
        }

        public static string 끖() {
            string str;
            // Two one-byte slices, at 0x20a (522) and 0x20b (523), sit between six-byte slices.
            return (((str = ad[0x2d]) != null) ? str : ae(0x2d, 0x20a, 1));
        }

        public static string 뀩() {
            string str;
            return (((str = ad[0x2e]) != null) ? str : ae(0x2e, 0x20b, 1));
        }

        public static string 끍() {
            string str;
            return (((str = ad[0x2f]) != null) ? str : ae(0x2f, 0x20c, 6));
        }

        public static string 끫() {
            string str;
            // 530 = 0x212 = 0x20c + 6, the end of slot 0x2f's 6 bytes.
            return (((str = ad[0x30]) != null) ? str : ae(0x30, 530, 4));
        }

        public static string 뀵() {
            string str;
            return (((str = ad[0x31]) != null) ? str : ae(0x31, 0x216, 6));
        }

        public static string 뀴() {
            string str;
            // 540 = 0x216 + 6 = 534 + 6, so the decimal offset follows slot 0x31.
            return (((str = ad[50]) != null) ? str : ae(50, 540, 6));
        }

        public static string 뀋() {
            string str;
            return (((str = ad[0x33]) != null) ? str : ae(0x33, 546, 10));
        }

        public static string 뀎() {
            string str;
            return (((str = ad[0x34]) != null) ? str : ae(0x34, 556, 5));
        }

        public static string 꿶() {
            string str;
            // Slot 0x35 starts at 561 = 556 + 5 and runs 138 bytes, ending at 699 = 0x2bb, where
            // slot 0x36 starts.
            return (((str = ad[0x35]) != null) ? str : ae(0x35, 561, 138));
        }

        public static string 끘() {
            string str;
            return (((str = ad[0x36]) != null) ? str : ae(0x36, 0x2bb, 0x1b));
        }

        public static string 뀺() {
            string str;
            // 726 = 0x2bb + 0x1b = 699 + 27, and 726 + 8 = 734, the offset of slot 0x38.
            return (((str = ad[0x37]) != null) ? str : ae(0x37, 726, 8));
        }

        public static string 뀷() {
            string str;
            return (((str = ad[0x38]) != null) ? str : ae(0x38, 734, 26));
        }

        public static string 끑() {
            string str;
            // 760 = 734 + 26, the start of four two-byte slices at 760, 762 (0x2fa), 764 (0x2fc)
            // and 766 (0x2fe).
            return (((str = ad[0x39]) != null) ? str : ae(0x39, 760, 2));
        }

        public static string 뀖() {
            string str;
            return (((str = ad[0x3a]) != null) ? str : ae(0x3a, 0x2fa, 2));
        }

        public static string 뀔() {
            string str;
            return (((str = ad[0x3b]) != null) ? str : ae(0x3b, 0x2fc, 2));
        }

        public static string 끜() {
            string str;
            return (((str = ad[60]) != null) ? str : ae(60, 0x2fe, 2));
        }

        public static string 뀰() {
            string str;
            // 0x300 = 768 = 766 + 2. This slice takes 0x31 = 49 bytes, so it ends at 817 = 0x331.
            return (((str = ad[0x3d]) != null) ? str : ae(0x3d, 0x300, 0x31));
        }

        public static string 끴() {
            string str;
            return (((str = ad[0x3e]) != null) ? str : ae(0x3e, 0x331, 8));
        }

        public static string 끦() {
            string str;
            return (((str = ad[0x3f]) != null) ? str : ae(0x3f, 0x339, 13));
        }

        public static string 끎() {
            string str;
            return (((str = ad[0x40]) != null) ? str : ae(0x40, 0x346, 13));
        }

        public static string 뀸() {
            string str;
            return (((str = ad[0x41]) != null) ? str : ae(0x41, 0x353, 11));
        }

        public static string 끩() {
            string str;
            return (((str = ad[0x42]) != null) ? str : ae(0x42, 0x35e, 0x2c));
        }

        public static string 뀫() {
            string str;
            // Slot 0x43 starts at 0x38a = 906 = 0x35e + 0x2c = 862 + 44 and takes 15 bytes, ending
            // at 921 = 0x399.
            return (((str = ad[0x43]) != null) ? str : ae(0x43, 0x38a, 15));
        }

        public static string 끂() {
            string str;
            return (((str = ad[0x44]) != null) ? str : ae(0x44, 0x399, 6));
        }

        public static string 끏() {
            string str;
            return (((str = ad[0x45]) != null) ? str : ae(0x45, 0x39f, 7));
        }

        public static string 끤() {
            string str;
            // One-byte slice at 0x3a6 (934); slot 0x47 starts right after it, at 0x3a7.
            return (((str = ad[70]) != null) ? str : ae(70, 0x3a6, 1));
        }

        public static string 뀃() {
            string str;
            return (((str = ad[0x47]) != null) ? str : ae(0x47, 0x3a7, 2));
        }

        public static string 뀄() {
            string str;
            return (((str = ad[0x48]) != null) ? str : ae(0x48, 0x3a9, 0x1c));
        }

        public static string 뀕() {
            string str;
            return (((str = ad[0x49]) != null) ? str : ae(0x49, 0x3c5, 4));
        }

        public static string 뀁() {
            string str;
            return (((str = ad[0x4a]) != null) ? str : ae(0x4a, 0x3c9, 11));
        }

        public static string 꿷() {
            string str;
            // 0x3d4 = 980 = 0x3c9 + 11, and 980 + 0x42 (66) = 1046 = 0x416.
            return (((str = ad[0x4b]) != null) ? str : ae(0x4b, 0x3d4, 0x42));
        }

        public static string 뀡() {
            string str;
            return (((str = ad[0x4c]) != null) ? str : ae(0x4c, 0x416, 0x10));
        }

        public static string 뀠() {
            string str;
            return (((str = ad[0x4d]) != null) ? str : ae(0x4d, 0x426, 11));
        }

        public static string 뀊() {
            string str;
            return (((str = ad[0x4e]) != null) ? str : ae(0x4e, 0x431, 0x40));
        }

        public static string 뀇() {
            string str;
            // Slot 0x4f starts at 0x471 = 1137 = 0x431 + 0x40 (1073 + 64) and runs 0x72 = 114
            // bytes, ending at 1251 = 0x4e3.
            return (((str = ad[0x4f]) != null) ? str : ae(0x4f, 0x471, 0x72));
        }

        public static string 뀹() {
            string str;
            // 0x4e3 + 0xa1 = 1251 + 161 = 1412 = 0x584, where slot 0x51 begins.
            return (((str = ad[80]) != null) ? str : ae(80, 0x4e3, 0xa1));
        }

        public static string 뀅() {
            string str;
            return (((str = ad[0x51]) != null) ? str : ae(0x51, 0x584, 0x72));
        }

        public static string 뀢() {
            string str;
            // 0x5f6 = 1526 = 0x584 + 0x72 (1412 + 114), and 1526 + 0x9a (154) = 1680 = 0x690.
            return (((str = ad[0x52]) != null) ? str : ae(0x52, 0x5f6, 0x9a));
        }

        public static string 끲() {
            string str;
            return (((str = ad[0x53]) != null) ? str : ae(0x53, 0x690, 0x72));
        }

        public static string 뀗() {
            string str;
            return (((str = ad[0x54]) != null) ? str : ae(0x54, 0x702, 6));
        }

        public static string 뀮() {
            string str;
            return (((str = ad[0x55]) != null) ? str : ae(0x55, 0x708, 4));
        }

        public static string 뀈() {
            string str;
            return (((str = ad[0x56]) != null) ? str : ae(0x56, 0x70c, 10));
        }

        public static string 뀍() {
            string str;
            return (((str = ad[0x57]) != null) ? str : ae(0x57, 0x716, 6));
        }

        public static string 끝() {
            string str;
            // 0x71c = 1820 = 0x716 + 6, and this slice runs 0x42 = 66 bytes to 1886 = 0x75e.
            return (((str = ad[0x58]) != null) ? str : ae(0x58, 0x71c, 0x42));
        }

        public static string 꿻() {
            string str;
            return (((str = ad[0x59]) != null) ? str : ae(0x59, 0x75e, 0x71));
        }

        public static string 끳() {
            string str;
            return (((str = ad[90]) != null) ? str : ae(90, 0x7cf, 0x45));
        }

        public static string 끟() {
            string str;
            // Slot 0x5b starts at 0x814 = 2068 = 0x7cf + 0x45 (1999 + 69) and runs 0x8e = 142
            // bytes, ending at 2210 = 0x8a2.
            return (((str = ad[0x5b]) != null) ? str : ae(0x5b, 0x814, 0x8e));
        }

        public static string 뀑() {
            string str;
            return (((str = ad[0x5c]) != null) ? str : ae(0x5c, 0x8a2, 0x41));
        }

        public static string 끭() {
            string str;
            // One-byte slice at 0x8e3 (2275) between two slices of 0x41 (65) bytes; 0x8a2 + 0x41 =
            // 2210 + 65 = 2275.
            return (((str = ad[0x5d]) != null) ? str : ae(0x5d, 0x8e3, 1));
        }

        public static string 뀛() {
            string str;
            return (((str = ad[0x5e]) != null) ? str : ae(0x5e, 0x8e4, 0x41));
        }

        public static string 꿺() {
            string str;
            return (((str = ad[0x5f]) != null) ? str : ae(0x5f, 0x925, 11));
        }

        public static string 뀳() {
            string str;
            return (((str = ad[0x60]) != null) ? str : ae(0x60, 0x930, 0x4e));
        }

        public static string 끇() {
            string str;
            return (((str = ad[0x61]) != null) ? str : ae(0x61, 0x97e, 0x3a));
        }

        public static string 끡() {
            string str;
            return (((str = ad[0x62]) != null) ? str : ae(0x62, 0x9b8, 11));
        }

        public static string 뀀() {
            string str;
            return (((str = ad[0x63]) != null) ? str : ae(0x63, 0x9c3, 0x40));
        }

        public static string 끔() {
            string str;
            // Slot 100 starts at 0xa03 = 2563 = 0x9c3 + 0x40 (2499 + 64) and takes 0x6d = 109
            // bytes, ending at 2672 = 0xa70.
            return (((str = ad[100]) != null) ? str : ae(100, 0xa03, 0x6d));
        }

        public static string 끢() {
            string str;
            return (((str = ad[0x65]) != null) ? str : ae(0x65, 0xa70, 70));
        }

        public static string 뀼() {
            string str;
            return (((str = ad[0x66]) != null) ? str : ae(0x66, 0xab6, 0x47));
        }

        public static string 뀱() {
            string str;
            return (((str = ad[0x67]) != null) ? str : ae(0x67, 0xafd, 8));
        }

        public static string 뀬() {
            string str;
            return (((str = ad[0x68]) != null) ? str : ae(0x68, 0xb05, 2));
        }

        public static string 뀶() {
            string str;
            return (((str = ad[0x69]) != null) ? str : ae(0x69, 0xb07, 0x2a));
        }

        public static string 끰() {
            string str;
            return (((str = ad[0x6a]) != null) ? str : ae(0x6a, 0xb31, 0x2b));
        }

        public static string 뀽() {
            string str;
            return (((str = ad[0x6b]) != null) ? str : ae(0x6b, 0xb5c, 2));
        }

        public static string 끬() {
            string str;
            return (((str = ad[0x6c]) != null) ? str : ae(0x6c, 0xb5e, 13));
        }

        public static string 끚() {
            string str;
            return (((str = ad[0x6d]) != null) ? str : ae(0x6d, 0xb6b, 0x25));
        }

        public static string 끒() {
            string str;
            return (((str = ad[110]) != null) ? str : ae(110, 0xb90, 6));
        }

        public static string 끪() {
            string str;
            return (((str = ad[0x6f]) != null) ? str : ae(0x6f, 0xb96, 8));
        }

        public static string 뀐() {
            string str;
            // 0xb9e = 2974 = 0xb96 + 8, and 2974 + 0x1c (28) = 3002 = 0xbba.
            return (((str = ad[0x70]) != null) ? str : ae(0x70, 0xb9e, 0x1c));
        }

        public static string 끕() {
            string str;
            return (((str = ad[0x71]) != null) ? str : ae(0x71, 0xbba, 10));
        }

        public static string 끵() {
            string str;
            return (((str = ad[0x72]) != null) ? str : ae(0x72, 0xbc4, 8));
        }

        public static string 끗() {
            string str;
            return (((str = ad[0x73]) != null) ? str : ae(0x73, 0xbcc, 8));
        }

        public static string 끨() {
            string str;
            return (((str = ad[0x74]) != null) ? str : ae(0x74, 0xbd4, 2));
        }

        public static string 끓() {
            string str;
            return (((str = ad[0x75]) != null) ? str : ae(0x75, 0xbd6, 2));
        }

        public static string 뀓() {
            string str;
            // Last of three two-byte slices at 0xbd4, 0xbd6 and 0xbd8 (3028, 3030, 3032); the next
            // slot starts at 3034.
            return (((str = ad[0x76]) != null) ? str : ae(0x76, 0xbd8, 2));
        }

        public static string 끁() {
            string str;
            // From here on offsets are decimal. 3034 = 0xbd8 + 2, and this slice runs 148 bytes to
            // 3182, slot 120's offset.
            return (((str = ad[0x77]) != null) ? str : ae(0x77, 3034, 148));
        }

        public static string 뀞() {
            string str;
            return (((str = ad[120]) != null) ? str : ae(120, 3182, 57));
        }

        public static string 뀉() {
            string str;
            return (((str = ad[0x79]) != null) ? str : ae(0x79, 3239, 11));
        }

        public static string 꿾() {
            string str;
            return (((str = ad[0x7a]) != null) ? str : ae(0x7a, 3250, 41));
        }

        public static string 뀜() {
            string str;
            // One-byte slice at 3291 = 3250 + 41, directly after slot 0x7a.
            return (((str = ad[0x7b]) != null) ? str : ae(0x7b, 3291, 1));
        }

        public static string 끈() {
            string str;
            return (((str = ad[0x7c]) != null) ? str : ae(0x7c, 3292, 5));
        }

        public static string 끧() {
            string str;
            return (((str = ad[0x7d]) != null) ? str : ae(0x7d, 3297, 28));
        }

        public static string 끙() {
            string str;
            return (((str = ad[0x7e]) != null) ? str : ae(0x7e, 3325, 43));
        }

        public static string 뀙() {
            string str;
            return (((str = ad[0x7f]) != null) ? str : ae(0x7f, 3368, 6));
        }

        public static string 뀻꿹() {
            string str;
            // Accessor names now pair two of the earlier names, but the scheme is unchanged. Slot
            // 0x80 (128) starts at 3374 = 3368 + 6.
            return (((str = ad[0x80]) != null) ? str : ae(0x80, 3374, 42));
        }

        public static string 뀻뀻() {
            string str;
            return (((str = ad[0x81]) != null) ? str : ae(0x81, 3416, 43));
        }

        public static string 뀻끮() {
            string str;
            return (((str = ad[130]) != null) ? str : ae(130, 3459, 11));
        }

        public static string 뀻뀟() {
            string str;
            return (((str = ad[0x83]) != null) ? str : ae(0x83, 3470, 2));
        }

        public static string 뀻꿿() {
            string str;
            return (((str = ad[0x84]) != null) ? str : ae(0x84, 3472, 71));
        }

        public static string 뀻뀧() {
            string str;
            return (((str = ad[0x85]) != null) ? str : ae(0x85, 3543, 57));
        }

        public static string 뀻뀾() {
            string str;
            return (((str = ad[0x86]) != null) ? str : ae(0x86, 3600, 76));
        }

        public static string 뀻뀨() {
            string str;
            return (((str = ad[0x87]) != null) ? str : ae(0x87, 3676, 10));
        }

        public static string 뀻끥() {
            string str;
            // 3686 = 3676 + 10, and 3686 + 70 = 3756, slot 0x89's offset.
            return (((str = ad[0x88]) != null) ? str : ae(0x88, 3686, 70));
        }

        public static string 뀻뀭() {
            string str;
            return (((str = ad[0x89]) != null) ? str : ae(0x89, 3756, 61));
        }

        public static string 뀻뀂() {
            string str;
            return (((str = ad[0x8a]) != null) ? str : ae(0x8a, 3817, 76));
        }

        public static string 뀻뀌() {
            string str;
            return (((str = ad[0x8b]) != null) ? str : ae(0x8b, 3893, 12));
        }

        public static string 뀻끣() {
            string str;
            return (((str = ad[140]) != null) ? str : ae(140, 3905, 37));
        }

        public static string 뀻뀣() {
            string str;
            return (((str = ad[0x8d]) != null) ? str : ae(0x8d, 3942, 7));
        }

        public static string 뀻끆() {
            string str;
            return (((str = ad[0x8e]) != null) ? str : ae(0x8e, 3949, 2));
        }

        public static string 뀻뀤() {
            string str;
            return (((str = ad[0x8f]) != null) ? str : ae(0x8f, 3951, 74));
        }

        public static string 뀻끄() {
            string str;
            return (((str = ad[0x90]) != null) ? str : ae(0x90, 4025, 6));
        }

        public static string 뀻끞() {
            string str;
            // Three two-byte slices at 4031, 4033 and 4035 follow 4025 + 6 = 4031.
            return (((str = ad[0x91]) != null) ? str : ae(0x91, 4031, 2));
        }

        public static string 뀻끌() {
            string str;
            return (((str = ad[0x92]) != null) ? str : ae(0x92, 4033, 2));
        }

        public static string 뀻꿸() {
            string str;
            return (((str = ad[0x93]) != null) ? str : ae(0x93, 4035, 2));
        }

        public static string 뀻뀲() {
            string str;
            // Slot 0x94 starts at 4037 = 4035 + 2 and takes 117 bytes, ending at 4154.
            return (((str = ad[0x94]) != null) ? str : ae(0x94, 4037, 117));
        }

        public static string 뀻뀒() {
            string str;
            return (((str = ad[0x95]) != null) ? str : ae(0x95, 4154, 11));
        }

        public static string 뀻꿼() {
            string str;
            return (((str = ad[150]) != null) ? str : ae(150, 4165, 33));
        }

        public static string 뀻뀪() {
            string str;
            return (((str = ad[0x97]) != null) ? str : ae(0x97, 4198, 10));
        }

        public static string 뀻끅() {
            string str;
            return (((str = ad[0x98]) != null) ? str : ae(0x98, 4208, 33));
        }

        public static string 뀻끠() {
            string str;
            return (((str = ad[0x99]) != null) ? str : ae(0x99, 4241, 11));
        }

        public static string 뀻끯() {
            string str;
            return (((str = ad[0x9a]) != null) ? str : ae(0x9a, 4252, 33));
        }

        public static string 뀻뀆() {
            string str;
            return (((str = ad[0x9b]) != null) ? str : ae(0x9b, 4285, 32));
        }

        public static string 뀻끊() {
            string str;
            return (((str = ad[0x9c]) != null) ? str : ae(0x9c, 4317, 5));
        }

        public static string 뀻끛() {
            string str;
            return (((str = ad[0x9d]) != null) ? str : ae(0x9d, 4322, 28));
        }

        public static string 뀻뀝() {
            string str;
            return (((str = ad[0x9e]) != null) ? str : ae(0x9e, 4350, 46));
        }

        public static string 뀻뀿() {
            string str;
            return (((str = ad[0x9f]) != null) ? str : ae(0x9f, 4396, 32));
        }

        public static string 뀻뀦() {
            string str;
            return (((str = ad[160]) != null) ? str : ae(160, 4428, 12));
        }

        public static string 뀻뀯() {
            string str;
            return (((str = ad[0xa1]) != null) ? str : ae(0xa1, 4440, 6));
        }

        public static string 뀻끋() {
            string str;
            return (((str = ad[0xa2]) != null) ? str : ae(0xa2, 4446, 6));
        }

        public static string 뀻뀘() {
            string str;
            return (((str = ad[0xa3]) != null) ? str : ae(0xa3, 4452, 11));
        }

        public static string 뀻끃() {
            string str;
            return (((str = ad[0xa4]) != null) ? str : ae(0xa4, 4463, 75));
        }

        public static string 뀻끐() {
            string str;
            return (((str = ad[0xa5]) != null) ? str : ae(0xa5, 4538, 15));
        }

        public static string 뀻뀥() {
            string str;
            return (((str = ad[0xa6]) != null) ? str : ae(0xa6, 4553, 14));
        }

        public static string 뀻끉() {
            string str;
            return (((str = ad[0xa7]) != null) ? str : ae(0xa7, 4567, 15));
        }

        public static string 뀻뀚() {
            string str;
            return (((str = ad[0xa8]) != null) ? str : ae(0xa8, 4582, 9));
        }

        public static string 뀻뀏() {
            string str;
            return (((str = ad[0xa9]) != null) ? str : ae(0xa9, 4591, 31));
        }

        public static string 뀻끀() {
            string str;
            return (((str = ad[170]) != null) ? str : ae(170, 4622, 46));
        }

        public static string 뀻꿽() {
            string str;
            return (((str = ad[0xab]) != null) ? str : ae(0xab, 4668, 12));
        }

        public static string 뀻끱() {
            string str;
            return (((str = ad[0xac]) != null) ? str : ae(0xac, 4680, 58));
        }

        public static string 뀻끖() {
            string str;
            return (((str = ad[0xad]) != null) ? str : ae(0xad, 4738, 15));
        }

        public static string 뀻뀩() {
            string str;
            return (((str = ad[0xae]) != null) ? str : ae(0xae, 4753, 9));
        }

        public static string 뀻끍() {
            string str;
            return (((str = ad[0xaf]) != null) ? str : ae(0xaf, 4762, 8));
        }

        public static string 뀻끫() {
            string str;
            // One-byte slice at 4770 = 4762 + 8; slot 0xb1 follows at 4771.
            return (((str = ad[0xb0]) != null) ? str : ae(0xb0, 4770, 1));
        }

        public static string 뀻뀵() {
            string str;
            return (((str = ad[0xb1]) != null) ? str : ae(0xb1, 4771, 13));
        }

        public static string 뀻뀴() {
            string str;
            return (((str = ad[0xb2]) != null) ? str : ae(0xb2, 4784, 7));
        }

        public static string 뀻뀋() {
            string str;
            return (((str = ad[0xb3]) != null) ? str : ae(0xb3, 4791, 10));
        }

        public static string 뀻뀎() {
            string str;
            return (((str = ad[180]) != null) ? str : ae(180, 4801, 6));
        }

        public static string 뀻꿶() {
            string str;
            return (((str = ad[0xb5]) != null) ? str : ae(0xb5, 4807, 5));
        }

        public static string 뀻끘() {
            string str;
            return (((str = ad[0xb6]) != null) ? str : ae(0xb6, 4812, 15));
        }

        public static string 뀻뀺() {
            string str;
            return (((str = ad[0xb7]) != null) ? str : ae(0xb7, 4827, 26));
        }

        public static string 뀻뀷() {
            string str;
            return (((str = ad[0xb8]) != null) ? str : ae(0xb8, 4853, 29));
        }

        public static string 뀻끑() {
            string str;
            return (((str = ad[0xb9]) != null) ? str : ae(0xb9, 4882, 26));
        }

        public static string 뀻뀖() {
            string str;
            return (((str = ad[0xba]) != null) ? str : ae(0xba, 4908, 27));
        }

        public static string 뀻뀔() {
            string str;
            return (((str = ad[0xbb]) != null) ? str : ae(0xbb, 4935, 30));
        }

        public static string 뀻끜() {
            string str;
            return (((str = ad[0xbc]) != null) ? str : ae(0xbc, 4965, 29));
        }

        public static string 뀻뀰() {
            string str;
            // 4994 = 4965 + 29, and 4994 + 66 = 5060, where slot 190 starts.
            return (((str = ad[0xbd]) != null) ? str : ae(0xbd, 4994, 66));
        }

        public static string 뀻끴() {
            string str;
            return (((str = ad[190]) != null) ? str : ae(190, 5060, 26));
        }

        public static string 뀻끦() {
            string str;
            return (((str = ad[0xbf]) != null) ? str : ae(0xbf, 5086, 46));
        }

        public static string 뀻끎() {
            string str;
            return (((str = ad[0xc0]) != null) ? str : ae(0xc0, 5132, 35));
        }

        public static string 뀻뀸() {
            string str;
            return (((str = ad[0xc1]) != null) ? str : ae(0xc1, 5167, 8));
        }

        public static string 뀻끩() {
            string str;
            return (((str = ad[0xc2]) != null) ? str : ae(0xc2, 5175, 7));
        }

        public static string 뀻뀫() {
            string str;
            return (((str = ad[0xc3]) != null) ? str : ae(0xc3, 5182, 36));
        }

        public static string 뀻끂() {
            string str;
            return (((str = ad[0xc4]) != null) ? str : ae(0xc4, 5218, 46));
        }

        public static string 뀻끏() {
            string str;
            return (((str = ad[0xc5]) != null) ? str : ae(0xc5, 5264, 9));
        }

        public static string 뀻끤() {
            string str;
            return (((str = ad[0xc6]) != null) ? str : ae(0xc6, 5273, 66));
        }

        public static string 뀻뀃() {
            string str;
            return (((str = ad[0xc7]) != null) ? str : ae(0xc7, 5339, 37));
        }

        public static string 뀻뀄() {
            string str;
            // Slot 200 starts at 5376 = 5339 + 37 and takes 9 bytes, ending at 5385.
            return (((str = ad[200]) != null) ? str : ae(200, 5376, 9));
        }

        public static string 뀻뀕() {
            string str;
            return (((str = ad[0xc9]) != null) ? str : ae(0xc9, 5385, 7));
        }

        public static string 뀻뀁() {
            string str;
            return (((str = ad[0xca]) != null) ? str : ae(0xca, 5392, 10));
        }

        public static string 뀻꿷() {
            string str;
            return (((str = ad[0xcb]) != null) ? str : ae(0xcb, 5402, 7));
        }

        public static string 뀻뀡() {
            string str;
            return (((str = ad[0xcc]) != null) ? str : ae(0xcc, 5409, 13));
        }

        public static string 뀻뀠() {
            string str;
            return (((str = ad[0xcd]) != null) ? str : ae(0xcd, 5422, 66));
        }

        public static string 뀻뀊() {
            string str;
            return (((str = ad[0xce]) != null) ? str : ae(0xce, 5488, 49));
        }

        public static string 뀻뀇() {
            string str;
            return (((str = ad[0xcf]) != null) ? str : ae(0xcf, 5537, 37));
        }

        public static string 뀻뀹() {
            string str;
            return (((str = ad[0xd0]) != null) ? str : ae(0xd0, 5574, 10));
        }

        public static string 뀻뀅() {
            string str;
            return (((str = ad[0xd1]) != null) ? str : ae(0xd1, 5584, 9));
        }

        public static string 뀻뀢() {
            string str;
            // 5593 = 5584 + 9; this slice runs 36 bytes to 5629.
            return (((str = ad[210]) != null) ? str : ae(210, 5593, 36));
        }

        public static string 뀻끲() {
            string str;
            return (((str = ad[0xd3]) != null) ? str : ae(0xd3, 5629, 7));
        }

        public static string 뀻뀗() {
            string str;
            return (((str = ad[0xd4]) != null) ? str : ae(0xd4, 5636, 39));
        }

        public static string 뀻뀮() {
            string str;
            return (((str = ad[0xd5]) != null) ? str : ae(0xd5, 5675, 49));
        }

        public static string 뀻뀈() {
            string str;
            return (((str = ad[0xd6]) != null) ? str : ae(0xd6, 5724, 15));
        }

        public static string 뀻뀍() {
            string str;
            return (((str = ad[0xd7]) != null) ? str : ae(0xd7, 5739, 65));
        }

        public static string 뀻끝() {
            string str;
            return (((str = ad[0xd8]) != null) ? str : ae(0xd8, 5804, 38));
        }

        public static string 뀻꿻() {
            string str;
            return (((str = ad[0xd9]) != null) ? str : ae(0xd9, 5842, 20));
        }

        public static string 뀻끳() {
            string str;
            return (((str = ad[0xda]) != null) ? str : ae(0xda, 5862, 8));
        }

        public static string 뀻끟() {
            string str;
            return (((str = ad[0xdb]) != null) ? str : ae(0xdb, 5870, 43));
        }

        public static string 뀻뀑() {
            string str;
            return (((str = ad[220]) != null) ? str : ae(220, 5913, 30));
        }

        public static string 뀻끭() {
            string str;
            return (((str = ad[0xdd]) != null) ? str : ae(0xdd, 5943, 46));
        }

        public static string 뀻뀛() {
            string str;
            return (((str = ad[0xde]) != null) ? str : ae(0xde, 5989, 9));
        }

        public static string 뀻꿺() {
            string str;
            return (((str = ad[0xdf]) != null) ? str : ae(0xdf, 5998, 10));
        }

        public static string 뀻뀳() {
            string str;
            return (((str = ad[0xe0]) != null) ? str : ae(0xe0, 6008, 48));
        }

        public static string 뀻끇() {
            string str;
            return (((str = ad[0xe1]) != null) ? str : ae(0xe1, 6056, 16));
        }

        public static string 뀻끡() {
            string str;
            // Slot 0xe2 starts at 6072 = 6056 + 16 and runs 134 bytes, ending at 6206.
            return (((str = ad[0xe2]) != null) ? str : ae(0xe2, 6072, 134));
        }

        public static string 뀻뀀() {
            string str;
            return (((str = ad[0xe3]) != null) ? str : ae(0xe3, 6206, 44));
        }

        public static string 뀻끔() {
            string str;
            return (((str = ad[0xe4]) != null) ? str : ae(0xe4, 6250, 9));
        }

        public static string 뀻끢() {
            string str;
            return (((str = ad[0xe5]) != null) ? str : ae(0xe5, 6259, 71));
        }

        public static string 뀻뀼() {
            string str;
            return (((str = ad[230]) != null) ? str : ae(230, 6330, 44));
        }

        public static string 뀻뀱() {
            string str;
            return (((str = ad[0xe7]) != null) ? str : ae(0xe7, 6374, 14));
        }

        public static string 뀻뀬() {
            string str;
            return (((str = ad[0xe8]) != null) ? str : ae(0xe8, 6388, 33));
        }

        public static string 뀻뀶() {
            string str;
            return (((str = ad[0xe9]) != null) ? str : ae(0xe9, 6421, 26));
        }

        public static string 뀻끰() {
            string str;
            return (((str = ad[0xea]) != null) ? str : ae(0xea, 6447, 25));
        }

        public static string 뀻뀽() {
            string str;
            return (((str = ad[0xeb]) != null) ? str : ae(0xeb, 6472, 78));
        }

        public static string 뀻끬() {
            string str;
            return (((str = ad[0xec]) != null) ? str : ae(0xec, 6550, 6));
        }

        public static string 뀻끚() {
            string str;
            // 6556 = 6550 + 6, and 6556 + 88 = 6644, where slot 0xee begins.
            return (((str = ad[0xed]) != null) ? str : ae(0xed, 6556, 88));
        }

        public static string 뀻끒() {
            string str;
            return (((str = ad[0xee]) != null) ? str : ae(0xee, 6644, 10));
        }

        public static string 뀻끪() {
            string str;
            return (((str = ad[0xef]) != null) ? str : ae(0xef, 6654, 6));
        }

        public static string 뀻뀐() {
            string str;
            return (((str = ad[240]) != null) ? str : ae(240, 6660, 19));
        }

        public static string 뀻끕() {
            string str;
            return (((str = ad[0xf1]) != null) ? str : ae(0xf1, 6679, 54));
        }

        public static string 뀻끵() {
            string str;
            return (((str = ad[0xf2]) != null) ? str : ae(0xf2, 6733, 44));
        }

        public static string 뀻끗() {
            string str;
            return (((str = ad[0xf3]) != null) ? str : ae(0xf3, 6777, 48));
        }

        public static string 뀻끨() {
            string str;
            return (((str = ad[0xf4]) != null) ? str : ae(0xf4, 6825, 36));
        }

        public static string 뀻끓() {
            string str;
            return (((str = ad[0xf5]) != null) ? str : ae(0xf5, 6861, 35));
        }

        public static string 뀻뀓() {
            string str;
            return (((str = ad[0xf6]) != null) ? str : ae(0xf6, 6896, 43));
        }

        public static string 뀻끁() {
            string str;
            return (((str = ad[0xf7]) != null) ? str : ae(0xf7, 6939, 6));
        }

        public static string 뀻뀞() {
            string str;
            return (((str = ad[0xf8]) != null) ? str : ae(0xf8, 6945, 6));
        }

        public static string 뀻뀉() {
            string str;
            // Slot 0xf9 starts at 6951 = 6945 + 6 and takes 75 bytes, ending at 7026.
            return (((str = ad[0xf9]) != null) ? str : ae(0xf9, 6951, 75));
        }

        public static string 뀻꿾() {
            string str;
            return (((str = ad[250]) != null) ? str : ae(250, 7026, 73));
        }

        public static string 뀻뀜() {
            string str;
            return (((str = ad[0xfb]) != null) ? str : ae(0xfb, 7099, 69));
        }

        public static string 뀻끈() {
            string str;
            return (((str = ad[0xfc]) != null) ? str : ae(0xfc, 7168, 46));
        }

        public static string 뀻끧() {
            string str;
            return (((str = ad[0xfd]) != null) ? str : ae(0xfd, 7214, 52));
        }

        public static string 뀻끙() {
            string str;
            return (((str = ad[0xfe]) != null) ? str : ae(0xfe, 7266, 36));
        }

        public static string 뀻뀙() {
            string str;
            // Slot 0xff (255) starts at 7302 = 7266 + 36 and runs 42 bytes to 7344. A byte-sized
            // index is not a limit here, since the slots are plain ints.
            return (((str = ad[0xff]) != null) ? str : ae(0xff, 7302, 42));
        }

        public static string 끮꿹() {
            string str;
            // Slot 0x100 (256), the first past 255, starts at 7344 and takes 66 bytes, ending at
            // 7410.
            return (((str = ad[0x100]) != null) ? str : ae(0x100, 7344, 66));
        }

        public static string 끮뀻() {
            string str;
            return (((str = ad[0x101]) != null) ? str : ae(0x101, 7410, 10));
        }

        public static string 끮끮() {
            string str;
            return (((str = ad[0x102]) != null) ? str : ae(0x102, 7420, 56));
        }

        public static string 끮뀟() {
            string str;
            return (((str = ad[0x103]) != null) ? str : ae(0x103, 7476, 53));
        }

        public static string 끮꿿() {
            string str;
            return (((str = ad[260]) != null) ? str : ae(260, 7529, 39));
        }

        public static string 끮뀧() {
            string str;
            return (((str = ad[0x105]) != null) ? str : ae(0x105, 7568, 35));
        }

        public static string 끮뀾() {
            string str;
            return (((str = ad[0x106]) != null) ? str : ae(0x106, 7603, 29));
        }

        public static string 끮뀨() {
            string str;
            return (((str = ad[0x107]) != null) ? str : ae(0x107, 7632, 37));
        }

        public static string 끮끥() {
            string str;
            return (((str = ad[0x108]) != null) ? str : ae(0x108, 7669, 45));
        }

        public static string 끮뀭() {
            string str;
            return (((str = ad[0x109]) != null) ? str : ae(0x109, 7714, 42));
        }

        public static string 끮뀂() {
            string str;
            return (((str = ad[0x10a]) != null) ? str : ae(0x10a, 7756, 42));
        }

        public static string 끮뀌() {
            string str;
            return (((str = ad[0x10b]) != null) ? str : ae(0x10b, 7798, 50));
        }

        public static string 끮끣() {
            string str;
            return (((str = ad[0x10c]) != null) ? str : ae(0x10c, 7848, 6));
        }

        public static string 끮뀣() {
            string str;
            return (((str = ad[0x10d]) != null) ? str : ae(0x10d, 7854, 55));
        }

        public static string 끮끆() {
            string str;
            return (((str = ad[270]) != null) ? str : ae(270, 7909, 43));
        }

        public static string 끮뀤() {
            string str;
            return (((str = ad[0x10f]) != null) ? str : ae(0x10f, 7952, 43));
        }

        public static string 끮끄() {
            string str;
            return (((str = ad[0x110]) != null) ? str : ae(0x110, 7995, 70));
        }

        public static string 끮끞() {
            string str;
            return (((str = ad[0x111]) != null) ? str : ae(0x111, 8065, 68));
        }

        public static string 끮끌() {
            string str;
            return (((str = ad[0x112]) != null) ? str : ae(0x112, 8133, 64));
        }

        public static string 끮꿸() {
            string str;
            return (((str = ad[0x113]) != null) ? str : ae(0x113, 8197, 49));
        }

        public static string 끮뀲() {
            string str;
            return (((str = ad[0x114]) != null) ? str : ae(0x114, 8246, 60));
        }

        public static string 끮뀒() {
            string str;
            return (((str = ad[0x115]) != null) ? str : ae(0x115, 8306, 6));
        }

        public static string 끮꿼() {
            string str;
            return (((str = ad[0x116]) != null) ? str : ae(0x116, 8312, 42));
        }

        public static string 끮뀪() {
            string str;
            return (((str = ad[0x117]) != null) ? str : ae(0x117, 8354, 44));
        }

        public static string 끮끅() {
            string str;
            return (((str = ad[280]) != null) ? str : ae(280, 8398, 43));
        }

        public static string 끮끠() {
            string str;
            return (((str = ad[0x119]) != null) ? str : ae(0x119, 8441, 49));
        }

        public static string 끮끯() {
            string str;
            // 8490 = 8441 + 49, and this slice runs 83 bytes to 8573.
            return (((str = ad[0x11a]) != null) ? str : ae(0x11a, 8490, 83));
        }

        public static string 끮뀆() {
            string str;
            return (((str = ad[0x11b]) != null) ? str : ae(0x11b, 8573, 39));
        }

        public static string 끮끊() {
            string str;
            return (((str = ad[0x11c]) != null) ? str : ae(0x11c, 8612, 45));
        }

        public static string 끮끛() {
            string str;
            return (((str = ad[0x11d]) != null) ? str : ae(0x11d, 8657, 36));
        }

        public static string 끮뀝() {
            string str;
            return (((str = ad[0x11e]) != null) ? str : ae(0x11e, 8693, 46));
        }

        public static string 끮뀿() {
            string str;
            return (((str = ad[0x11f]) != null) ? str : ae(0x11f, 8739, 10));
        }

        public static string 끮뀦() {
            string str;
            return (((str = ad[0x120]) != null) ? str : ae(0x120, 8749, 69));
        }

        public static string 끮뀯() {
            string str;
            return (((str = ad[0x121]) != null) ? str : ae(0x121, 8818, 65));
        }

        public static string 끮끋() {
            string str;
            // Slot 290 starts at 8883 = 8818 + 65 and runs 117 bytes, ending at 9000.
            return (((str = ad[290]) != null) ? str : ae(290, 8883, 117));
        }

        public static string 끮뀘() {
            string str;
            return (((str = ad[0x123]) != null) ? str : ae(0x123, 9000, 60));
        }

        public static string 끮끃() {
            string str;
            return (((str = ad[0x124]) != null) ? str : ae(0x124, 9060, 57));
        }

        public static string 끮끐() {
            string str;
            return (((str = ad[0x125]) != null) ? str : ae(0x125, 9117, 48));
        }

        public static string 끮뀥() {
            string str;
            return (((str = ad[0x126]) != null) ? str : ae(0x126, 9165, 10));
        }

        public static string 끮끉() {
            string str;
            // At 282 bytes, 9175 + 282 = 9457, the start of slot 0x128, this is the longest single
            // slice read here.
            return (((str = ad[0x127]) != null) ? str : ae(0x127, 9175, 282));
        }

        public static string 끮뀚() {
            string str;
            return (((str = ad[0x128]) != null) ? str : ae(0x128, 9457, 68));
        }

        public static string 끮뀏() {
            string str;
            return (((str = ad[0x129]) != null) ? str : ae(0x129, 9525, 33));
        }

        public static string 끮끀() {
            string str;
            return (((str = ad[0x12a]) != null) ? str : ae(0x12a, 9558, 39));
        }

        public static string 끮꿽() {
            string str;
            return (((str = ad[0x12b]) != null) ? str : ae(0x12b, 9597, 70));
        }

        public static string 끮끱() {
            string str;
            return (((str = ad[300]) != null) ? str : ae(300, 9667, 57));
        }

        public static string 끮끖() {
            string str;
            return (((str = ad[0x12d]) != null) ? str : ae(0x12d, 9724, 53));
        }

        public static string 끮뀩() {
            string str;
            return (((str = ad[0x12e]) != null) ? str : ae(0x12e, 9777, 18));
        }

        public static string 끮끍() {
            string str;
            return (((str = ad[0x12f]) != null) ? str : ae(0x12f, 9795, 6));
        }

        public static string 끮끫() {
            string str;
            return (((str = ad[0x130]) != null) ? str : ae(0x130, 9801, 40));
        }

        public static string 끮뀵() {
            string str;
            return (((str = ad[0x131]) != null) ? str : ae(0x131, 9841, 10));
        }

        public static string 끮뀴() {
            string str;
            return (((str = ad[0x132]) != null) ? str : ae(0x132, 9851, 10));
        }

        public static string 끮뀋() {
            string str;
            // One-byte slice at 9861 = 9851 + 10.
            return (((str = ad[0x133]) != null) ? str : ae(0x133, 9861, 1));
        }

        public static string 끮뀎() {
            string str;
            return (((str = ad[0x134]) != null) ? str : ae(0x134, 9862, 12));
        }

        public static string 끮꿶() {
            string str;
            return (((str = ad[0x135]) != null) ? str : ae(0x135, 9874, 10));
        }

        public static string 끮끘() {
            string str;
            return (((str = ad[310]) != null) ? str : ae(310, 9884, 9));
        }

        public static string 끮뀺() {
            string str;
            return (((str = ad[0x137]) != null) ? str : ae(0x137, 9893, 51));
        }

        public static string 끮뀷() {
            string str;
            return (((str = ad[0x138]) != null) ? str : ae(0x138, 9944, 3));
        }

        public static string 끮끑() {
            string str;
            return (((str = ad[0x139]) != null) ? str : ae(0x139, 9947, 6));
        }

        public static string 끮뀖() {
            string str;
            return (((str = ad[0x13a]) != null) ? str : ae(0x13a, 9953, 6));
        }

        public static string 끮뀔() {
            string str;
            return (((str = ad[0x13b]) != null) ? str : ae(0x13b, 9959, 12));
        }

        public static string 끮끜() {
            string str;
            return (((str = ad[0x13c]) != null) ? str : ae(0x13c, 9971, 6));
        }

        public static string 끮뀰() {
            string str;
            return (((str = ad[0x13d]) != null) ? str : ae(0x13d, 9977, 6));
        }

        public static string 끮끴() {
            string str;
            return (((str = ad[0x13e]) != null) ? str : ae(0x13e, 9983, 4));
        }

        public static string 끮끦() {
            string str;
            return (((str = ad[0x13f]) != null) ? str : ae(0x13f, 9987, 3));
        }

        public static string 끮끎() {
            string str;
            // Two-byte slice at 9990 = 9987 + 3, followed by a six-byte slice at 9992.
            return (((str = ad[320]) != null) ? str : ae(320, 9990, 2));
        }

        public static string 끮뀸() {
            string str;
            return (((str = ad[0x141]) != null) ? str : ae(0x141, 9992, 6));
        }

        public static string 끮끩() {
            string str;
            return (((str = ad[0x142]) != null) ? str : ae(0x142, 9998, 1));
        }

        public static string 끮뀫() {
            string str;
            // One-byte slices at 9998 and 9999; slot 0x144 then starts at 10000.
            return (((str = ad[0x143]) != null) ? str : ae(0x143, 9999, 1));
        }

        public static string 끮끂() {
            string str;
            return (((str = ad[0x144]) != null) ? str : ae(0x144, 10000, 6));
        }

        public static string 끮끏() {
            string str;
            return (((str = ad[0x145]) != null) ? str : ae(0x145, 10006, 32));
        }

        public static string 끮끤() {
            string str;
            return (((str = ad[0x146]) != null) ? str : ae(0x146, 10038, 8));
        }

        public static string 끮뀃() {
            string str;
            return (((str = ad[0x147]) != null) ? str : ae(0x147, 10046, 76));
        }

        public static string 끮뀄() {
            string str;
            return (((str = ad[0x148]) != null) ? str : ae(0x148, 10122, 12));
        }

        public static string 끮뀕() {
            string str;
            return (((str = ad[0x149]) != null) ? str : ae(0x149, 10134, 6));
        }

        public static string 끮뀁() {
            string str;
            return (((str = ad[330]) != null) ? str : ae(330, 10140, 37));
        }

        public static string 끮꿷() {
            string str;
            return (((str = ad[0x14b]) != null) ? str : ae(0x14b, 10177, 32));
        }

        public static string 끮뀡() {
            string str;
            return (((str = ad[0x14c]) != null) ? str : ae(0x14c, 10209, 30));
        }

        public static string 끮뀠() {
            string str;
            return (((str = ad[0x14d]) != null) ? str : ae(0x14d, 10239, 19));
        }

        public static string 끮뀊() {
            string str;
            return (((str = ad[0x14e]) != null) ? str : ae(0x14e, 10258, 30));
        }

        public static string 끮뀇() {
            string str;
            return (((str = ad[0x14f]) != null) ? str : ae(0x14f, 10288, 28));
        }

        public static string 끮뀹() {
            string str;
            // 10316 = 10288 + 28, and 10316 + 30 = 10346, slot 0x151's offset.
            return (((str = ad[0x150]) != null) ? str : ae(0x150, 10316, 30));
        }

        public static string 끮뀅() {
            string str;
            return (((str = ad[0x151]) != null) ? str : ae(0x151, 10346, 32));
        }

        public static string 끮뀢() {
            string str;
            return (((str = ad[0x152]) != null) ? str : ae(0x152, 10378, 29));
        }

        public static string 끮끲() {
            string str;
            return (((str = ad[0x153]) != null) ? str : ae(0x153, 10407, 31));
        }

        public static string 끮뀗() {
            string str;
            return (((str = ad[0x154]) != null) ? str : ae(0x154, 10438, 38));
        }

        public static string 끮뀮() {
            string str;
            return (((str = ad[0x155]) != null) ? str : ae(0x155, 10476, 34));
        }

        public static string 끮뀈() {
            string str;
            return (((str = ad[0x156]) != null) ? str : ae(0x156, 10510, 40));
        }

        public static string 끮뀍() {
            string str;
            return (((str = ad[0x157]) != null) ? str : ae(0x157, 10550, 27));
        }

        public static string 끮끝() {
            string str;
            // The highest slot, 0x158 (344), starts at 10577 = 10550 + 27 and reads 12 bytes.
            // 10577 + 12 = 10589, so ad needs at least 345 entries and ac at least 10589 bytes for
            // every accessor to succeed.
            return (((str = ad[0x158]) != null) ? str : ae(0x158, 10577, 12));
        }
    }
}
