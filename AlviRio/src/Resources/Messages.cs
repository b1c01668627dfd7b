using System.Runtime.InteropServices;

namespace Resources {
    [StructLayout(LayoutKind.Auto, CharSet = CharSet.Auto)]
    internal class Messages {
        internal static byte[] EncodedData;
        internal static string[] CachedStrings;
        private static string Decode(int index, int offset, int count) {
            string value = System.Text.Encoding.UTF8.GetString(EncodedData, offset, count);
            CachedStrings[index] = value;
            return value;
        }
        public static string GetString0() {
            return CachedStrings[0] ?? Decode(0, 0, 8);
        }
        public static string GetString1() {
            return CachedStrings[1] ?? Decode(1, 8, 6);
        }
        public static string GetString2() {
            return CachedStrings[2] ?? Decode(2, 14, 6);
        }
        public static string GetString3() {
            return CachedStrings[3] ?? Decode(3, 20, 1);
        }
        public static string GetString4() {
            return CachedStrings[4] ?? Decode(4, 21, 9);
        }
        public static string GetString5() {
            return CachedStrings[5] ?? Decode(5, 30, 10);
        }
        public static string GetString6() {
            return CachedStrings[6] ?? Decode(6, 40, 4);
        }
        public static string GetString7() {
            return CachedStrings[7] ?? Decode(7, 44, 26);
        }
        public static string GetString8() {
            return CachedStrings[8] ?? Decode(8, 70, 13);
        }
        public static string GetString9() {
            return CachedStrings[9] ?? Decode(9, 83, 13);
        }
        public static string GetString10() {
            return CachedStrings[10] ?? Decode(10, 96, 9);
        }
        public static string GetString11() {
            return CachedStrings[11] ?? Decode(11, 105, 9);
        }
        public static string GetString12() {
            return CachedStrings[12] ?? Decode(12, 114, 12);
        }
        public static string GetString13() {
            return CachedStrings[13] ?? Decode(13, 126, 62);
        }
        public static string GetString14() {
            return CachedStrings[14] ?? Decode(14, 188, 7);
        }
        public static string GetString15() {
            return CachedStrings[15] ?? Decode(15, 195, 3);
        }
        public static string GetString16() {
            return CachedStrings[16] ?? Decode(16, 198, 60);
        }
        public static string GetString17() {
            return CachedStrings[17] ?? Decode(17, 258, 19);
        }
        public static string GetString18() {
            return CachedStrings[18] ?? Decode(18, 277, 0);
        }
        public static string GetString19() {
            return CachedStrings[19] ?? Decode(19, 277, 22);
        }
        public static string GetString20() {
            return CachedStrings[20] ?? Decode(20, 299, 28);
        }
        public static string GetString21() {
            return CachedStrings[21] ?? Decode(21, 327, 31);
        }
        public static string GetString22() {
            return CachedStrings[22] ?? Decode(22, 358, 61);
        }
        public static string GetString23() {
            return CachedStrings[23] ?? Decode(23, 419, 50);
        }
        public static string GetString24() {
            return CachedStrings[24] ?? Decode(24, 469, 136);
        }
        public static string GetString25() {
            return CachedStrings[25] ?? Decode(25, 605, 22);
        }
        public static string GetString26() {
            return CachedStrings[26] ?? Decode(26, 627, 39);
        }
        public static string GetString27() {
            return CachedStrings[27] ?? Decode(27, 666, 2);
        }
        public static string GetString28() {
            return CachedStrings[28] ?? Decode(28, 668, 35);
        }
        public static string GetString29() {
            return CachedStrings[29] ?? Decode(29, 703, 56);
        }
        public static string GetString30() {
            return CachedStrings[30] ?? Decode(30, 759, 12);
        }
        public static string GetString31() {
            return CachedStrings[31] ?? Decode(31, 771, 6);
        }
        public static string GetString32() {
            return CachedStrings[32] ?? Decode(32, 777, 15);
        }
        public static string GetString33() {
            return CachedStrings[33] ?? Decode(33, 792, 36);
        }
        public static string GetString34() {
            return CachedStrings[34] ?? Decode(34, 828, 25);
        }
        public static string GetString35() {
            return CachedStrings[35] ?? Decode(35, 853, 22);
        }
        public static string GetString36() {
            return CachedStrings[36] ?? Decode(36, 875, 37);
        }
        public static string GetString37() {
            return CachedStrings[37] ?? Decode(37, 912, 35);
        }
        public static string GetString38() {
            return CachedStrings[38] ?? Decode(38, 947, 15);
        }
        public static string GetString39() {
            return CachedStrings[39] ?? Decode(39, 962, 18);
        }
        public static string GetString40() {
            return CachedStrings[40] ?? Decode(40, 980, 80);
        }
        public static string GetString41() {
            return CachedStrings[41] ?? Decode(41, 1060, 2);
        }
        public static string GetString42() {
            return CachedStrings[42] ?? Decode(42, 1062, 2);
        }
        public static string GetString43() {
            return CachedStrings[43] ?? Decode(43, 1064, 3);
        }
        public static string GetString44() {
            return CachedStrings[44] ?? Decode(44, 1067, 57);
        }
        public static string GetString45() {
            return CachedStrings[45] ?? Decode(45, 1124, 12);
        }
        public static string GetString46() {
            return CachedStrings[46] ?? Decode(46, 1136, 6);
        }
        public static string GetString47() {
            return CachedStrings[47] ?? Decode(47, 1142, 5);
        }
        public static string GetString48() {
            return CachedStrings[48] ?? Decode(48, 1147, 11);
        }
        public static string GetString49() {
            return CachedStrings[49] ?? Decode(49, 1158, 7);
        }
        public static string GetString50() {
            return CachedStrings[50] ?? Decode(50, 1165, 8);
        }
        public static string GetString51() {
            return CachedStrings[51] ?? Decode(51, 1173, 8);
        }
        public static string GetString52() {
            return CachedStrings[52] ?? Decode(52, 1181, 4);
        }
        public static string GetString53() {
            return CachedStrings[53] ?? Decode(53, 1185, 28);
        }
        public static string GetString54() {
            return CachedStrings[54] ?? Decode(54, 1213, 152);
        }
        public static string GetString55() {
            return CachedStrings[55] ?? Decode(55, 1365, 12);
        }
        public static string GetString56() {
            return CachedStrings[56] ?? Decode(56, 1377, 7);
        }
        public static string GetString57() {
            return CachedStrings[57] ?? Decode(57, 1384, 22);
        }
        public static string GetString58() {
            return CachedStrings[58] ?? Decode(58, 1406, 7);
        }
        static Messages() {
            CachedStrings = new string[59];
            EncodedData = new byte[]{229, 205, 206, 218, 203, 219, 223, 156, 136, 139, 216, 153, 144, 142, 132, 141, 194, 131, 142, 144, 146, 145, 206, 216, 193, 220, 197, 195, 213, 210, 154, 199, 239, 248, 231, 252, 252, 236, 233, 254, 172, 231, 236, 237, 213, 239, 229, 247, 255, 255, 184, 223, 247, 243, 249, 238, 178, 223, 255, 242, 247, 227, 253, 250, 132, 152, 198, 128, 128, 134, 201, 157, 144, 140, 135, 147, 135, 138, 128, 132, 142, 154, 221, 220, 142, 141, 147, 154, 128, 146, 157, 151, 159, 155, 145, 208, 239, 170, 184, 185, 170, 174, 184, 172, 231, 137, 148, 131, 230, 144, 171, 183, 182, 191, 139, 177, 191, 173, 185, 185, 242, 149, 185, 189, 179, 164, 217, 223, 39, 33, 5, 4, 3, 2, 1, 0, 15, 14, 13, 12, 11, 10, 9, 8, 23, 22, 21, 20, 19, 18, 17, 16, 31, 30, 29, 28, 27, 26, 25, 24, 39, 38, 37, 36, 35, 34, 33, 32, 47, 46, 45, 44, 43, 42, 41, 40, 55, 54, 53, 52, 51, 50, 49, 48, 63, 62, 29, 27, 54, 107, 52, 67, 15, 25, 72, 73, 18, 79, 97, 103, 79, 78, 77, 76, 75, 74, 73, 72, 87, 86, 85, 84, 83, 82, 81, 80, 95, 94, 93, 92, 91, 90, 89, 88, 103, 102, 101, 100, 99, 98, 97, 96, 111, 110, 109, 108, 107, 106, 105, 104, 119, 118, 117, 116, 115, 114, 113, 112, 127, 126, 125, 124, 123, 122, 121, 120, 167, 161, 154, 157, 159, 158, 236, 253, 202, 194, 205, 247, 211, 239, 203, 203, 221, 247, 209, 215, 214, 220, 139, 141, 129, 134, 130, 130, 128, 212, 209, 140, 178, 191, 191, 191, 235, 238, 189, 191, 186, 173, 179, 203, 210, 197, 169, 183, 162, 253, 172, 250, 253, 168, 174, 252, 167, 164, 162, 162, 242, 165, 240, 173, 142, 222, 139, 216, 140, 222, 141, 220, 209, 162, 213, 182, 213, 210, 208, 182, 188, 195, 207, 205, 169, 186, 174, 206, 199, 199, 177, 194, 194, 198, 179, 198, 142, 249, 252, 248, 137, 252, 137, 163, 182, 166, 178, 225, 178, 175, 161, 229, 169, 179, 189, 188, 170, 255, 175, 184, 166, 244, 163, 241, 181, 162, 167, 161, 69, 70, 8, 89, 92, 64, 92, 72, 80, 87, 89, 1, 72, 70, 73, 64, 26, 93, 87, 75, 30, 75, 83, 73, 83, 95, 16, 95, 67, 90, 86, 80, 120, 49, 40, 76, 96, 123, 105, 127, 34, 119, 104, 100, 38, 116, 108, 96, 127, 111, 63, 106, 62, 111, 110, 114, 98, 118, 98, 101, 111, 55, 122, 116, 7, 14, 72, 15, 1, 29, 76, 30, 10, 6, 5, 21, 70, 9, 17, 8, 24, 30, 10, 67, 94, 43, 20, 24, 82, 26, 30, 2, 2, 22, 24, 25, 47, 47, 104, 63, 43, 61, 63, 36, 45, 45, 96, 46, 32, 103, 14, 17, 24, 123, 11, 49, 59, 58, 40, 125, 1, 54, 36, 113, 4, 50, 58, 32, 199, 201, 205, 219, 142, 220, 217, 221, 210, 204, 210, 213, 213, 135, 209, 213, 154, 207, 215, 153, 255, 202, 200, 210, 241, 242, 244, 145, 132, 135, 134, 128, 170, 228, 230, 229, 247, 161, 129, 135, 201, 234, 238, 229, 234, 254, 164, 230, 245, 245, 236, 248, 253, 235, 188, 244, 252, 245, 255, 209, 252, 227, 246, 226, 133, 153, 132, 141, 192, 140, 131, 128, 194, 133, 143, 147, 198, 138, 139, 151, 159, 219, 153, 138, 141, 150, 143, 137, 147, 157, 147, 148, 216, 189, 160, 183, 234, 152, 160, 172, 171, 187, 236, 158, 167, 183, 224, 147, 163, 169, 177, 168, 184, 190, 170, 212, 212, 158, 175, 174, 189, 176, 185, 176, 162, 178, 176, 245, 89, 67, 77, 76, 90, 15, 95, 72, 86, 3, 70, 72, 74, 66, 4, 75, 85, 79, 24, 95, 81, 74, 82, 89, 8, 19, 30, 17, 59, 61, 117, 70, 121, 100, 107, 96, 111, 123, 105, 105, 34, 112, 104, 100, 99, 115, 36, 118, 127, 111, 56, 127, 119, 115, 121, 61, 116, 124, 101, 127, 114, 45, 52, 59, 74, 47, 7, 73, 23, 0, 25, 77, 21, 2, 14, 21, 70, 19, 11, 69, 8, 30, 22, 12, 19, 29, 25, 15, 82, 26, 22, 81, 25, 5, 84, 6, 47, 39, 45, 42, 58, 111, 35, 57, 42, 38, 50, 97, 34, 52, 48, 101, 60, 50, 52, 60, 97, 101, 124, 14, 55, 63, 53, 50, 34, 119, 59, 33, 194, 206, 218, 250, 203, 195, 201, 206, 214, 231, 243, 245, 134, 193, 205, 201, 223, 200, 196, 147, 144, 219, 207, 201, 225, 214, 220, 212, 213, 195, 148, 212, 228, 171, 201, 252, 250, 224, 207, 204, 198, 163, 211, 233, 227, 226, 240, 165, 201, 254, 236, 185, 218, 204, 200, 189, 244, 250, 252, 244, 155, 157, 199, 253, 143, 142, 156, 201, 189, 138, 152, 205, 150, 140, 192, 147, 131, 137, 145, 136, 152, 158, 138, 195, 222, 242, 246, 169, 157, 135, 145, 157, 214, 164, 156, 144, 175, 191, 232, 138, 161, 186, 162, 185, 226, 254, 224, 204, 204, 129, 173, 171, 190, 178, 182, 190, 254, 172, 180, 184, 183, 167, 240, 162, 179, 163, 244, 182, 95, 88, 92, 70, 67, 15, 92, 95, 77, 83, 69, 83, 82, 94, 30, 5, 55, 49, 107, 81, 91, 90, 72, 29, 65, 86, 68, 17, 85, 66, 71, 65, 101, 102, 40, 121, 124, 96, 124, 104, 112, 119, 121, 33, 96, 104, 113, 107, 126, 33, 56, 20, 20, 63, 34, 61, 92, 124, 100, 49, 112, 120, 97, 123, 14, 69, 101, 99, 67, 66, 65, 64, 79, 78, 77, 76, 75, 74, 73, 72, 87, 86, 85, 84, 115, 117, 59, 18, 27, 29, 23, 81, 2, 31, 6, 26, 63, 44, 32, 105, 61, 39, 41, 40, 54, 48, 96, 32, 40, 35, 100, 35, 51, 53, 60, 121, 61, 42, 47, 41, 61, 62, 112, 33, 36, 56, 36, 48, 216, 223, 209, 137, 193, 221, 140, 206, 205, 206, 205, 206, 200, 135, 212, 215, 213, 203, 221, 203, 202, 198, 156, 201, 218, 210, 196, 145, 219, 214, 192, 214, 226, 238, 251, 169, 131, 133, 182, 173, 162, 190, 160, 161, 200, 232, 164, 230, 239, 232, 236, 246, 243, 191, 236, 239, 253, 227, 245, 227, 226, 238, 180, 248, 139, 159, 139, 129, 139, 156, 194, 205, 161, 139, 133, 130, 141, 199, 135, 138, 151, 150, 151, 151, 222, 143, 142, 146, 130, 150, 130, 133, 159, 146, 135, 213, 228, 229, 230, 233, 157, 135, 137, 136, 150, 227, 142, 148, 139, 133, 129, 151, 148, 142, 149, 155, 155, 141, 136, 148, 134, 159, 149, 149, 147, 132, 151, 135, 99, 123, 124, 96, 97, 97, 124, 120, 112, 115, 111, 114, 99, 100, 101, 113, 127, 124, 119, 107, 103, 109, 121, 107, 123, 96, 121, 126, 120, 120, 127, 27, 42, 102, 105, 125, 109, 103, 105, 105, 34, 115, 114, 110, 118, 98, 118, 113, 99, 59, 118, 118, 106, 63, 122, 114, 103, 125, 116, 63, 54, 26, 30, 70, 11, 29, 13, 73, 29, 7, 9, 8, 22, 67, 19, 4, 18, 71, 0, 4, 14, 26, 66, 89, 14, 19, 25, 28, 1, 22, 80, 28, 23, 28, 17, 85, 57, 62, 58, 44, 110, 38, 56, 109, 43, 48, 96, 47, 41, 51, 100, 42, 42, 62, 54, 121, 55, 49, 124, 62, 39, 33, 34, 52, 56, 35, 116, 6, 194, 206, 205, 221, 142, 252, 201, 217, 130, 238, 193, 207, 199, 192, 193, 215, 154, 235, 217, 213, 219, 203, 200, 216, 156, 147, 255, 197, 222, 210, 198, 194, 227, 248, 237, 165, 174, 253, 233, 226, 242, 230, 238, 161, 242, 239, 225, 165, 233, 243, 253, 252, 234, 191, 239, 248, 230, 179, 228, 254, 182, 240, 241, 225, 202, 158, 152, 141, 143, 155, 137, 137, 194, 147, 146, 142, 150, 130, 150, 145, 147, 158, 139, 215, 222, 242, 246, 208, 223, 222, 221, 220, 219, 218, 217, 216, 231, 142, 186, 187, 161, 189, 246, 237, 150, 177, 169, 160, 170, 231, 168, 172, 185, 190, 182, 170, 187, 255, 185, 165, 162, 186, 162, 180, 178, 249, 149, 150, 107, 111, 126, 108, 124};
            for (int i = 0; i < EncodedData.Length; i++) {
                EncodedData[i] = (byte)(EncodedData[i] ^ i ^ 170);
            }
        }
    }
}
