Namespace App.Strings
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
Partial Friend Class StringTable
    ''' <summary>
    ''' Holds the UTF-8 bytes of every entry, laid end to end with no separators or length prefixes.
    ''' Each getter carries its own offset and byte count. The block must be assigned before the
    ''' first getter runs, because reading it while it is Nothing throws NullReferenceException. It
    ''' must be at least 3726 bytes long, which is where the last entry ends (offset 3687 plus 39
    ''' bytes); bytes after that are never read. Because the entries touch, changing the length of
    ''' one entry shifts every later entry, and every later getter's offset literal has to move by
    ''' the same amount.
    ''' </summary>
    Friend Shared _encodedBytes() As Byte
    ''' <summary>
    ''' One slot per getter: slot n belongs to GetStringn and to no other method. A slot holds
    ''' Nothing until the first call decodes its entry. The array must exist before any getter runs
    ''' and must have at least 376 slots (indices 0 to 375). A shorter array makes the higher
    ''' getters throw IndexOutOfRangeException on the cache read, before any decoding happens. Since
    ''' the field is Friend, other code in the assembly can overwrite a slot, and the getter then
    ''' returns that value instead of decoding. Setting a slot back to Nothing makes the next call
    ''' decode again.
    ''' </summary>
    Friend Shared Cache() As String
    ''' <summary>
    ''' Decodes one entry and stores it in its slot. index, offset and length must all belong to the
    ''' same entry. They arrive as literals from the getter, and nothing here checks that they
    ''' match. The value returned is the same instance that was stored, so the first caller and
    ''' later callers get the same string object, unless another call overwrote the slot in between.
    ''' </summary>
    Private Shared Function DecodeAndCache(index As Integer, offset As Integer, length As Integer) As String
        ' length counts bytes, not characters. A 14-byte slice decodes to 14 characters only when
        ' every byte is below 0x80, and to fewer when the slice holds multi-byte sequences.
        ' Encoding.UTF8 replaces malformed bytes with U+FFFD instead of throwing. A slice whose
        ' start or end cuts through a multi-byte character therefore still returns a string, with
        ' replacement characters at the cut. If offset or length is negative, or offset plus
        ' length runs past the end of the block, this call throws ArgumentOutOfRangeException. The
        ' store below is then never reached, the slot stays Nothing, and the next call tries
        ' again.
        Dim value As String = System.Text.Encoding.UTF8.GetString(_encodedBytes, offset, length)
        ' The store runs only after decoding succeeded, so a slot never holds a partial result.
        ' There is no lock: two threads that both find the slot empty will both decode and both
        ' store. Each gets a string with the same characters, but the two instances may differ,
        ' and whichever store lands last is what later calls see. Code that compares these strings
        ' by reference rather than by value can therefore see two different objects for the same
        ' entry.
        Cache(index) = value
        ' Any exception from the decode passes straight to the getter's caller; nothing here
        ' catches it or substitutes a default.
        Return value
    End Function
    ''' <summary>
    ''' Every getter follows the same pattern: return the kept text if its slot is filled, otherwise
    ''' decode the entry's bytes once and keep them. Each entry's offset equals the previous entry's
    ''' offset plus the previous length, so the table can be checked by adding. For example, 0 + 14
    ''' = 14 for GetString1, 14 + 13 = 27 for GetString2, and 27 + 10 = 37 for GetString3. Inserting
    ''' an entry in the middle means giving it its own slot and shifting the offsets of everything
    ''' after it.
    ''' </summary>
    Public Shared Function GetString0() As String
        ' If evaluates its second argument only when the first is Nothing. DecodeAndCache
        ' therefore runs only on the first call, or again after a failed decode or a cleared slot.
        ' The test is for Nothing only, not for an empty string, so a kept empty string counts as
        ' filled.
        Return If(Cache(0), DecodeAndCache(0, 0, 14))
    End Function
    ''' <summary>
    ''' The slot 1 entry spans bytes 14 up to but not including 27. Slot index, offset and length
    ''' are three separate literals in one call, so editing an entry means checking all three on
    ''' that single line. For example, a call with index 1 but offset 27 would fill slot 1 with
    ''' GetString2's bytes, and every later call to GetString1 would return that text straight from
    ''' the cache.
    ''' </summary>
    Public Shared Function GetString1() As String
        ' Offset 14 is where the 14 bytes of GetString0 end. If either literal changes without the
        ' other, the two entries either share bytes or leave bytes between them unread, and the
        ' affected text comes out with extra or missing characters.
        Return If(Cache(1), DecodeAndCache(1, 14, 13))
    End Function
    Public Shared Function GetString2() As String
        ' The slice runs from 27 to 37. Reading it never touches slot 0 or slot 1, so GetString2
        ' can be the first getter ever called. No entry depends on an earlier one having been
        ' decoded, only on the byte block and the cache array existing.
        Return If(Cache(2), DecodeAndCache(2, 27, 10))
    End Function
    Public Shared Function GetString3() As String
        ' 37 + 8 = 45, the offset of GetString4. Each getter checks only its own slice. A block
        ' shorter than 45 bytes would therefore make this call throw ArgumentOutOfRangeException
        ' while GetString0 to GetString2 still decode normally.
        Return If(Cache(3), DecodeAndCache(3, 37, 8))
    End Function
    Public Shared Function GetString4() As String
        ' A 19-byte slice from 45 to 64. It yields 19 characters only if every byte is below 0x80,
        ' and each two-byte UTF-8 sequence inside it lowers the count by one. The Length of the
        ' returned string therefore cannot be used to check this literal.
        Return If(Cache(4), DecodeAndCache(4, 45, 19))
    End Function
    Public Shared Function GetString5() As String
        ' Offset 64 is 45 + 19 from GetString4. Lengthening GetString4 to 20 bytes would move this
        ' offset to 65, and every later offset up by one as well, all the way to GetString375.
        Return If(Cache(5), DecodeAndCache(5, 64, 9))
    End Function
    Public Shared Function GetString6() As String
        ' Starts at 73 = 64 + 9 and has the same 9-byte length as GetString5. The two slices sit
        ' next to each other and share no bytes, so they can hold different text.
        Return If(Cache(6), DecodeAndCache(6, 73, 9))
    End Function
    Public Shared Function GetString7() As String
        Return If(Cache(7), DecodeAndCache(7, 82, 7))
    End Function
    Public Shared Function GetString8() As String
        ' A zero-byte entry. UTF8.GetString with a count of zero returns an empty string, which is
        ' not Nothing, so it is kept and later calls return it without decoding. Offset 89 passes
        ' the range check even though no byte is read, because a zero count only needs the offset
        ' to lie within the block.
        Return If(Cache(8), DecodeAndCache(8, 89, 0))
    End Function
    Public Shared Function GetString9() As String
        ' This entry starts at 89, the same offset as GetString8, because the zero-length entry
        ' before it takes up no bytes (89 + 0 = 89). It ends at 92, where GetString10 begins.
        Return If(Cache(9), DecodeAndCache(9, 89, 3))
    End Function
    Public Shared Function GetString10() As String
        ' Continues from GetString9, not from GetString8: 89 + 3 = 92, and 92 + 10 = 102 is where
        ' GetString11 begins.
        Return If(Cache(10), DecodeAndCache(10, 92, 10))
    End Function
    Public Shared Function GetString11() As String
        ' Covers bytes 102 to 109. The next entry is the single byte at 110, and 110 + 1 = 111 is
        ' the offset of GetString13.
        Return If(Cache(11), DecodeAndCache(11, 102, 8))
    End Function
    Public Shared Function GetString12() As String
        ' A one-byte entry decodes to a single ordinary character only when that byte is below
        ' 0x80. A lone lead byte or continuation byte decodes to U+FFFD instead. The same holds
        ' for every other one-byte entry in the table.
        Return If(Cache(12), DecodeAndCache(12, 110, 1))
    End Function
    Public Shared Function GetString13() As String
        ' Starts one past GetString12's single byte and runs 13 bytes to 124. A multi-byte
        ' character split between 110 and 111 would show as U+FFFD in both getters, because each
        ' one decodes its slice on its own.
        Return If(Cache(13), DecodeAndCache(13, 111, 13))
    End Function
    Public Shared Function GetString14() As String
        ' A 25-byte slice from 124 to 149. Only the first call reads the bytes; later calls read
        ' slot 14 alone. Replacing _encodedBytes afterwards therefore does not change what this
        ' getter returns until slot 14 is set back to Nothing.
        Return If(Cache(14), DecodeAndCache(14, 124, 25))
    End Function
    Public Shared Function GetString15() As String
        ' 124 + 25 = 149. This 12-byte entry ends at 161, where the 15-byte GetString16 starts.
        Return If(Cache(15), DecodeAndCache(15, 149, 12))
    End Function
    Public Shared Function GetString16() As String
        ' 176 = 161 + 15. However the 15 bytes are arranged, they decode to no more than 15
        ' characters, because no UTF-8 sequence yields more UTF-16 characters than it has bytes.
        Return If(Cache(16), DecodeAndCache(16, 161, 15))
    End Function
    Public Shared Function GetString17() As String
        Return If(Cache(17), DecodeAndCache(17, 176, 13))
    End Function
    Public Shared Function GetString18() As String
        ' 189 comes from 176 + 13, the end of GetString17, and 189 + 12 = 201 is passed on to
        ' GetString19.
        Return If(Cache(18), DecodeAndCache(18, 189, 12))
    End Function
    Public Shared Function GetString19() As String
        Return If(Cache(19), DecodeAndCache(19, 201, 13))
    End Function
    Public Shared Function GetString20() As String
        ' Ten bytes from 214. 214 + 10 = 224, where the 25-byte GetString21 starts.
        Return If(Cache(20), DecodeAndCache(20, 214, 10))
    End Function
    Public Shared Function GetString21() As String
        Return If(Cache(21), DecodeAndCache(21, 224, 25))
    End Function
    Public Shared Function GetString22() As String
        ' One of three 43-byte entries, together with GetString28 and GetString369. Equal lengths
        ' say nothing about equal content, because each reads its own offset: 249 here, 352 and
        ' 3519 for the other two.
        Return If(Cache(22), DecodeAndCache(22, 249, 43))
    End Function
    Public Shared Function GetString23() As String
        Return If(Cache(23), DecodeAndCache(23, 292, 10))
    End Function
    Public Shared Function GetString24() As String
        ' 292 + 10 = 302 is where GetString23 ends and this entry starts; it reaches 314.
        Return If(Cache(24), DecodeAndCache(24, 302, 12))
    End Function
    Public Shared Function GetString25() As String
        Return If(Cache(25), DecodeAndCache(25, 314, 10))
    End Function
    Public Shared Function GetString26() As String
        Return If(Cache(26), DecodeAndCache(26, 324, 18))
    End Function
    Public Shared Function GetString27() As String
        ' 342 + 10 = 352, the offset of the 43-byte GetString28.
        Return If(Cache(27), DecodeAndCache(27, 342, 10))
    End Function
    Public Shared Function GetString28() As String
        ' Runs from 352 to 395. A block shorter than 395 bytes would still serve every getter up
        ' to GetString27, but would make this one and any later getter whose slice passes the end
        ' throw.
        Return If(Cache(28), DecodeAndCache(28, 352, 43))
    End Function
    Public Shared Function GetString29() As String
        Return If(Cache(29), DecodeAndCache(29, 395, 7))
    End Function
    Public Shared Function GetString30() As String
        ' Fifteen bytes from 402, which is 395 + 7 after GetString29; the entry ends at 417.
        Return If(Cache(30), DecodeAndCache(30, 402, 15))
    End Function
    Public Shared Function GetString31() As String
        Return If(Cache(31), DecodeAndCache(31, 417, 8))
    End Function
    Public Shared Function GetString32() As String
        ' A 32-byte slice from 425 to 457, where GetString33's 18 bytes begin.
        Return If(Cache(32), DecodeAndCache(32, 425, 32))
    End Function
    Public Shared Function GetString33() As String
        Return If(Cache(33), DecodeAndCache(33, 457, 18))
    End Function
    Public Shared Function GetString34() As String
        ' 475 + 15 = 490 gives GetString35 its offset.
        Return If(Cache(34), DecodeAndCache(34, 475, 15))
    End Function
    Public Shared Function GetString35() As String
        Return If(Cache(35), DecodeAndCache(35, 490, 8))
    End Function
    ''' <summary>
    ''' GetString36 to GetString44 alternate between 7 and 9 bytes, starting at 498. The offsets
    ''' therefore climb by 16 every two entries: 498, 514, 530, 546, 562. Changing one length in the
    ''' run breaks that spacing for every entry after it.
    ''' </summary>
    Public Shared Function GetString36() As String
        Return If(Cache(36), DecodeAndCache(36, 498, 7))
    End Function
    Public Shared Function GetString37() As String
        Return If(Cache(37), DecodeAndCache(37, 505, 9))
    End Function
    Public Shared Function GetString38() As String
        Return If(Cache(38), DecodeAndCache(38, 514, 7))
    End Function
    Public Shared Function GetString39() As String
        Return If(Cache(39), DecodeAndCache(39, 521, 9))
    End Function
    Public Shared Function GetString40() As String
        Return If(Cache(40), DecodeAndCache(40, 530, 7))
    End Function
    Public Shared Function GetString41() As String
        Return If(Cache(41), DecodeAndCache(41, 537, 9))
    End Function
    Public Shared Function GetString42() As String
        Return If(Cache(42), DecodeAndCache(42, 546, 7))
    End Function
    Public Shared Function GetString43() As String
        Return If(Cache(43), DecodeAndCache(43, 553, 9))
    End Function
    Public Shared Function GetString44() As String
        ' The last entry of the 7/9 run: 562 + 7 = 569, where GetString45 starts with 8 bytes.
        Return If(Cache(44), DecodeAndCache(44, 562, 7))
    End Function
    Public Shared Function GetString45() As String
        Return If(Cache(45), DecodeAndCache(45, 569, 8))
    End Function
    Public Shared Function GetString46() As String
        ' Thirteen bytes from 577. 577 + 13 = 590 is the single byte read by GetString47.
        Return If(Cache(46), DecodeAndCache(46, 577, 13))
    End Function
    Public Shared Function GetString47() As String
        Return If(Cache(47), DecodeAndCache(47, 590, 1))
    End Function
    Public Shared Function GetString48() As String
        ' Starts at 591, one past GetString47's single byte at 590, and ends at 600.
        Return If(Cache(48), DecodeAndCache(48, 591, 9))
    End Function
    Public Shared Function GetString49() As String
        Return If(Cache(49), DecodeAndCache(49, 600, 9))
    End Function
    ''' <summary>
    ''' GetString50 to GetString58 take 6, 5, 6, 3, 6, 4, 9, 3 and 4 bytes, so their offsets move in
    ''' small steps: 609, 615, 620, 626, 629, 635, 639, 648, 651. The stretch ends at 655.
    ''' </summary>
    Public Shared Function GetString50() As String
        Return If(Cache(50), DecodeAndCache(50, 609, 6))
    End Function
    Public Shared Function GetString51() As String
        Return If(Cache(51), DecodeAndCache(51, 615, 5))
    End Function
    Public Shared Function GetString52() As String
        Return If(Cache(52), DecodeAndCache(52, 620, 6))
    End Function
    Public Shared Function GetString53() As String
        Return If(Cache(53), DecodeAndCache(53, 626, 3))
    End Function
    Public Shared Function GetString54() As String
        Return If(Cache(54), DecodeAndCache(54, 629, 6))
    End Function
    Public Shared Function GetString55() As String
        Return If(Cache(55), DecodeAndCache(55, 635, 4))
    End Function
    Public Shared Function GetString56() As String
        Return If(Cache(56), DecodeAndCache(56, 639, 9))
    End Function
    Public Shared Function GetString57() As String
        Return If(Cache(57), DecodeAndCache(57, 648, 3))
    End Function
    Public Shared Function GetString58() As String
        Return If(Cache(58), DecodeAndCache(58, 651, 4))
    End Function
    Public Shared Function GetString59() As String
        Return If(Cache(59), DecodeAndCache(59, 655, 9))
    End Function
    ''' <summary>
    ''' GetString59 to GetString61 are three 9-byte entries in a row, at 655, 664 and 673. Together
    ''' they end at 682.
    ''' </summary>
    Public Shared Function GetString60() As String
        Return If(Cache(60), DecodeAndCache(60, 664, 9))
    End Function
    Public Shared Function GetString61() As String
        Return If(Cache(61), DecodeAndCache(61, 673, 9))
    End Function
    Public Shared Function GetString62() As String
        Return If(Cache(62), DecodeAndCache(62, 682, 8))
    End Function
    Public Shared Function GetString63() As String
        ' 690 is 682 + 8 from GetString62, and this entry's 5 bytes end at 695.
        Return If(Cache(63), DecodeAndCache(63, 690, 5))
    End Function
    Public Shared Function GetString64() As String
        Return If(Cache(64), DecodeAndCache(64, 695, 8))
    End Function
    Public Shared Function GetString65() As String
        Return If(Cache(65), DecodeAndCache(65, 703, 6))
    End Function
    Public Shared Function GetString66() As String
        Return If(Cache(66), DecodeAndCache(66, 709, 12))
    End Function
    Public Shared Function GetString67() As String
        ' Sixteen bytes from 721 to 737, followed directly by GetString68's single byte at 737.
        Return If(Cache(67), DecodeAndCache(67, 721, 16))
    End Function
    Public Shared Function GetString68() As String
        Return If(Cache(68), DecodeAndCache(68, 737, 1))
    End Function
    Public Shared Function GetString69() As String
        ' Eleven bytes starting at 738, which is 737 + 1 after the one-byte GetString68.
        Return If(Cache(69), DecodeAndCache(69, 738, 11))
    End Function
    Public Shared Function GetString70() As String
        Return If(Cache(70), DecodeAndCache(70, 749, 7))
    End Function
    Public Shared Function GetString71() As String
        Return If(Cache(71), DecodeAndCache(71, 756, 7))
    End Function
    Public Shared Function GetString72() As String
        ' Thirty bytes from 763. 763 + 30 = 793 is the offset of the 4-byte GetString73.
        Return If(Cache(72), DecodeAndCache(72, 763, 30))
    End Function
    Public Shared Function GetString73() As String
        Return If(Cache(73), DecodeAndCache(73, 793, 4))
    End Function
    Public Shared Function GetString74() As String
        Return If(Cache(74), DecodeAndCache(74, 797, 8))
    End Function
    Public Shared Function GetString75() As String
        ' 805 = 797 + 8 from GetString74, and ten bytes carry this entry to 815.
        Return If(Cache(75), DecodeAndCache(75, 805, 10))
    End Function
    Public Shared Function GetString76() As String
        Return If(Cache(76), DecodeAndCache(76, 815, 11))
    End Function
    Public Shared Function GetString77() As String
        Return If(Cache(77), DecodeAndCache(77, 826, 9))
    End Function
    Public Shared Function GetString78() As String
        Return If(Cache(78), DecodeAndCache(78, 835, 18))
    End Function
    Public Shared Function GetString79() As String
        ' Forty bytes, from 853 to 893. GetString185 has the same length but starts at 1635, so
        ' the two decode independently and use different slots.
        Return If(Cache(79), DecodeAndCache(79, 853, 40))
    End Function
    Public Shared Function GetString80() As String
        Return If(Cache(80), DecodeAndCache(80, 893, 6))
    End Function
    Public Shared Function GetString81() As String
        ' 899 = 893 + 6, and this 14-byte entry ends at 913.
        Return If(Cache(81), DecodeAndCache(81, 899, 14))
    End Function
    Public Shared Function GetString82() As String
        Return If(Cache(82), DecodeAndCache(82, 913, 13))
    End Function
    Public Shared Function GetString83() As String
        Return If(Cache(83), DecodeAndCache(83, 926, 3))
    End Function
    Public Shared Function GetString84() As String
        Return If(Cache(84), DecodeAndCache(84, 929, 7))
    End Function
    Public Shared Function GetString85() As String
        Return If(Cache(85), DecodeAndCache(85, 936, 4))
    End Function
    Public Shared Function GetString86() As String
        ' At 53 bytes this entry is second in length only to GetString240. It covers 940 to 993,
        ' so a block of 992 bytes would let GetString85 succeed but make this getter throw.
        Return If(Cache(86), DecodeAndCache(86, 940, 53))
    End Function
    Public Shared Function GetString87() As String
        Return If(Cache(87), DecodeAndCache(87, 993, 12))
    End Function
    Public Shared Function GetString88() As String
        Return If(Cache(88), DecodeAndCache(88, 1005, 4))
    End Function
    Public Shared Function GetString89() As String
        ' Thirty-two bytes from 1009 to 1041, where the 38-byte GetString90 starts.
        Return If(Cache(89), DecodeAndCache(89, 1009, 32))
    End Function
    Public Shared Function GetString90() As String
        ' Thirty-eight bytes, from 1041 to 1079. Together with GetString89 it takes up 70 adjacent
        ' bytes.
        Return If(Cache(90), DecodeAndCache(90, 1041, 38))
    End Function
    Public Shared Function GetString91() As String
        Return If(Cache(91), DecodeAndCache(91, 1079, 15))
    End Function
    Public Shared Function GetString92() As String
        Return If(Cache(92), DecodeAndCache(92, 1094, 5))
    End Function
    Public Shared Function GetString93() As String
        Return If(Cache(93), DecodeAndCache(93, 1099, 8))
    End Function
    Public Shared Function GetString94() As String
        Return If(Cache(94), DecodeAndCache(94, 1107, 6))
    End Function
    Public Shared Function GetString95() As String
        Return If(Cache(95), DecodeAndCache(95, 1113, 8))
    End Function
    Public Shared Function GetString96() As String
        ' Twelve bytes from 1121. 1121 + 12 = 1133 is the start of the 2-byte GetString97.
        Return If(Cache(96), DecodeAndCache(96, 1121, 12))
    End Function
    Public Shared Function GetString97() As String
        ' A two-byte slice decodes to two characters if both bytes are below 0x80, or to one
        ' character if they form a single two-byte UTF-8 sequence. The same holds for every other
        ' 2-byte entry in the table.
        Return If(Cache(97), DecodeAndCache(97, 1133, 2))
    End Function
    Public Shared Function GetString98() As String
        Return If(Cache(98), DecodeAndCache(98, 1135, 5))
    End Function
    Public Shared Function GetString99() As String
        Return If(Cache(99), DecodeAndCache(99, 1140, 8))
    End Function
    ''' <summary>
    ''' This getter alone needs a cache of at least 101 slots. With exactly 100 slots, GetString99
    ''' still works and this call throws IndexOutOfRangeException on the cache read, before any
    ''' decoding.
    ''' </summary>
    Public Shared Function GetString100() As String
        Return If(Cache(100), DecodeAndCache(100, 1148, 10))
    End Function
    Public Shared Function GetString101() As String
        Return If(Cache(101), DecodeAndCache(101, 1158, 5))
    End Function
    Public Shared Function GetString102() As String
        Return If(Cache(102), DecodeAndCache(102, 1163, 13))
    End Function
    ''' <summary>
    ''' GetString103 to GetString105 are three 3-byte entries at 1176, 1179 and 1182, ending at
    ''' 1185.
    ''' </summary>
    Public Shared Function GetString103() As String
        Return If(Cache(103), DecodeAndCache(103, 1176, 3))
    End Function
    Public Shared Function GetString104() As String
        Return If(Cache(104), DecodeAndCache(104, 1179, 3))
    End Function
    Public Shared Function GetString105() As String
        Return If(Cache(105), DecodeAndCache(105, 1182, 3))
    End Function
    ''' <summary>
    ''' GetString106 to GetString117 alternate between 2 and 1 bytes from 1185. The offsets
    ''' therefore rise by 3 every two entries: 1185, 1188, 1191, 1194, 1197, 1200. The run ends at
    ''' 1203.
    ''' </summary>
    Public Shared Function GetString106() As String
        Return If(Cache(106), DecodeAndCache(106, 1185, 2))
    End Function
    Public Shared Function GetString107() As String
        Return If(Cache(107), DecodeAndCache(107, 1187, 1))
    End Function
    Public Shared Function GetString108() As String
        Return If(Cache(108), DecodeAndCache(108, 1188, 2))
    End Function
    Public Shared Function GetString109() As String
        Return If(Cache(109), DecodeAndCache(109, 1190, 1))
    End Function
    Public Shared Function GetString110() As String
        Return If(Cache(110), DecodeAndCache(110, 1191, 2))
    End Function
    Public Shared Function GetString111() As String
        Return If(Cache(111), DecodeAndCache(111, 1193, 1))
    End Function
    Public Shared Function GetString112() As String
        Return If(Cache(112), DecodeAndCache(112, 1194, 2))
    End Function
    Public Shared Function GetString113() As String
        Return If(Cache(113), DecodeAndCache(113, 1196, 1))
    End Function
    Public Shared Function GetString114() As String
        Return If(Cache(114), DecodeAndCache(114, 1197, 2))
    End Function
    Public Shared Function GetString115() As String
        Return If(Cache(115), DecodeAndCache(115, 1199, 1))
    End Function
    Public Shared Function GetString116() As String
        Return If(Cache(116), DecodeAndCache(116, 1200, 2))
    End Function
    Public Shared Function GetString117() As String
        Return If(Cache(117), DecodeAndCache(117, 1202, 1))
    End Function
    ''' <summary>
    ''' Two more single bytes follow that run: GetString118 at 1203 and GetString119 at 1204.
    ''' GetString120 then reads five bytes from 1205.
    ''' </summary>
    Public Shared Function GetString118() As String
        Return If(Cache(118), DecodeAndCache(118, 1203, 1))
    End Function
    Public Shared Function GetString119() As String
        Return If(Cache(119), DecodeAndCache(119, 1204, 1))
    End Function
    Public Shared Function GetString120() As String
        Return If(Cache(120), DecodeAndCache(120, 1205, 5))
    End Function
    Public Shared Function GetString121() As String
        ' 1210 = 1205 + 5, and eight bytes take this entry to 1218.
        Return If(Cache(121), DecodeAndCache(121, 1210, 8))
    End Function
    Public Shared Function GetString122() As String
        Return If(Cache(122), DecodeAndCache(122, 1218, 5))
    End Function
    Public Shared Function GetString123() As String
        Return If(Cache(123), DecodeAndCache(123, 1223, 1))
    End Function
    Public Shared Function GetString124() As String
        Return If(Cache(124), DecodeAndCache(124, 1224, 7))
    End Function
    Public Shared Function GetString125() As String
        Return If(Cache(125), DecodeAndCache(125, 1231, 3))
    End Function
    Public Shared Function GetString126() As String
        Return If(Cache(126), DecodeAndCache(126, 1234, 5))
    End Function
    Public Shared Function GetString127() As String
        Return If(Cache(127), DecodeAndCache(127, 1239, 1))
    End Function
    Public Shared Function GetString128() As String
        ' Nine bytes from 1240, directly after GetString127's single byte at 1239.
        Return If(Cache(128), DecodeAndCache(128, 1240, 9))
    End Function
    Public Shared Function GetString129() As String
        Return If(Cache(129), DecodeAndCache(129, 1249, 5))
    End Function
    Public Shared Function GetString130() As String
        Return If(Cache(130), DecodeAndCache(130, 1254, 2))
    End Function
    Public Shared Function GetString131() As String
        ' 1254 + 2 = 1256 after GetString130, and ten bytes end this entry at 1266.
        Return If(Cache(131), DecodeAndCache(131, 1256, 10))
    End Function
    Public Shared Function GetString132() As String
        Return If(Cache(132), DecodeAndCache(132, 1266, 8))
    End Function
    Public Shared Function GetString133() As String
        Return If(Cache(133), DecodeAndCache(133, 1274, 4))
    End Function
    Public Shared Function GetString134() As String
        Return If(Cache(134), DecodeAndCache(134, 1278, 5))
    End Function
    Public Shared Function GetString135() As String
        ' Thirteen bytes, from 1283 to 1296. This is the longest slice from GetString128 through
        ' GetString153.
        Return If(Cache(135), DecodeAndCache(135, 1283, 13))
    End Function
    Public Shared Function GetString136() As String
        Return If(Cache(136), DecodeAndCache(136, 1296, 4))
    End Function
    Public Shared Function GetString137() As String
        Return If(Cache(137), DecodeAndCache(137, 1300, 3))
    End Function
    Public Shared Function GetString138() As String
        Return If(Cache(138), DecodeAndCache(138, 1303, 4))
    End Function
    Public Shared Function GetString139() As String
        Return If(Cache(139), DecodeAndCache(139, 1307, 10))
    End Function
    Public Shared Function GetString140() As String
        Return If(Cache(140), DecodeAndCache(140, 1317, 3))
    End Function
    Public Shared Function GetString141() As String
        Return If(Cache(141), DecodeAndCache(141, 1320, 6))
    End Function
    Public Shared Function GetString142() As String
        ' 1326 = 1320 + 6, and this entry's own 6 bytes end at 1332.
        Return If(Cache(142), DecodeAndCache(142, 1326, 6))
    End Function
    Public Shared Function GetString143() As String
        Return If(Cache(143), DecodeAndCache(143, 1332, 5))
    End Function
    Public Shared Function GetString144() As String
        Return If(Cache(144), DecodeAndCache(144, 1337, 6))
    End Function
    Public Shared Function GetString145() As String
        Return If(Cache(145), DecodeAndCache(145, 1343, 7))
    End Function
    Public Shared Function GetString146() As String
        Return If(Cache(146), DecodeAndCache(146, 1350, 3))
    End Function
    Public Shared Function GetString147() As String
        Return If(Cache(147), DecodeAndCache(147, 1353, 7))
    End Function
    Public Shared Function GetString148() As String
        Return If(Cache(148), DecodeAndCache(148, 1360, 3))
    End Function
    Public Shared Function GetString149() As String
        Return If(Cache(149), DecodeAndCache(149, 1363, 8))
    End Function
    Public Shared Function GetString150() As String
        Return If(Cache(150), DecodeAndCache(150, 1371, 4))
    End Function
    Public Shared Function GetString151() As String
        Return If(Cache(151), DecodeAndCache(151, 1375, 7))
    End Function
    Public Shared Function GetString152() As String
        ' GetString152 and GetString153 are both ten bytes, at 1382 and 1392, and together they
        ' end at 1402.
        Return If(Cache(152), DecodeAndCache(152, 1382, 10))
    End Function
    Public Shared Function GetString153() As String
        Return If(Cache(153), DecodeAndCache(153, 1392, 10))
    End Function
    Public Shared Function GetString154() As String
        Return If(Cache(154), DecodeAndCache(154, 1402, 14))
    End Function
    ''' <summary>
    ''' GetString155 and GetString156 are both 16 bytes, covering 1416 to 1432 and 1432 to 1448.
    ''' </summary>
    Public Shared Function GetString155() As String
        Return If(Cache(155), DecodeAndCache(155, 1416, 16))
    End Function
    Public Shared Function GetString156() As String
        Return If(Cache(156), DecodeAndCache(156, 1432, 16))
    End Function
    ''' <summary>
    ''' From GetString157 to GetString166, a 13-byte entry alternates with a 3- or 4-byte one: 13 at
    ''' 1448, 3 at 1461, 13 at 1464, 3 at 1477, 13 at 1480, 4 at 1493, 13 at 1497, 4 at 1510, 13 at
    ''' 1514, 3 at 1527.
    ''' </summary>
    Public Shared Function GetString157() As String
        Return If(Cache(157), DecodeAndCache(157, 1448, 13))
    End Function
    Public Shared Function GetString158() As String
        Return If(Cache(158), DecodeAndCache(158, 1461, 3))
    End Function
    Public Shared Function GetString159() As String
        Return If(Cache(159), DecodeAndCache(159, 1464, 13))
    End Function
    Public Shared Function GetString160() As String
        Return If(Cache(160), DecodeAndCache(160, 1477, 3))
    End Function
    Public Shared Function GetString161() As String
        Return If(Cache(161), DecodeAndCache(161, 1480, 13))
    End Function
    Public Shared Function GetString162() As String
        Return If(Cache(162), DecodeAndCache(162, 1493, 4))
    End Function
    Public Shared Function GetString163() As String
        Return If(Cache(163), DecodeAndCache(163, 1497, 13))
    End Function
    Public Shared Function GetString164() As String
        Return If(Cache(164), DecodeAndCache(164, 1510, 4))
    End Function
    Public Shared Function GetString165() As String
        Return If(Cache(165), DecodeAndCache(165, 1514, 13))
    End Function
    Public Shared Function GetString166() As String
        Return If(Cache(166), DecodeAndCache(166, 1527, 3))
    End Function
    Public Shared Function GetString167() As String
        ' 1530 = 1527 + 3, after the last short entry of that run. Twelve bytes bring the running
        ' total to 1542.
        Return If(Cache(167), DecodeAndCache(167, 1530, 12))
    End Function
    Public Shared Function GetString168() As String
        Return If(Cache(168), DecodeAndCache(168, 1542, 4))
    End Function
    Public Shared Function GetString169() As String
        ' Twenty-two bytes from 1546, which is 1542 + 4 after GetString168. The entry ends at
        ' 1568.
        Return If(Cache(169), DecodeAndCache(169, 1546, 22))
    End Function
    ''' <summary>
    ''' GetString170 to GetString173 are four 2-byte entries at 1568, 1570, 1572 and 1574.
    ''' GetString174 then reads 5 bytes from 1576.
    ''' </summary>
    Public Shared Function GetString170() As String
        Return If(Cache(170), DecodeAndCache(170, 1568, 2))
    End Function
    Public Shared Function GetString171() As String
        Return If(Cache(171), DecodeAndCache(171, 1570, 2))
    End Function
    Public Shared Function GetString172() As String
        Return If(Cache(172), DecodeAndCache(172, 1572, 2))
    End Function
    Public Shared Function GetString173() As String
        Return If(Cache(173), DecodeAndCache(173, 1574, 2))
    End Function
    Public Shared Function GetString174() As String
        Return If(Cache(174), DecodeAndCache(174, 1576, 5))
    End Function
    Public Shared Function GetString175() As String
        Return If(Cache(175), DecodeAndCache(175, 1581, 2))
    End Function
    ''' <summary>
    ''' Six 4-byte entries follow, GetString176 to GetString181, at 1583, 1587, 1591, 1595, 1599 and
    ''' 1603. The run spans 24 bytes and ends at 1607.
    ''' </summary>
    Public Shared Function GetString176() As String
        Return If(Cache(176), DecodeAndCache(176, 1583, 4))
    End Function
    Public Shared Function GetString177() As String
        Return If(Cache(177), DecodeAndCache(177, 1587, 4))
    End Function
    Public Shared Function GetString178() As String
        Return If(Cache(178), DecodeAndCache(178, 1591, 4))
    End Function
    Public Shared Function GetString179() As String
        Return If(Cache(179), DecodeAndCache(179, 1595, 4))
    End Function
    Public Shared Function GetString180() As String
        Return If(Cache(180), DecodeAndCache(180, 1599, 4))
    End Function
    Public Shared Function GetString181() As String
        Return If(Cache(181), DecodeAndCache(181, 1603, 4))
    End Function
    Public Shared Function GetString182() As String
        Return If(Cache(182), DecodeAndCache(182, 1607, 5))
    End Function
    Public Shared Function GetString183() As String
        Return If(Cache(183), DecodeAndCache(183, 1612, 3))
    End Function
    Public Shared Function GetString184() As String
        ' Twenty bytes from 1615 to 1635, directly before the 40-byte GetString185.
        Return If(Cache(184), DecodeAndCache(184, 1615, 20))
    End Function
    Public Shared Function GetString185() As String
        ' Forty bytes, from 1635 to 1675. On a block of 1674 bytes, every getter up to
        ' GetString184 would work and this one would be the first to throw.
        Return If(Cache(185), DecodeAndCache(185, 1635, 40))
    End Function
    Public Shared Function GetString186() As String
        Return If(Cache(186), DecodeAndCache(186, 1675, 2))
    End Function
    Public Shared Function GetString187() As String
        Return If(Cache(187), DecodeAndCache(187, 1677, 2))
    End Function
    Public Shared Function GetString188() As String
        ' 1679 = 1677 + 2, and three bytes end this entry at 1682.
        Return If(Cache(188), DecodeAndCache(188, 1679, 3))
    End Function
    Public Shared Function GetString189() As String
        Return If(Cache(189), DecodeAndCache(189, 1682, 22))
    End Function
    ''' <summary>
    ''' GetString190 and GetString191 are both 16 bytes, at 1704 and 1720. GetString192 follows at
    ''' 1736 with 17 bytes.
    ''' </summary>
    Public Shared Function GetString190() As String
        Return If(Cache(190), DecodeAndCache(190, 1704, 16))
    End Function
    Public Shared Function GetString191() As String
        Return If(Cache(191), DecodeAndCache(191, 1720, 16))
    End Function
    Public Shared Function GetString192() As String
        Return If(Cache(192), DecodeAndCache(192, 1736, 17))
    End Function
    Public Shared Function GetString193() As String
        Return If(Cache(193), DecodeAndCache(193, 1753, 18))
    End Function
    Public Shared Function GetString194() As String
        ' 1753 + 18 = 1771 from GetString193. This 22-byte entry ends at 1793.
        Return If(Cache(194), DecodeAndCache(194, 1771, 22))
    End Function
    Public Shared Function GetString195() As String
        Return If(Cache(195), DecodeAndCache(195, 1793, 8))
    End Function
    Public Shared Function GetString196() As String
        Return If(Cache(196), DecodeAndCache(196, 1801, 12))
    End Function
    Public Shared Function GetString197() As String
        Return If(Cache(197), DecodeAndCache(197, 1813, 6))
    End Function
    Public Shared Function GetString198() As String
        Return If(Cache(198), DecodeAndCache(198, 1819, 8))
    End Function
    Public Shared Function GetString199() As String
        Return If(Cache(199), DecodeAndCache(199, 1827, 4))
    End Function
    Public Shared Function GetString200() As String
        Return If(Cache(200), DecodeAndCache(200, 1831, 7))
    End Function
    Public Shared Function GetString201() As String
        Return If(Cache(201), DecodeAndCache(201, 1838, 3))
    End Function
    Public Shared Function GetString202() As String
        Return If(Cache(202), DecodeAndCache(202, 1841, 8))
    End Function
    Public Shared Function GetString203() As String
        Return If(Cache(203), DecodeAndCache(203, 1849, 9))
    End Function
    Public Shared Function GetString204() As String
        ' Eighteen bytes from 1858, which is 1849 + 9; the entry ends at 1876.
        Return If(Cache(204), DecodeAndCache(204, 1858, 18))
    End Function
    Public Shared Function GetString205() As String
        Return If(Cache(205), DecodeAndCache(205, 1876, 8))
    End Function
    Public Shared Function GetString206() As String
        Return If(Cache(206), DecodeAndCache(206, 1884, 7))
    End Function
    Public Shared Function GetString207() As String
        Return If(Cache(207), DecodeAndCache(207, 1891, 11))
    End Function
    Public Shared Function GetString208() As String
        Return If(Cache(208), DecodeAndCache(208, 1902, 10))
    End Function
    Public Shared Function GetString209() As String
        Return If(Cache(209), DecodeAndCache(209, 1912, 6))
    End Function
    Public Shared Function GetString210() As String
        Return If(Cache(210), DecodeAndCache(210, 1918, 10))
    End Function
    Public Shared Function GetString211() As String
        Return If(Cache(211), DecodeAndCache(211, 1928, 8))
    End Function
    Public Shared Function GetString212() As String
        Return If(Cache(212), DecodeAndCache(212, 1936, 6))
    End Function
    Public Shared Function GetString213() As String
        ' 1936 + 6 = 1942 after GetString212, and eleven bytes reach 1953.
        Return If(Cache(213), DecodeAndCache(213, 1942, 11))
    End Function
    Public Shared Function GetString214() As String
        Return If(Cache(214), DecodeAndCache(214, 1953, 9))
    End Function
    Public Shared Function GetString215() As String
        Return If(Cache(215), DecodeAndCache(215, 1962, 7))
    End Function
    Public Shared Function GetString216() As String
        Return If(Cache(216), DecodeAndCache(216, 1969, 14))
    End Function
    Public Shared Function GetString217() As String
        ' Thirty-one bytes, from 1983 to 2014. This is the longest entry from GetString190 through
        ' GetString239.
        Return If(Cache(217), DecodeAndCache(217, 1983, 31))
    End Function
    Public Shared Function GetString218() As String
        Return If(Cache(218), DecodeAndCache(218, 2014, 10))
    End Function
    Public Shared Function GetString219() As String
        Return If(Cache(219), DecodeAndCache(219, 2024, 9))
    End Function
    Public Shared Function GetString220() As String
        ' GetString220 and GetString221 are both 11 bytes, covering 2033 to 2044 and 2044 to 2055.
        Return If(Cache(220), DecodeAndCache(220, 2033, 11))
    End Function
    Public Shared Function GetString221() As String
        Return If(Cache(221), DecodeAndCache(221, 2044, 11))
    End Function
    Public Shared Function GetString222() As String
        Return If(Cache(222), DecodeAndCache(222, 2055, 10))
    End Function
    Public Shared Function GetString223() As String
        Return If(Cache(223), DecodeAndCache(223, 2065, 12))
    End Function
    Public Shared Function GetString224() As String
        Return If(Cache(224), DecodeAndCache(224, 2077, 9))
    End Function
    Public Shared Function GetString225() As String
        Return If(Cache(225), DecodeAndCache(225, 2086, 6))
    End Function
    Public Shared Function GetString226() As String
        Return If(Cache(226), DecodeAndCache(226, 2092, 10))
    End Function
    Public Shared Function GetString227() As String
        Return If(Cache(227), DecodeAndCache(227, 2102, 9))
    End Function
    Public Shared Function GetString228() As String
        Return If(Cache(228), DecodeAndCache(228, 2111, 6))
    End Function
    Public Shared Function GetString229() As String
        Return If(Cache(229), DecodeAndCache(229, 2117, 10))
    End Function
    Public Shared Function GetString230() As String
        ' 2117 + 10 = 2127, and seventeen bytes end this entry at 2144.
        Return If(Cache(230), DecodeAndCache(230, 2127, 17))
    End Function
    Public Shared Function GetString231() As String
        Return If(Cache(231), DecodeAndCache(231, 2144, 9))
    End Function
    Public Shared Function GetString232() As String
        Return If(Cache(232), DecodeAndCache(232, 2153, 6))
    End Function
    Public Shared Function GetString233() As String
        Return If(Cache(233), DecodeAndCache(233, 2159, 9))
    End Function
    Public Shared Function GetString234() As String
        Return If(Cache(234), DecodeAndCache(234, 2168, 5))
    End Function
    Public Shared Function GetString235() As String
        Return If(Cache(235), DecodeAndCache(235, 2173, 10))
    End Function
    Public Shared Function GetString236() As String
        Return If(Cache(236), DecodeAndCache(236, 2183, 6))
    End Function
    Public Shared Function GetString237() As String
        ' Fifteen bytes, from 2189 to 2204. GetString238 follows with 14 bytes.
        Return If(Cache(237), DecodeAndCache(237, 2189, 15))
    End Function
    Public Shared Function GetString238() As String
        Return If(Cache(238), DecodeAndCache(238, 2204, 14))
    End Function
    Public Shared Function GetString239() As String
        ' Four bytes at 2218. They end exactly where the 72-byte GetString240 starts, since 2218 +
        ' 4 = 2222.
        Return If(Cache(239), DecodeAndCache(239, 2218, 4))
    End Function
    Public Shared Function GetString240() As String
        ' At 72 bytes this is the longest entry. It runs from 2222 to 2294, which is where
        ' GetString241 starts.
        Return If(Cache(240), DecodeAndCache(240, 2222, 72))
    End Function
    Public Shared Function GetString241() As String
        Return If(Cache(241), DecodeAndCache(241, 2294, 6))
    End Function
    Public Shared Function GetString242() As String
        Return If(Cache(242), DecodeAndCache(242, 2300, 5))
    End Function
    Public Shared Function GetString243() As String
        ' Twenty-seven bytes from 2305 to 2332, followed by GetString244's single byte at 2332.
        Return If(Cache(243), DecodeAndCache(243, 2305, 27))
    End Function
    Public Shared Function GetString244() As String
        Return If(Cache(244), DecodeAndCache(244, 2332, 1))
    End Function
    Public Shared Function GetString245() As String
        ' Twenty-two bytes from 2333, which is 2332 + 1; the entry ends at 2355.
        Return If(Cache(245), DecodeAndCache(245, 2333, 22))
    End Function
    Public Shared Function GetString246() As String
        ' Thirty bytes, from 2355 to 2385. The 29 bytes of GetString247 follow, so the two
        ' together take 59 bytes and end at 2414.
        Return If(Cache(246), DecodeAndCache(246, 2355, 30))
    End Function
    Public Shared Function GetString247() As String
        Return If(Cache(247), DecodeAndCache(247, 2385, 29))
    End Function
    Public Shared Function GetString248() As String
        Return If(Cache(248), DecodeAndCache(248, 2414, 11))
    End Function
    Public Shared Function GetString249() As String
        Return If(Cache(249), DecodeAndCache(249, 2425, 10))
    End Function
    Public Shared Function GetString250() As String
        Return If(Cache(250), DecodeAndCache(250, 2435, 12))
    End Function
    Public Shared Function GetString251() As String
        Return If(Cache(251), DecodeAndCache(251, 2447, 9))
    End Function
    Public Shared Function GetString252() As String
        Return If(Cache(252), DecodeAndCache(252, 2456, 8))
    End Function
    Public Shared Function GetString253() As String
        Return If(Cache(253), DecodeAndCache(253, 2464, 6))
    End Function
    Public Shared Function GetString254() As String
        Return If(Cache(254), DecodeAndCache(254, 2470, 4))
    End Function
    Public Shared Function GetString255() As String
        Return If(Cache(255), DecodeAndCache(255, 2474, 7))
    End Function
    Public Shared Function GetString256() As String
        Return If(Cache(256), DecodeAndCache(256, 2481, 8))
    End Function
    Public Shared Function GetString257() As String
        ' Twenty-seven bytes from 2489 to 2516. GetString243, GetString257 and GetString329 all
        ' use 27 bytes, each at a different offset.
        Return If(Cache(257), DecodeAndCache(257, 2489, 27))
    End Function
    Public Shared Function GetString258() As String
        Return If(Cache(258), DecodeAndCache(258, 2516, 5))
    End Function
    Public Shared Function GetString259() As String
        Return If(Cache(259), DecodeAndCache(259, 2521, 4))
    End Function
    ''' <summary>
    ''' GetString260 to GetString276 repeat a 1, 2, 4 byte pattern. Each group of three covers 7
    ''' bytes, and the groups start at 2525, 2532, 2539, 2546, 2553 and 2560. The last group stops
    ''' after its 2-byte entry at 2561, and GetString277 begins at 2563.
    ''' </summary>
    Public Shared Function GetString260() As String
        Return If(Cache(260), DecodeAndCache(260, 2525, 1))
    End Function
    Public Shared Function GetString261() As String
        Return If(Cache(261), DecodeAndCache(261, 2526, 2))
    End Function
    Public Shared Function GetString262() As String
        Return If(Cache(262), DecodeAndCache(262, 2528, 4))
    End Function
    Public Shared Function GetString263() As String
        Return If(Cache(263), DecodeAndCache(263, 2532, 1))
    End Function
    Public Shared Function GetString264() As String
        Return If(Cache(264), DecodeAndCache(264, 2533, 2))
    End Function
    Public Shared Function GetString265() As String
        Return If(Cache(265), DecodeAndCache(265, 2535, 4))
    End Function
    Public Shared Function GetString266() As String
        Return If(Cache(266), DecodeAndCache(266, 2539, 1))
    End Function
    Public Shared Function GetString267() As String
        Return If(Cache(267), DecodeAndCache(267, 2540, 2))
    End Function
    Public Shared Function GetString268() As String
        Return If(Cache(268), DecodeAndCache(268, 2542, 4))
    End Function
    Public Shared Function GetString269() As String
        Return If(Cache(269), DecodeAndCache(269, 2546, 1))
    End Function
    Public Shared Function GetString270() As String
        Return If(Cache(270), DecodeAndCache(270, 2547, 2))
    End Function
    Public Shared Function GetString271() As String
        Return If(Cache(271), DecodeAndCache(271, 2549, 4))
    End Function
    Public Shared Function GetString272() As String
        Return If(Cache(272), DecodeAndCache(272, 2553, 1))
    End Function
    Public Shared Function GetString273() As String
        Return If(Cache(273), DecodeAndCache(273, 2554, 2))
    End Function
    Public Shared Function GetString274() As String
        Return If(Cache(274), DecodeAndCache(274, 2556, 4))
    End Function
    Public Shared Function GetString275() As String
        Return If(Cache(275), DecodeAndCache(275, 2560, 1))
    End Function
    Public Shared Function GetString276() As String
        Return If(Cache(276), DecodeAndCache(276, 2561, 2))
    End Function
    Public Shared Function GetString277() As String
        ' Five bytes from 2563 = 2561 + 2, breaking the 1, 2, 4 pattern.
        Return If(Cache(277), DecodeAndCache(277, 2563, 5))
    End Function
    Public Shared Function GetString278() As String
        Return If(Cache(278), DecodeAndCache(278, 2568, 4))
    End Function
    Public Shared Function GetString279() As String
        Return If(Cache(279), DecodeAndCache(279, 2572, 1))
    End Function
    Public Shared Function GetString280() As String
        Return If(Cache(280), DecodeAndCache(280, 2573, 6))
    End Function
    Public Shared Function GetString281() As String
        Return If(Cache(281), DecodeAndCache(281, 2579, 4))
    End Function
    Public Shared Function GetString282() As String
        Return If(Cache(282), DecodeAndCache(282, 2583, 7))
    End Function
    Public Shared Function GetString283() As String
        ' Nineteen bytes from 2590, which is 2583 + 7 after GetString282; the entry ends at 2609.
        Return If(Cache(283), DecodeAndCache(283, 2590, 19))
    End Function
    ''' <summary>
    ''' GetString284 to GetString307 alternate between 8 and 10 bytes, so each pair covers 18 bytes.
    ''' The pairs start at 2609, 2627, 2645 and so on up to 2807. Twelve pairs give 2609 + 12 × 18 =
    ''' 2825, the end of GetString307.
    ''' </summary>
    Public Shared Function GetString284() As String
        Return If(Cache(284), DecodeAndCache(284, 2609, 8))
    End Function
    Public Shared Function GetString285() As String
        Return If(Cache(285), DecodeAndCache(285, 2617, 10))
    End Function
    Public Shared Function GetString286() As String
        Return If(Cache(286), DecodeAndCache(286, 2627, 8))
    End Function
    Public Shared Function GetString287() As String
        Return If(Cache(287), DecodeAndCache(287, 2635, 10))
    End Function
    Public Shared Function GetString288() As String
        Return If(Cache(288), DecodeAndCache(288, 2645, 8))
    End Function
    Public Shared Function GetString289() As String
        Return If(Cache(289), DecodeAndCache(289, 2653, 10))
    End Function
    Public Shared Function GetString290() As String
        Return If(Cache(290), DecodeAndCache(290, 2663, 8))
    End Function
    Public Shared Function GetString291() As String
        Return If(Cache(291), DecodeAndCache(291, 2671, 10))
    End Function
    Public Shared Function GetString292() As String
        Return If(Cache(292), DecodeAndCache(292, 2681, 8))
    End Function
    Public Shared Function GetString293() As String
        Return If(Cache(293), DecodeAndCache(293, 2689, 10))
    End Function
    Public Shared Function GetString294() As String
        Return If(Cache(294), DecodeAndCache(294, 2699, 8))
    End Function
    Public Shared Function GetString295() As String
        Return If(Cache(295), DecodeAndCache(295, 2707, 10))
    End Function
    Public Shared Function GetString296() As String
        Return If(Cache(296), DecodeAndCache(296, 2717, 8))
    End Function
    Public Shared Function GetString297() As String
        Return If(Cache(297), DecodeAndCache(297, 2725, 10))
    End Function
    Public Shared Function GetString298() As String
        Return If(Cache(298), DecodeAndCache(298, 2735, 8))
    End Function
    Public Shared Function GetString299() As String
        Return If(Cache(299), DecodeAndCache(299, 2743, 10))
    End Function
    Public Shared Function GetString300() As String
        ' Offset 2753 = 2609 + 8 × 18, the start of the ninth pair in the 8/10 run.
        Return If(Cache(300), DecodeAndCache(300, 2753, 8))
    End Function
    Public Shared Function GetString301() As String
        Return If(Cache(301), DecodeAndCache(301, 2761, 10))
    End Function
    Public Shared Function GetString302() As String
        Return If(Cache(302), DecodeAndCache(302, 2771, 8))
    End Function
    Public Shared Function GetString303() As String
        Return If(Cache(303), DecodeAndCache(303, 2779, 10))
    End Function
    Public Shared Function GetString304() As String
        Return If(Cache(304), DecodeAndCache(304, 2789, 8))
    End Function
    Public Shared Function GetString305() As String
        Return If(Cache(305), DecodeAndCache(305, 2797, 10))
    End Function
    Public Shared Function GetString306() As String
        Return If(Cache(306), DecodeAndCache(306, 2807, 8))
    End Function
    Public Shared Function GetString307() As String
        Return If(Cache(307), DecodeAndCache(307, 2815, 10))
    End Function
    Public Shared Function GetString308() As String
        ' Seven bytes at 2825, the first entry after the 8/10 run.
        Return If(Cache(308), DecodeAndCache(308, 2825, 7))
    End Function
    Public Shared Function GetString309() As String
        Return If(Cache(309), DecodeAndCache(309, 2832, 6))
    End Function
    Public Shared Function GetString310() As String
        Return If(Cache(310), DecodeAndCache(310, 2838, 4))
    End Function
    Public Shared Function GetString311() As String
        Return If(Cache(311), DecodeAndCache(311, 2842, 4))
    End Function
    Public Shared Function GetString312() As String
        ' GetString312 to GetString317 take 2, 3, 2, 5, 3 and 5 bytes from 2846, ending at 2866.
        Return If(Cache(312), DecodeAndCache(312, 2846, 2))
    End Function
    Public Shared Function GetString313() As String
        Return If(Cache(313), DecodeAndCache(313, 2848, 3))
    End Function
    Public Shared Function GetString314() As String
        Return If(Cache(314), DecodeAndCache(314, 2851, 2))
    End Function
    Public Shared Function GetString315() As String
        Return If(Cache(315), DecodeAndCache(315, 2853, 5))
    End Function
    Public Shared Function GetString316() As String
        Return If(Cache(316), DecodeAndCache(316, 2858, 3))
    End Function
    Public Shared Function GetString317() As String
        Return If(Cache(317), DecodeAndCache(317, 2861, 5))
    End Function
    Public Shared Function GetString318() As String
        ' GetString318 and GetString319 are both 11 bytes, covering 2866 to 2877 and 2877 to 2888.
        Return If(Cache(318), DecodeAndCache(318, 2866, 11))
    End Function
    Public Shared Function GetString319() As String
        Return If(Cache(319), DecodeAndCache(319, 2877, 11))
    End Function
    Public Shared Function GetString320() As String
        Return If(Cache(320), DecodeAndCache(320, 2888, 10))
    End Function
    Public Shared Function GetString321() As String
        ' GetString321 and GetString322 are both 17 bytes, at 2898 and 2915. GetString323 follows
        ' at 2932 with 16 bytes.
        Return If(Cache(321), DecodeAndCache(321, 2898, 17))
    End Function
    Public Shared Function GetString322() As String
        Return If(Cache(322), DecodeAndCache(322, 2915, 17))
    End Function
    Public Shared Function GetString323() As String
        Return If(Cache(323), DecodeAndCache(323, 2932, 16))
    End Function
    Public Shared Function GetString324() As String
        Return If(Cache(324), DecodeAndCache(324, 2948, 8))
    End Function
    Public Shared Function GetString325() As String
        Return If(Cache(325), DecodeAndCache(325, 2956, 6))
    End Function
    Public Shared Function GetString326() As String
        Return If(Cache(326), DecodeAndCache(326, 2962, 8))
    End Function
    Public Shared Function GetString327() As String
        Return If(Cache(327), DecodeAndCache(327, 2970, 8))
    End Function
    Public Shared Function GetString328() As String
        Return If(Cache(328), DecodeAndCache(328, 2978, 11))
    End Function
    Public Shared Function GetString329() As String
        ' Twenty-seven bytes from 2989, which is 2978 + 11; the entry ends at 3016.
        Return If(Cache(329), DecodeAndCache(329, 2989, 27))
    End Function
    Public Shared Function GetString330() As String
        Return If(Cache(330), DecodeAndCache(330, 3016, 6))
    End Function
    Public Shared Function GetString331() As String
        Return If(Cache(331), DecodeAndCache(331, 3022, 11))
    End Function
    Public Shared Function GetString332() As String
        Return If(Cache(332), DecodeAndCache(332, 3033, 8))
    End Function
    Public Shared Function GetString333() As String
        ' Twenty-five bytes, from 3041 to 3066, followed by the 24-byte GetString334 up to 3090.
        Return If(Cache(333), DecodeAndCache(333, 3041, 25))
    End Function
    Public Shared Function GetString334() As String
        Return If(Cache(334), DecodeAndCache(334, 3066, 24))
    End Function
    Public Shared Function GetString335() As String
        Return If(Cache(335), DecodeAndCache(335, 3090, 16))
    End Function
    Public Shared Function GetString336() As String
        Return If(Cache(336), DecodeAndCache(336, 3106, 11))
    End Function
    Public Shared Function GetString337() As String
        Return If(Cache(337), DecodeAndCache(337, 3117, 16))
    End Function
    Public Shared Function GetString338() As String
        ' Twenty-two bytes from 3133 to 3155. The next three entries take 18, 19 and 18 bytes,
        ' reaching 3210.
        Return If(Cache(338), DecodeAndCache(338, 3133, 22))
    End Function
    Public Shared Function GetString339() As String
        Return If(Cache(339), DecodeAndCache(339, 3155, 18))
    End Function
    Public Shared Function GetString340() As String
        Return If(Cache(340), DecodeAndCache(340, 3173, 19))
    End Function
    Public Shared Function GetString341() As String
        Return If(Cache(341), DecodeAndCache(341, 3192, 18))
    End Function
    Public Shared Function GetString342() As String
        Return If(Cache(342), DecodeAndCache(342, 3210, 7))
    End Function
    Public Shared Function GetString343() As String
        ' 3210 + 7 = 3217 after GetString342, and 26 bytes end this entry at 3243.
        Return If(Cache(343), DecodeAndCache(343, 3217, 26))
    End Function
    Public Shared Function GetString344() As String
        Return If(Cache(344), DecodeAndCache(344, 3243, 10))
    End Function
    Public Shared Function GetString345() As String
        Return If(Cache(345), DecodeAndCache(345, 3253, 10))
    End Function
    Public Shared Function GetString346() As String
        Return If(Cache(346), DecodeAndCache(346, 3263, 11))
    End Function
    Public Shared Function GetString347() As String
        Return If(Cache(347), DecodeAndCache(347, 3274, 14))
    End Function
    Public Shared Function GetString348() As String
        Return If(Cache(348), DecodeAndCache(348, 3288, 6))
    End Function
    Public Shared Function GetString349() As String
        Return If(Cache(349), DecodeAndCache(349, 3294, 5))
    End Function
    ''' <summary>
    ''' GetString350 and GetString352 are single bytes at 3299 and 3305. The 5-byte GetString351
    ''' sits between them, from 3300 to 3305.
    ''' </summary>
    Public Shared Function GetString350() As String
        Return If(Cache(350), DecodeAndCache(350, 3299, 1))
    End Function
    Public Shared Function GetString351() As String
        Return If(Cache(351), DecodeAndCache(351, 3300, 5))
    End Function
    Public Shared Function GetString352() As String
        Return If(Cache(352), DecodeAndCache(352, 3305, 1))
    End Function
    Public Shared Function GetString353() As String
        Return If(Cache(353), DecodeAndCache(353, 3306, 11))
    End Function
    Public Shared Function GetString354() As String
        Return If(Cache(354), DecodeAndCache(354, 3317, 10))
    End Function
    Public Shared Function GetString355() As String
        Return If(Cache(355), DecodeAndCache(355, 3327, 14))
    End Function
    Public Shared Function GetString356() As String
        Return If(Cache(356), DecodeAndCache(356, 3341, 17))
    End Function
    ''' <summary>
    ''' GetString357, GetString359 and GetString361 are 2-byte entries at 3358, 3371 and 3392. Each
    ''' is followed by a longer one: 11 bytes at 3360, 19 at 3373 and 17 at 3394.
    ''' </summary>
    Public Shared Function GetString357() As String
        Return If(Cache(357), DecodeAndCache(357, 3358, 2))
    End Function
    Public Shared Function GetString358() As String
        Return If(Cache(358), DecodeAndCache(358, 3360, 11))
    End Function
    Public Shared Function GetString359() As String
        Return If(Cache(359), DecodeAndCache(359, 3371, 2))
    End Function
    Public Shared Function GetString360() As String
        Return If(Cache(360), DecodeAndCache(360, 3373, 19))
    End Function
    Public Shared Function GetString361() As String
        Return If(Cache(361), DecodeAndCache(361, 3392, 2))
    End Function
    Public Shared Function GetString362() As String
        Return If(Cache(362), DecodeAndCache(362, 3394, 17))
    End Function
    Public Shared Function GetString363() As String
        ' A single byte at 3411 = 3394 + 17, after which GetString364 starts at 3412.
        Return If(Cache(363), DecodeAndCache(363, 3411, 1))
    End Function
    Public Shared Function GetString364() As String
        Return If(Cache(364), DecodeAndCache(364, 3412, 6))
    End Function
    Public Shared Function GetString365() As String
        Return If(Cache(365), DecodeAndCache(365, 3418, 7))
    End Function
    Public Shared Function GetString366() As String
        Return If(Cache(366), DecodeAndCache(366, 3425, 4))
    End Function
    ''' <summary>
    ''' GetString367 to GetString370 together take 49 + 41 + 43 + 49 = 182 bytes, from 3429 to 3611.
    ''' A block shorter than 3611 bytes makes GetString370 throw.
    ''' </summary>
    Public Shared Function GetString367() As String
        Return If(Cache(367), DecodeAndCache(367, 3429, 49))
    End Function
    Public Shared Function GetString368() As String
        Return If(Cache(368), DecodeAndCache(368, 3478, 41))
    End Function
    Public Shared Function GetString369() As String
        Return If(Cache(369), DecodeAndCache(369, 3519, 43))
    End Function
    Public Shared Function GetString370() As String
        Return If(Cache(370), DecodeAndCache(370, 3562, 49))
    End Function
    Public Shared Function GetString371() As String
        ' Fourteen bytes from 3611, followed by a single byte at 3625 for GetString372.
        Return If(Cache(371), DecodeAndCache(371, 3611, 14))
    End Function
    Public Shared Function GetString372() As String
        Return If(Cache(372), DecodeAndCache(372, 3625, 1))
    End Function
    Public Shared Function GetString373() As String
        ' Forty-eight bytes from 3626, which is 3625 + 1; the entry ends at 3674.
        Return If(Cache(373), DecodeAndCache(373, 3626, 48))
    End Function
    Public Shared Function GetString374() As String
        ' Thirteen bytes, from 3674 to 3687, the offset where the last entry starts.
        Return If(Cache(374), DecodeAndCache(374, 3674, 13))
    End Function
    ''' <summary>
    ''' With a block of 3725 bytes, every other getter still decodes, because GetString374 ends at
    ''' 3687. This one throws, because 3687 + 39 = 3726 runs one byte past the end.
    ''' </summary>
    Public Shared Function GetString375() As String
        ' The last entry ends at 3687 + 39 = 3726, the minimum length of the byte block. A new
        ' entry appended after it would start at 3726, use slot 376, and require the cache array
        ' to have at least 377 slots.
        Return If(Cache(375), DecodeAndCache(375, 3687, 39))
    End Function
End Class
End Namespace
