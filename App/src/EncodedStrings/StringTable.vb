Namespace EncodedStrings
    ''' <summary>
    ''' Holds the add-in's fixed text as one UTF-8 byte table, masked per byte. Each GetTextNN
    ''' returns entry NN. Entries lie end to end, so each offset equals the previous offset plus the
    ''' previous count.
    ''' </summary>
    Friend Class StringTable
        ''' <summary>
        ''' Stored masked. The shared constructor unmasks it in place exactly once, before any
        ''' GetTextNN can run, so Decode always reads plain bytes.
        ''' </summary>
        Friend Shared _encodedBytes As Byte()
        ''' <summary>
        ''' One slot per entry, indexed by the NN of its GetTextNN. Nothing means the entry has not
        ''' been decoded yet.
        ''' </summary>
        Friend Shared _cachedStrings As String()

        ''' <summary>
        ''' Offset and count are byte positions, not character counts, because a character outside
        ''' ASCII takes two to four bytes in UTF-8. Offset plus count must stay within the table, or
        ''' GetString throws ArgumentOutOfRangeException.
        ''' </summary>
        Private Shared Function Decode(ByVal index As Integer, ByVal offset As Integer, ByVal count As Integer) As String
            ' Decode does not look at the cache. Each GetTextNN checks its own slot first and
            ' calls this only when the slot is empty. Calling Decode again for a filled slot
            ' decodes the same bytes once more and replaces the slot with equal text.
            Dim text As String = System.Text.Encoding.UTF8.GetString(_encodedBytes, offset, count)
            ' The index must match the GetTextNN that calls this, or one accessor would later
            ' return another entry's cached text.
            _cachedStrings(index) = text
            ' Returning the new string lets the first call answer without a second lookup. Later
            ' calls read the same value from _cachedStrings.
            Return text
        End Function

        Public Shared Function GetText00() As String
            ' If returns the cached slot when it is not Nothing and calls Decode only otherwise,
            ' so each entry is decoded on first use. Entry 0 takes 8 bytes from offset 0, so entry
            ' 1 starts at 8.
            Return If(_cachedStrings(0), Decode(0, 0, 8))
        End Function

        ''' <summary>
        ''' Offset 8 is entry 0's offset 0 plus its count 8. This entry's 6 bytes end at 14, where
        ''' GetText02 starts.
        ''' </summary>
        Public Shared Function GetText01() As String
            Return If(_cachedStrings(1), Decode(1, 8, 6))
        End Function

        Public Shared Function GetText02() As String
            Return If(_cachedStrings(2), Decode(2, 14, 6))
        End Function

        Public Shared Function GetText03() As String
            ' With a count of 1 this entry holds exactly one byte, at position 20. It ends at 21,
            ' the offset of entry 4.
            Return If(_cachedStrings(3), Decode(3, 20, 1))
        End Function

        Public Shared Function GetText04() As String
            Return If(_cachedStrings(4), Decode(4, 21, 9))
        End Function

        Public Shared Function GetText05() As String
            Return If(_cachedStrings(5), Decode(5, 30, 10))
        End Function

        Public Shared Function GetText06() As String
            Return If(_cachedStrings(6), Decode(6, 40, 4))
        End Function

        Public Shared Function GetText07() As String
            ' Entry 7 spans bytes 44 to 69. 44 + 26 = 70 is both its end and the offset of entry
            ' 8.
            Return If(_cachedStrings(7), Decode(7, 44, 26))
        End Function

        Public Shared Function GetText08() As String
            Return If(_cachedStrings(8), Decode(8, 70, 13))
        End Function

        Public Shared Function GetText09() As String
            Return If(_cachedStrings(9), Decode(9, 83, 13))
        End Function

        Public Shared Function GetText10() As String
            Return If(_cachedStrings(10), Decode(10, 96, 9))
        End Function

        Public Shared Function GetText11() As String
            Return If(_cachedStrings(11), Decode(11, 105, 9))
        End Function

        Public Shared Function GetText12() As String
            Return If(_cachedStrings(12), Decode(12, 114, 12))
        End Function

        Public Shared Function GetText13() As String
            Return If(_cachedStrings(13), Decode(13, 126, 5))
        End Function

        Public Shared Function GetText14() As String
            Return If(_cachedStrings(14), Decode(14, 131, 2))
        End Function

        Public Shared Function GetText15() As String
            Return If(_cachedStrings(15), Decode(15, 133, 9))
        End Function

        Public Shared Function GetText16() As String
            Return If(_cachedStrings(16), Decode(16, 142, 6))
        End Function

        Public Shared Function GetText17() As String
            Return If(_cachedStrings(17), Decode(17, 148, 9))
        End Function

        Public Shared Function GetText18() As String
            Return If(_cachedStrings(18), Decode(18, 157, 14))
        End Function

        Public Shared Function GetText19() As String
            ' Entry 19 spans bytes 171 to 232. 171 + 62 = 233 is both its end and the offset of
            ' entry 20.
            Return If(_cachedStrings(19), Decode(19, 171, 62))
        End Function

        Public Shared Function GetText20() As String
            Return If(_cachedStrings(20), Decode(20, 233, 7))
        End Function

        Public Shared Function GetText21() As String
            Return If(_cachedStrings(21), Decode(21, 240, 3))
        End Function

        Public Shared Function GetText22() As String
            ' 243 + 60 = 303, which is the offset entry 23 uses, so no bytes lie between the two
            ' entries.
            Return If(_cachedStrings(22), Decode(22, 243, 60))
        End Function

        Public Shared Function GetText23() As String
            Return If(_cachedStrings(23), Decode(23, 303, 19))
        End Function

        Public Shared Function GetText24() As String
            ' A count of 0 gives a zero-length range, so the next entry starts at the same offset,
            ' 322.
            Return If(_cachedStrings(24), Decode(24, 322, 0))
        End Function

        Public Shared Function GetText25() As String
            ' Starts where entry 24 starts, because entry 24 uses no bytes.
            Return If(_cachedStrings(25), Decode(25, 322, 22))
        End Function

        Public Shared Function GetText26() As String
            ' 344 is entry 25's offset 322 plus its count 22.
            Return If(_cachedStrings(26), Decode(26, 344, 28))
        End Function

        Public Shared Function GetText27() As String
            ' md_Commands_Glass reads this into LicenseActivatedLevel while its type initialises.
            ' If nothing has touched StringTable before then, that read also runs StringTable's
            ' shared constructor.
            Return If(_cachedStrings(27), Decode(27, 372, 31))
        End Function

        Public Shared Function GetText28() As String
            ' Entries 28 and 29 are the two prompt messages of SheetSetRenumberSetup. The second
            ' replaces Message on the same PromptStringOptions object.
            Return If(_cachedStrings(28), Decode(28, 403, 61))
        End Function

        Public Shared Function GetText29() As String
            Return If(_cachedStrings(29), Decode(29, 464, 50))
        End Function

        Public Shared Function GetText30() As String
            ' Entry 30 is the message box text shown when ValidCadVersion fails, and GetText31 is
            ' that box's caption. At 135 bytes it is the longest entry: 514 + 135 = 649.
            Return If(_cachedStrings(30), Decode(30, 514, 135))
        End Function

        Public Shared Function GetText31() As String
            Return If(_cachedStrings(31), Decode(31, 649, 22))
        End Function

        Public Shared Function GetText32() As String
            Return If(_cachedStrings(32), Decode(32, 671, 39))
        End Function

        Public Shared Function GetText33() As String
            ' Entries 32 and 33 wrap a missing sheet set path in one editor message, with 32
            ' before the path and 33 after it.
            Return If(_cachedStrings(33), Decode(33, 710, 2))
        End Function

        Public Shared Function GetText34() As String
            ' Entry 34 prefixes the found path before the keyword prompt, which takes GetText35 as
            ' its message.
            Return If(_cachedStrings(34), Decode(34, 712, 35))
        End Function

        Public Shared Function GetText35() As String
            Return If(_cachedStrings(35), Decode(35, 747, 56))
        End Function

        Public Shared Function GetText36() As String
            Return If(_cachedStrings(36), Decode(36, 803, 12))
        End Function

        Public Shared Function GetText37() As String
            Return If(_cachedStrings(37), Decode(37, 815, 6))
        End Function

        Public Shared Function GetText38() As String
            ' This text is assigned to OpenFileDialog.Filter, so it must keep the description and
            ' pattern pairs separated by vertical bars that Filter requires. Otherwise the
            ' assignment throws ArgumentException, which the renumber command's Catch reports.
            Return If(_cachedStrings(38), Decode(38, 821, 15))
        End Function

        Public Shared Function GetText39() As String
            Return If(_cachedStrings(39), Decode(39, 836, 36))
        End Function

        Public Shared Function GetText40() As String
            ' Entries 40 to 46 are editor messages of the renumber command and are used in
            ' ascending order as it runs. Entries 44 and 45 are written alone; the others have a
            ' value appended.
            Return If(_cachedStrings(40), Decode(40, 872, 25))
        End Function

        Public Shared Function GetText41() As String
            Return If(_cachedStrings(41), Decode(41, 897, 22))
        End Function

        Public Shared Function GetText42() As String
            Return If(_cachedStrings(42), Decode(42, 919, 37))
        End Function

        Public Shared Function GetText43() As String
            Return If(_cachedStrings(43), Decode(43, 956, 35))
        End Function

        Public Shared Function GetText44() As String
            Return If(_cachedStrings(44), Decode(44, 991, 15))
        End Function

        Public Shared Function GetText45() As String
            Return If(_cachedStrings(45), Decode(45, 1006, 18))
        End Function

        Public Shared Function GetText46() As String
            Return If(_cachedStrings(46), Decode(46, 1024, 80))
        End Function

        Public Shared Function GetText47() As String
            ' Entry 47 is shared. The renumber loop puts it before each sheet title, and
            ' MessageBoxShow puts it before every message it writes, so changing this text changes
            ' both outputs.
            Return If(_cachedStrings(47), Decode(47, 1104, 2))
        End Function

        Public Shared Function GetText48() As String
            Return If(_cachedStrings(48), Decode(48, 1106, 2))
        End Function

        Public Shared Function GetText49() As String
            ' Entry 49 sits between a name and the assigned number in two messages. One reports a
            ' matched custom property, the other a built-in sheet field set by the Select Case.
            Return If(_cachedStrings(49), Decode(49, 1108, 3))
        End Function

        Public Shared Function GetText50() As String
            Return If(_cachedStrings(50), Decode(50, 1111, 57))
        End Function

        Public Shared Function GetText51() As String
            ' Entries 51 and 52 are two Case labels on one branch, so either setting value writes
            ' the number into the sheet's Number field.
            Return If(_cachedStrings(51), Decode(51, 1168, 12))
        End Function

        Public Shared Function GetText52() As String
            Return If(_cachedStrings(52), Decode(52, 1180, 6))
        End Function

        Public Shared Function GetText53() As String
            Return If(_cachedStrings(53), Decode(53, 1186, 5))
        End Function

        Public Shared Function GetText54() As String
            Return If(_cachedStrings(54), Decode(54, 1191, 11))
        End Function

        Public Shared Function GetText55() As String
            Return If(_cachedStrings(55), Decode(55, 1202, 7))
        End Function

        Public Shared Function GetText56() As String
            Return If(_cachedStrings(56), Decode(56, 1209, 8))
        End Function

        Public Shared Function GetText57() As String
            ' Entry 57 is the last Case label. 1217 + 8 = 1225 is where entry 58 begins.
            Return If(_cachedStrings(57), Decode(57, 1217, 8))
        End Function

        Public Shared Function GetText58() As String
            Return If(_cachedStrings(58), Decode(58, 1225, 4))
        End Function

        Public Shared Function GetText59() As String
            ' Entry 59 is written for a sheet only when neither a custom property nor a built-in
            ' field took the number.
            Return If(_cachedStrings(59), Decode(59, 1229, 28))
        End Function

        Public Shared Function GetText60() As String
            ' Entries 60 and 61 form the renumber command's error path. Entry 60 goes to the
            ' editor, and entry 61 prefixes the exception message passed to MessageBoxShow.
            Return If(_cachedStrings(60), Decode(60, 1257, 12))
        End Function

        Public Shared Function GetText61() As String
            Return If(_cachedStrings(61), Decode(61, 1269, 7))
        End Function

        Public Shared Function GetText62() As String
            ' Entry 62 is the editor message written when the licence check returns anything other
            ' than entry 27.
            Return If(_cachedStrings(62), Decode(62, 1276, 22))
        End Function

        Public Shared Function GetText63() As String
            ' This is the last entry and ends at byte 1305 (1298 + 7), so the table must hold at
            ' least 1305 bytes.
            Return If(_cachedStrings(63), Decode(63, 1298, 7))
        End Function

        ''' <summary>
        ''' Both shared arrays are built here rather than at their declarations. If anything here
        ''' throws, the type fails to initialise, and every later GetTextNN call throws
        ''' TypeInitializationException instead of returning text.
        ''' </summary>
        Shared Sub New()
            ' An upper bound of 63 gives 64 slots, indices 0 to 63, one per GetTextNN. A GetText64
            ' needs this raised to 64 and its bytes appended at offset 1305.
            _cachedStrings = New String(63) {}
            ' The literal holds the masked bytes in table order. To append a plain byte, store
            ' (plain Xor position Xor 170) And &HFF. For plain 65 at position 1305: 1305 And 255
            ' is 25, 25 Xor 170 is 179, and 65 Xor 179 is 242. The loop below then turns 242 back
            ' into 65.
            _encodedBytes = New Byte() {229, 205, 206, 218, 203, 219, 223, 156, 136, 139, 216, 153, 144, 142, 132, 141, 194, 131, 142, 144, 146, 145, 206, 216, 193, 220, 197, 195, 213, 210, 154, 199, 239, 248, 231, 252, 252, 236, 233, 254, 172, 231, 236, 237, 213, 239, 229, 247, 255, 255, 184, 223, 247, 243, 249, 238, 178, 223, 255, 242, 247, 227, 253, 250, 132, 152, 198, 128, 128, 134, 201, 157, 144, 140, 135, 147, 135, 138, 128, 132, 142, 154, 221, 220, 142, 141, 147, 154, 128, 146, 157, 151, 159, 155, 145, 208, 239, 170, 184, 185, 170, 174, 184, 172, 231, 137, 148, 131, 230, 144, 171, 183, 182, 191, 139, 177, 191, 173, 185, 185, 242, 149, 185, 189, 179, 164, 183, 184, 78, 100, 99, 102, 101, 76, 65, 73, 97, 66, 78, 66, 67, 75, 103, 68, 84, 88, 93, 85, 88, 77, 81, 116, 92, 64, 85, 67, 66, 126, 90, 70, 111, 121, 124, 41, 73, 99, 109, 126, 113, 102, 115, 12, 12, 10, 14, 40, 55, 54, 53, 52, 51, 50, 49, 48, 63, 62, 61, 60, 59, 58, 57, 56, 71, 70, 69, 68, 67, 66, 65, 64, 79, 78, 77, 76, 75, 74, 73, 72, 87, 86, 85, 84, 83, 82, 81, 80, 95, 94, 93, 92, 91, 90, 89, 88, 103, 102, 101, 100, 99, 98, 97, 64, 72, 99, 60, 97, 16, 34, 54, 101, 122, 39, 120, 84, 84, 114, 113, 112, 127, 126, 125, 124, 123, 122, 121, 120, 135, 134, 133, 132, 131, 130, 129, 128, 143, 142, 141, 140, 139, 138, 137, 136, 151, 150, 149, 148, 147, 146, 145, 144, 159, 158, 157, 156, 155, 154, 153, 152, 167, 166, 165, 164, 163, 162, 161, 160, 175, 174, 173, 172, 171, 138, 142, 183, 174, 170, 169, 217, 206, 247, 253, 240, 196, 230, 216, 254, 248, 240, 216, 252, 132, 131, 139, 222, 222, 220, 217, 223, 209, 213, 131, 132, 223, 223, 208, 210, 204, 158, 153, 200, 204, 199, 210, 206, 184, 167, 178, 220, 196, 207, 146, 193, 169, 168, 255, 251, 175, 250, 251, 255, 241, 167, 242, 165, 254, 163, 241, 166, 235, 185, 233, 184, 239, 236, 157, 232, 133, 224, 229, 229, 133, 145, 236, 226, 30, 124, 109, 123, 29, 26, 24, 108, 17, 23, 17, 102, 21, 99, 22, 17, 11, 124, 11, 124, 80, 75, 89, 79, 18, 71, 88, 84, 22, 68, 92, 80, 111, 127, 40, 122, 107, 123, 43, 126, 34, 96, 117, 114, 114, 104, 105, 37, 106, 105, 119, 105, 123, 109, 104, 100, 50, 125, 113, 124, 115, 55, 114, 122, 24, 75, 28, 6, 26, 14, 0, 77, 12, 22, 13, 3, 3, 21, 94, 69, 63, 21, 12, 28, 12, 95, 8, 21, 23, 83, 3, 25, 19, 18, 0, 82, 57, 107, 56, 59, 33, 63, 41, 63, 54, 58, 96, 47, 39, 42, 33, 101, 60, 52, 42, 121, 45, 55, 57, 56, 38, 115, 62, 36, 59, 53, 49, 39, 144, 139, 252, 193, 203, 143, 197, 195, 209, 215, 193, 205, 202, 194, 192, 133, 204, 222, 202, 202, 215, 208, 210, 157, 221, 213, 144, 251, 226, 245, 148, 230, 226, 238, 237, 253, 174, 220, 233, 249, 162, 209, 229, 239, 243, 234, 230, 224, 232, 187, 235, 236, 238, 239, 243, 239, 230, 224, 176, 228, 230, 183, 224, 250, 202, 170, 157, 157, 129, 172, 173, 169, 194, 209, 208, 211, 208, 199, 139, 139, 150, 130, 214, 244, 244, 188, 147, 147, 134, 146, 147, 133, 214, 130, 135, 213, 171, 191, 232, 160, 160, 169, 163, 141, 168, 183, 162, 182, 169, 181, 168, 161, 244, 184, 183, 180, 254, 185, 179, 175, 242, 190, 191, 163, 179, 247, 181, 166, 89, 66, 91, 93, 79, 65, 79, 72, 12, 105, 116, 99, 6, 116, 76, 64, 95, 79, 24, 106, 91, 75, 28, 111, 87, 93, 69, 92, 84, 82, 70, 56, 0, 74, 123, 122, 97, 108, 101, 108, 118, 102, 100, 33, 117, 111, 97, 96, 110, 59, 107, 124, 106, 63, 122, 116, 126, 118, 48, 127, 121, 99, 52, 115, 5, 30, 6, 13, 84, 79, 66, 77, 111, 105, 33, 18, 21, 8, 7, 12, 27, 15, 29, 29, 94, 12, 20, 24, 23, 7, 80, 2, 19, 3, 84, 19, 35, 39, 45, 105, 40, 32, 57, 35, 38, 121, 96, 111, 102, 3, 43, 101, 35, 52, 45, 121, 41, 62, 50, 41, 114, 39, 63, 113, 36, 50, 58, 32, 199, 201, 205, 219, 142, 198, 202, 141, 205, 209, 128, 210, 195, 203, 193, 198, 206, 155, 215, 205, 214, 218, 206, 157, 214, 192, 196, 145, 208, 222, 216, 208, 181, 177, 168, 218, 235, 227, 233, 238, 246, 163, 239, 245, 238, 226, 246, 214, 255, 247, 253, 250, 234, 219, 207, 201, 178, 245, 249, 253, 243, 228, 232, 191, 196, 143, 155, 157, 189, 138, 128, 136, 129, 151, 192, 128, 136, 199, 165, 144, 142, 148, 187, 184, 186, 223, 175, 149, 151, 150, 132, 209, 165, 146, 128, 213, 142, 152, 156, 233, 168, 166, 160, 168, 207, 201, 147, 169, 163, 162, 176, 229, 137, 190, 172, 249, 170, 176, 252, 175, 183, 189, 165, 188, 180, 178, 166, 239, 10, 38, 34, 125, 65, 91, 77, 65, 2, 112, 72, 68, 67, 83, 4, 102, 85, 78, 86, 77, 30, 2, 28, 48, 56, 117, 89, 95, 82, 94, 90, 82, 42, 120, 96, 108, 107, 123, 44, 126, 103, 119, 32, 98, 115, 116, 112, 106, 119, 59, 104, 107, 113, 111, 121, 111, 102, 106, 42, 49, 27, 29, 71, 125, 15, 14, 28, 73, 29, 10, 24, 77, 1, 22, 19, 21, 9, 10, 68, 21, 8, 20, 8, 28, 12, 11, 5, 93, 20, 28, 5, 31, 18, 77, 84, 120, 64, 107, 118, 105, 0, 32, 56, 109, 36, 44, 53, 47, 34, 105, 73, 79, 119, 118, 117, 116, 115, 114, 113, 112, 127, 126, 125, 124, 123, 122, 121, 120, 167, 161, 239, 198, 199, 193, 203, 141, 214, 203, 210, 206, 211, 192, 204, 133, 201, 211, 221, 220, 202, 204, 156, 220, 220, 215, 144, 215, 223, 217, 208, 149, 233, 254, 251, 253, 225, 226, 172, 253, 240, 236, 240, 228, 244, 243, 253, 165, 245, 233, 184, 250, 241, 242, 241, 242, 252, 179, 224, 227, 249, 231, 241, 231, 158, 146, 200, 157, 134, 142, 152, 205, 143, 130, 148, 130, 142, 130, 151, 197, 247, 241, 194, 217, 222, 194, 220, 221, 188, 156, 208, 146, 131, 132, 128, 154, 167, 235, 184, 187, 161, 191, 169, 191, 182, 186, 224, 172, 167, 179, 167, 173, 191, 168, 246, 249, 157, 183, 185, 190, 185, 243, 179, 190, 187, 186, 187, 187, 10, 91, 90, 70, 94, 74, 94, 89, 75, 70, 83, 1, 8, 9, 10, 5, 105, 115, 125, 124, 106, 31, 114, 104, 127, 113, 117, 99, 120, 98, 121, 119, 79, 89, 92, 64, 90, 67, 73, 73, 71, 80, 67, 83, 79, 87, 80, 76, 85, 85, 72, 76, 76, 79, 83, 78, 87, 80, 81, 69, 83, 80, 91, 71, 51, 57, 45, 63, 39, 60, 37, 34, 44, 44, 43, 79, 70, 10, 5, 17, 25, 19, 29, 29, 94, 15, 14, 18, 2, 22, 2, 5, 15, 87, 26, 26, 62, 107, 46, 38, 59, 33, 40, 99, 98, 78, 74, 108, 107, 106, 105, 104, 119, 118, 117, 116, 115, 26, 46, 47, 61, 33, 106, 113, 2, 37, 61, 52, 198, 139, 196, 192, 205, 202, 194, 222, 199, 131, 197, 217, 214, 206, 214, 192, 222, 149, 249, 250, 255, 251, 234, 248, 224}
            ' The mask for byte i depends on its absolute position in the whole table, not its
            ' position within an entry. A new entry's bytes must therefore be masked using the
            ' offsets they will occupy.
            For i As Integer = 0 To _encodedBytes.Length - 1
                ' Byte Xor Integer widens to Integer, and i passes 255 after the first 256 bytes.
                ' The And &HFF keeps CByte from throwing OverflowException. For i = 300: 300 Xor
                ' 170 = 390, masked to 134. Running the loop a second time would mask the table
                ' again, because Xor with the same key reverses itself.
                _encodedBytes(i) = CByte((_encodedBytes(i) Xor i Xor 170) And &HFF)
            Next
        End Sub
    End Class
End Namespace
