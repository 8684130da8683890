namespace SchemaDialogs
{
    internal sealed partial class StringTable
    {
        internal static byte[] Bytes;
        internal static global::System.Text.Encoding TextEncoding;

        internal static string ReadStringAt14598Len38()
        {
            return TextEncoding.GetString(Bytes, 14598, 38);
        }

        internal static string ReadStringAt20516Len22()
        {
            return TextEncoding.GetString(Bytes, 20516, 22);
        }

        internal static string ReadStringAt3198Len10()
        {
            return TextEncoding.GetString(Bytes, 3198, 10);
        }

        internal static string ReadStringAt39004Len24()
        {
            return TextEncoding.GetString(Bytes, 39004, 24);
        }

        internal static string ReadStringAt18804Len12()
        {
            return TextEncoding.GetString(Bytes, 18804, 12);
        }

        internal static string ReadStringAt17460Len28()
        {
            return TextEncoding.GetString(Bytes, 17460, 28);
        }

        internal static string ReadStringAt838Len2()
        {
            return TextEncoding.GetString(Bytes, 838, 2);
        }

        internal static string ReadStringAt17460Len20()
        {
            return TextEncoding.GetString(Bytes, 17460, 20);
        }

        internal static string ReadStringAt7358Len40()
        {
            return TextEncoding.GetString(Bytes, 7358, 40);
        }

        internal static string ReadStringAt6586Len30()
        {
            return TextEncoding.GetString(Bytes, 6586, 30);
        }

        internal static string ReadStringAt9570Len8()
        {
            return TextEncoding.GetString(Bytes, 9570, 8);
        }

        internal static string ReadStringAt29656Len28()
        {
            return TextEncoding.GetString(Bytes, 29656, 28);
        }

        internal static string ReadStringAt14944Len14()
        {
            return TextEncoding.GetString(Bytes, 14944, 14);
        }

        internal static string ReadStringAt8692Len2()
        {
            return TextEncoding.GetString(Bytes, 8692, 2);
        }

        internal static string ReadStringAt5948Len16()
        {
            return TextEncoding.GetString(Bytes, 5948, 16);
        }

        internal static string ReadStringAt2468Len12()
        {
            return TextEncoding.GetString(Bytes, 2468, 12);
        }

        internal static string ReadStringAt32230Len24()
        {
            return TextEncoding.GetString(Bytes, 32230, 24);
        }

        internal static string ReadStringAt8946Len4()
        {
            return TextEncoding.GetString(Bytes, 8946, 4);
        }

        internal static string ReadStringAt12286Len22()
        {
            return TextEncoding.GetString(Bytes, 12286, 22);
        }

        internal static string ReadStringAt16064Len24()
        {
            return TextEncoding.GetString(Bytes, 16064, 24);
        }

        internal static string ReadStringAt2468Len20()
        {
            return TextEncoding.GetString(Bytes, 2468, 20);
        }

        internal static string ReadStringAt30144Len34()
        {
            return TextEncoding.GetString(Bytes, 30144, 34);
        }

        internal static string ReadStringAt13230Len22()
        {
            return TextEncoding.GetString(Bytes, 13230, 22);
        }

        internal static string ReadStringAt15520Len28()
        {
            return TextEncoding.GetString(Bytes, 15520, 28);
        }

        internal static string ReadStringAt28864Len22()
        {
            return TextEncoding.GetString(Bytes, 28864, 22);
        }

        internal static string ReadStringAt12336Len28()
        {
            return TextEncoding.GetString(Bytes, 12336, 28);
        }

        internal static string ReadStringAt14762Len28()
        {
            return TextEncoding.GetString(Bytes, 14762, 28);
        }

        internal static string ReadStringAt1986Len18()
        {
            return TextEncoding.GetString(Bytes, 1986, 18);
        }

        internal static string ReadStringAt19372Len14()
        {
            return TextEncoding.GetString(Bytes, 19372, 14);
        }

        internal static string ReadStringAt28558Len18()
        {
            return TextEncoding.GetString(Bytes, 28558, 18);
        }

        internal static string ReadStringAt450Len2()
        {
            return TextEncoding.GetString(Bytes, 450, 2);
        }

        internal static string ReadStringAt12286Len30()
        {
            return TextEncoding.GetString(Bytes, 12286, 30);
        }

        internal static string ReadStringAt12324Len46()
        {
            return TextEncoding.GetString(Bytes, 12324, 46);
        }

        internal static string ReadStringAt18106Len8()
        {
            return TextEncoding.GetString(Bytes, 18106, 8);
        }

        internal static string ReadStringAt17488Len40()
        {
            return TextEncoding.GetString(Bytes, 17488, 40);
        }

        internal static string ReadStringAt4430Len8()
        {
            return TextEncoding.GetString(Bytes, 4430, 8);
        }

        internal static string ReadStringAt16796Len40()
        {
            return TextEncoding.GetString(Bytes, 16796, 40);
        }

        internal static string ReadStringAt7986Len22()
        {
            return TextEncoding.GetString(Bytes, 7986, 22);
        }

        internal static string ReadStringAt272Len2()
        {
            return TextEncoding.GetString(Bytes, 272, 2);
        }

        internal static string ReadStringAt30778Len26()
        {
            return TextEncoding.GetString(Bytes, 30778, 26);
        }

        internal static string ReadStringAt23562Len82()
        {
            return TextEncoding.GetString(Bytes, 23562, 82);
        }

        internal static string ReadStringAt33982Len24()
        {
            return TextEncoding.GetString(Bytes, 33982, 24);
        }

        internal static string ReadStringAt21582Len22()
        {
            return TextEncoding.GetString(Bytes, 21582, 22);
        }

        internal static string ReadStringAt38874Len20()
        {
            return TextEncoding.GetString(Bytes, 38874, 20);
        }

        internal static string ReadStringAt20904Len74()
        {
            return TextEncoding.GetString(Bytes, 20904, 74);
        }

        internal static string ReadStringAt19568Len110()
        {
            return TextEncoding.GetString(Bytes, 19568, 110);
        }

        internal static string ReadStringAt36368Len24()
        {
            return TextEncoding.GetString(Bytes, 36368, 24);
        }

        internal static string ReadStringAt1522Len22()
        {
            return TextEncoding.GetString(Bytes, 1522, 22);
        }

        internal static string ReadStringAt11468Len20()
        {
            return TextEncoding.GetString(Bytes, 11468, 20);
        }

        internal static string ReadStringAt39878Len8()
        {
            return TextEncoding.GetString(Bytes, 39878, 8);
        }

        internal static string ReadStringAt3406Len2()
        {
            return TextEncoding.GetString(Bytes, 3406, 2);
        }

        internal static string ReadStringAt32778Len8()
        {
            return TextEncoding.GetString(Bytes, 32778, 8);
        }

        internal static string ReadStringAt3442Len2()
        {
            return TextEncoding.GetString(Bytes, 3442, 2);
        }

        internal static string ReadStringAt32608Len8()
        {
            return TextEncoding.GetString(Bytes, 32608, 8);
        }

        internal static string ReadStringAt3406Len4()
        {
            return TextEncoding.GetString(Bytes, 3406, 4);
        }

        internal static string ReadStringAt5332Len34()
        {
            return TextEncoding.GetString(Bytes, 5332, 34);
        }

        internal static string ReadStringAt5332Len42()
        {
            return TextEncoding.GetString(Bytes, 5332, 42);
        }

        internal static string ReadStringAt4234Len30()
        {
            return TextEncoding.GetString(Bytes, 4234, 30);
        }

        internal static string ReadStringAt18272Len38()
        {
            return TextEncoding.GetString(Bytes, 18272, 38);
        }

        internal static string ReadStringAt3712Len32()
        {
            return TextEncoding.GetString(Bytes, 3712, 32);
        }

        internal static string ReadStringAt17632Len38()
        {
            return TextEncoding.GetString(Bytes, 17632, 38);
        }

        internal static string ReadStringAt8862Len34()
        {
            return TextEncoding.GetString(Bytes, 8862, 34);
        }

        internal static string ReadStringAt3114Len24()
        {
            return TextEncoding.GetString(Bytes, 3114, 24);
        }

        internal static string ReadStringAt336Len10()
        {
            return TextEncoding.GetString(Bytes, 336, 10);
        }

        internal static string ReadStringAt6454Len18()
        {
            return TextEncoding.GetString(Bytes, 6454, 18);
        }

        internal static string ReadStringAt8280Len12()
        {
            return TextEncoding.GetString(Bytes, 8280, 12);
        }

        internal static string ReadStringAt12536Len10()
        {
            return TextEncoding.GetString(Bytes, 12536, 10);
        }

        internal static string ReadStringAt8680Len4()
        {
            return TextEncoding.GetString(Bytes, 8680, 4);
        }

        internal static string ReadStringAt1980Len24()
        {
            return TextEncoding.GetString(Bytes, 1980, 24);
        }

        internal static string ReadStringAt2632Len26()
        {
            return TextEncoding.GetString(Bytes, 2632, 26);
        }

        internal static string ReadStringAt1334Len32()
        {
            return TextEncoding.GetString(Bytes, 1334, 32);
        }

        internal static string ReadStringAt28286Len22()
        {
            return TextEncoding.GetString(Bytes, 28286, 22);
        }

        internal static string ReadStringAt20500Len16()
        {
            return TextEncoding.GetString(Bytes, 20500, 16);
        }

        internal static string ReadStringAt8414Len24()
        {
            return TextEncoding.GetString(Bytes, 8414, 24);
        }

        internal static string ReadStringAt15682Len68()
        {
            return TextEncoding.GetString(Bytes, 15682, 68);
        }

        internal static string ReadStringAt14150Len62()
        {
            return TextEncoding.GetString(Bytes, 14150, 62);
        }

        internal static string ReadStringAt6500Len76()
        {
            return TextEncoding.GetString(Bytes, 6500, 76);
        }

        internal static string ReadStringAt4634Len56()
        {
            return TextEncoding.GetString(Bytes, 4634, 56);
        }

        internal static string ReadStringAt4640Len50()
        {
            return TextEncoding.GetString(Bytes, 4640, 50);
        }

        internal static string ReadStringAt452Len12()
        {
            return TextEncoding.GetString(Bytes, 452, 12);
        }

        internal static string ReadStringAt3644Len30()
        {
            return TextEncoding.GetString(Bytes, 3644, 30);
        }

        internal static string ReadStringAt11212Len30()
        {
            return TextEncoding.GetString(Bytes, 11212, 30);
        }

        internal static string ReadStringAt38456Len48()
        {
            return TextEncoding.GetString(Bytes, 38456, 48);
        }

        internal static string ReadStringAt18030Len42()
        {
            return TextEncoding.GetString(Bytes, 18030, 42);
        }

        internal static string ReadStringAt860Len36()
        {
            return TextEncoding.GetString(Bytes, 860, 36);
        }

        internal static string ReadStringAt15280Len54()
        {
            return TextEncoding.GetString(Bytes, 15280, 54);
        }

        internal static string ReadStringAt40526Len36()
        {
            return TextEncoding.GetString(Bytes, 40526, 36);
        }

        internal static string ReadStringAt7804Len36()
        {
            return TextEncoding.GetString(Bytes, 7804, 36);
        }

        internal static string ReadStringAt15368Len16()
        {
            return TextEncoding.GetString(Bytes, 15368, 16);
        }

        internal static string ReadStringAt39014Len14()
        {
            return TextEncoding.GetString(Bytes, 39014, 14);
        }

        internal static string ReadStringAt39276Len42()
        {
            return TextEncoding.GetString(Bytes, 39276, 42);
        }

        internal static string ReadStringAt38614Len38()
        {
            return TextEncoding.GetString(Bytes, 38614, 38);
        }

        internal static string ReadStringAt38002Len42()
        {
            return TextEncoding.GetString(Bytes, 38002, 42);
        }

        internal static string ReadStringAt16736Len36()
        {
            return TextEncoding.GetString(Bytes, 16736, 36);
        }

        internal static string ReadStringAt37344Len54()
        {
            return TextEncoding.GetString(Bytes, 37344, 54);
        }

        internal static string ReadStringAt36476Len60()
        {
            return TextEncoding.GetString(Bytes, 36476, 60);
        }

        internal static string ReadStringAt36482Len54()
        {
            return TextEncoding.GetString(Bytes, 36482, 54);
        }

        internal static string ReadStringAt1414Len100()
        {
            return TextEncoding.GetString(Bytes, 1414, 100);
        }

        internal static string ReadStringAt39886Len60()
        {
            return TextEncoding.GetString(Bytes, 39886, 60);
        }

        internal static string ReadStringAt39892Len54()
        {
            return TextEncoding.GetString(Bytes, 39892, 54);
        }

        internal static string ReadStringAt32896Len88()
        {
            return TextEncoding.GetString(Bytes, 32896, 88);
        }

        internal static string ReadStringAt31544Len48()
        {
            return TextEncoding.GetString(Bytes, 31544, 48);
        }

        internal static string ReadStringAt78Len42()
        {
            return TextEncoding.GetString(Bytes, 78, 42);
        }

        internal static string ReadStringAt36862Len48()
        {
            return TextEncoding.GetString(Bytes, 36862, 48);
        }

        internal static string ReadStringAt30060Len32()
        {
            return TextEncoding.GetString(Bytes, 30060, 32);
        }

        internal static string ReadStringAt29548Len50()
        {
            return TextEncoding.GetString(Bytes, 29548, 50);
        }

        internal static string ReadStringAt1290Len44()
        {
            return TextEncoding.GetString(Bytes, 1290, 44);
        }

        internal static string ReadStringAt34756Len50()
        {
            return TextEncoding.GetString(Bytes, 34756, 50);
        }

        internal static string ReadStringAt33770Len34()
        {
            return TextEncoding.GetString(Bytes, 33770, 34);
        }

        internal static string ReadStringAt33228Len8()
        {
            return TextEncoding.GetString(Bytes, 33228, 8);
        }

        internal static string ReadStringAt37016Len8()
        {
            return TextEncoding.GetString(Bytes, 37016, 8);
        }

        internal static string ReadStringAt27478Len54()
        {
            return TextEncoding.GetString(Bytes, 27478, 54);
        }

        internal static string ReadStringAt2502Len48()
        {
            return TextEncoding.GetString(Bytes, 2502, 48);
        }

        internal static string ReadStringAt26434Len54()
        {
            return TextEncoding.GetString(Bytes, 26434, 54);
        }

        internal static string ReadStringAt2526Len24()
        {
            return TextEncoding.GetString(Bytes, 2526, 24);
        }

        internal static string ReadStringAt13710Len16()
        {
            return TextEncoding.GetString(Bytes, 13710, 16);
        }

        internal static string ReadStringAt24976Len30()
        {
            return TextEncoding.GetString(Bytes, 24976, 30);
        }

        internal static string ReadStringAt24424Len46()
        {
            return TextEncoding.GetString(Bytes, 24424, 46);
        }

        internal static string ReadStringAt1314Len12()
        {
            return TextEncoding.GetString(Bytes, 1314, 12);
        }

        internal static string ReadStringAt40Len10()
        {
            return TextEncoding.GetString(Bytes, 40, 10);
        }

        internal static string ReadStringAt12286Len86()
        {
            return TextEncoding.GetString(Bytes, 12286, 86);
        }

        internal static string ReadStringAt24642Len18()
        {
            return TextEncoding.GetString(Bytes, 24642, 18);
        }

        internal static string ReadStringAt8668Len16()
        {
            return TextEncoding.GetString(Bytes, 8668, 16);
        }

        internal static string ReadStringAt3588Len22()
        {
            return TextEncoding.GetString(Bytes, 3588, 22);
        }

        internal static string ReadStringAt14112Len38()
        {
            return TextEncoding.GetString(Bytes, 14112, 38);
        }

        internal static string ReadStringAt13566Len28()
        {
            return TextEncoding.GetString(Bytes, 13566, 28);
        }

        internal static string ReadStringAt13006Len32()
        {
            return TextEncoding.GetString(Bytes, 13006, 32);
        }

        internal static string ReadStringAt19970Len26()
        {
            return TextEncoding.GetString(Bytes, 19970, 26);
        }

        internal static string ReadStringAt50Len12()
        {
            return TextEncoding.GetString(Bytes, 50, 12);
        }

        internal static string ReadStringAt19302Len26()
        {
            return TextEncoding.GetString(Bytes, 19302, 26);
        }

        internal static string ReadStringAt38070Len26()
        {
            return TextEncoding.GetString(Bytes, 38070, 26);
        }

        internal static string ReadStringAt37650Len14()
        {
            return TextEncoding.GetString(Bytes, 37650, 14);
        }

        internal static string ReadStringAt4456Len22()
        {
            return TextEncoding.GetString(Bytes, 4456, 22);
        }

        internal static string ReadStringAt13184Len18()
        {
            return TextEncoding.GetString(Bytes, 13184, 18);
        }

        internal static string ReadStringAt2336Len12()
        {
            return TextEncoding.GetString(Bytes, 2336, 12);
        }

        internal static string ReadStringAt31960Len50()
        {
            return TextEncoding.GetString(Bytes, 31960, 50);
        }

        internal static string ReadStringAt6010Len44()
        {
            return TextEncoding.GetString(Bytes, 6010, 44);
        }

        internal static string ReadStringAt4888Len12()
        {
            return TextEncoding.GetString(Bytes, 4888, 12);
        }

        internal static string ReadStringAt34006Len38()
        {
            return TextEncoding.GetString(Bytes, 34006, 38);
        }

        internal static string ReadStringAt28622Len26()
        {
            return TextEncoding.GetString(Bytes, 28622, 26);
        }

        internal static string ReadStringAt15424Len20()
        {
            return TextEncoding.GetString(Bytes, 15424, 20);
        }

        internal static string ReadStringAt28228Len12()
        {
            return TextEncoding.GetString(Bytes, 28228, 12);
        }

        internal static string ReadStringAt6392Len22()
        {
            return TextEncoding.GetString(Bytes, 6392, 22);
        }

        internal static string ReadStringAt27766Len26()
        {
            return TextEncoding.GetString(Bytes, 27766, 26);
        }

        internal static string ReadStringAt16040Len20()
        {
            return TextEncoding.GetString(Bytes, 16040, 20);
        }

        internal static string ReadStringAt27264Len12()
        {
            return TextEncoding.GetString(Bytes, 27264, 12);
        }

        internal static string ReadStringAt7688Len22()
        {
            return TextEncoding.GetString(Bytes, 7688, 22);
        }

        internal static string ReadStringAt22510Len34()
        {
            return TextEncoding.GetString(Bytes, 22510, 34);
        }

        internal static string ReadStringAt14826Len38()
        {
            return TextEncoding.GetString(Bytes, 14826, 38);
        }

        internal static string ReadStringAt17026Len28()
        {
            return TextEncoding.GetString(Bytes, 17026, 28);
        }

        internal static string ReadStringAt24334Len36()
        {
            return TextEncoding.GetString(Bytes, 24334, 36);
        }

        internal static string ReadStringAt16036Len28()
        {
            return TextEncoding.GetString(Bytes, 16036, 28);
        }

        internal static string ReadStringAt15420Len28()
        {
            return TextEncoding.GetString(Bytes, 15420, 28);
        }

        internal static string ReadStringAt4270Len32()
        {
            return TextEncoding.GetString(Bytes, 4270, 32);
        }

        internal static string ReadStringAt17322Len24()
        {
            return TextEncoding.GetString(Bytes, 17322, 24);
        }

        internal static string ReadStringAt35030Len44()
        {
            return TextEncoding.GetString(Bytes, 35030, 44);
        }

        internal static string ReadStringAt33954Len28()
        {
            return TextEncoding.GetString(Bytes, 33954, 28);
        }

        internal static string ReadStringAt36194Len34()
        {
            return TextEncoding.GetString(Bytes, 36194, 34);
        }

        internal static string ReadStringAt120Len62()
        {
            return TextEncoding.GetString(Bytes, 120, 62);
        }

        internal static string ReadStringAt37824Len24()
        {
            return TextEncoding.GetString(Bytes, 37824, 24);
        }

        internal static string ReadStringAt39318Len30()
        {
            return TextEncoding.GetString(Bytes, 39318, 30);
        }

        internal static string ReadStringAt29684Len34()
        {
            return TextEncoding.GetString(Bytes, 29684, 34);
        }

        internal static string ReadStringAt10398Len28()
        {
            return TextEncoding.GetString(Bytes, 10398, 28);
        }

        internal static string ReadStringAt13380Len34()
        {
            return TextEncoding.GetString(Bytes, 13380, 34);
        }

        internal static string ReadStringAt19678Len36()
        {
            return TextEncoding.GetString(Bytes, 19678, 36);
        }

        internal static string ReadStringAt23092Len38()
        {
            return TextEncoding.GetString(Bytes, 23092, 38);
        }

        internal static string ReadStringAt9796Len38()
        {
            return TextEncoding.GetString(Bytes, 9796, 38);
        }

        internal static string ReadStringAt25888Len8()
        {
            return TextEncoding.GetString(Bytes, 25888, 8);
        }

        internal static string ReadStringAt6266Len16()
        {
            return TextEncoding.GetString(Bytes, 6266, 16);
        }

        internal static string ReadStringAt25136Len26()
        {
            return TextEncoding.GetString(Bytes, 25136, 26);
        }

        internal static string ReadStringAt7022Len20()
        {
            return TextEncoding.GetString(Bytes, 7022, 20);
        }

        internal static string ReadStringAt24786Len68()
        {
            return TextEncoding.GetString(Bytes, 24786, 68);
        }

        internal static string ReadStringAt33422Len6()
        {
            return TextEncoding.GetString(Bytes, 33422, 6);
        }

        internal static string ReadStringAt33726Len16()
        {
            return TextEncoding.GetString(Bytes, 33726, 16);
        }

        internal static string ReadStringAt34130Len12()
        {
            return TextEncoding.GetString(Bytes, 34130, 12);
        }

        internal static string ReadStringAt33414Len14()
        {
            return TextEncoding.GetString(Bytes, 33414, 14);
        }

        internal static string ReadStringAt17886Len14()
        {
            return TextEncoding.GetString(Bytes, 17886, 14);
        }

        internal static string ReadStringAt23422Len74()
        {
            return TextEncoding.GetString(Bytes, 23422, 74);
        }

        internal static string ReadStringAt37206Len8()
        {
            return TextEncoding.GetString(Bytes, 37206, 8);
        }

        internal static string ReadStringAt24680Len10()
        {
            return TextEncoding.GetString(Bytes, 24680, 10);
        }

        internal static string ReadStringAt23700Len10()
        {
            return TextEncoding.GetString(Bytes, 23700, 10);
        }

        internal static string ReadStringAt8694Len14()
        {
            return TextEncoding.GetString(Bytes, 8694, 14);
        }

        internal static string ReadStringAt36738Len20()
        {
            return TextEncoding.GetString(Bytes, 36738, 20);
        }

        internal static string ReadStringAt23188Len10()
        {
            return TextEncoding.GetString(Bytes, 23188, 10);
        }

        internal static string ReadStringAt22240Len72()
        {
            return TextEncoding.GetString(Bytes, 22240, 72);
        }

        internal static string ReadStringAt20978Len74()
        {
            return TextEncoding.GetString(Bytes, 20978, 74);
        }

        internal static string ReadStringAt19714Len128()
        {
            return TextEncoding.GetString(Bytes, 19714, 128);
        }

        internal static string ReadStringAt25770Len24()
        {
            return TextEncoding.GetString(Bytes, 25770, 24);
        }

        internal static string ReadStringAt3348Len2()
        {
            return TextEncoding.GetString(Bytes, 3348, 2);
        }

        internal static string ReadStringAt3332Len16()
        {
            return TextEncoding.GetString(Bytes, 3332, 16);
        }

        internal static string ReadStringAt12316Len8()
        {
            return TextEncoding.GetString(Bytes, 12316, 8);
        }

        internal static string ReadStringAt37064Len30()
        {
            return TextEncoding.GetString(Bytes, 37064, 30);
        }

        internal static string ReadStringAt36442Len34()
        {
            return TextEncoding.GetString(Bytes, 36442, 34);
        }

        internal static string ReadStringAt5864Len22()
        {
            return TextEncoding.GetString(Bytes, 5864, 22);
        }

        internal static string ReadStringAt26394Len12()
        {
            return TextEncoding.GetString(Bytes, 26394, 12);
        }

        internal static string ReadStringAt5338Len28()
        {
            return TextEncoding.GetString(Bytes, 5338, 28);
        }

        internal static string ReadStringAt3664Len10()
        {
            return TextEncoding.GetString(Bytes, 3664, 10);
        }

        internal static string ReadStringAt1620Len14()
        {
            return TextEncoding.GetString(Bytes, 1620, 14);
        }

        internal static string ReadStringAt204Len8()
        {
            return TextEncoding.GetString(Bytes, 204, 8);
        }

        internal static string ReadStringAt28240Len28()
        {
            return TextEncoding.GetString(Bytes, 28240, 28);
        }

        internal static string ReadStringAt26382Len24()
        {
            return TextEncoding.GetString(Bytes, 26382, 24);
        }

        internal static string ReadStringAt4362Len6()
        {
            return TextEncoding.GetString(Bytes, 4362, 6);
        }

        internal static string ReadStringAt6Len10()
        {
            return TextEncoding.GetString(Bytes, 6, 10);
        }

        internal static string ReadStringAt3488Len8()
        {
            return TextEncoding.GetString(Bytes, 3488, 8);
        }

        internal static string ReadStringAt32176Len54()
        {
            return TextEncoding.GetString(Bytes, 32176, 54);
        }

        internal static string ReadStringAt39232Len44()
        {
            return TextEncoding.GetString(Bytes, 39232, 44);
        }

        internal static string ReadStringAt38572Len6()
        {
            return TextEncoding.GetString(Bytes, 38572, 6);
        }

        internal static string ReadStringAt24082Len32()
        {
            return TextEncoding.GetString(Bytes, 24082, 32);
        }

        internal static string ReadStringAt40504Len22()
        {
            return TextEncoding.GetString(Bytes, 40504, 22);
        }

        internal static string ReadStringAt5878Len18()
        {
            return TextEncoding.GetString(Bytes, 5878, 18);
        }

        internal static string ReadStringAt13094Len32()
        {
            return TextEncoding.GetString(Bytes, 13094, 32);
        }

        internal static string ReadStringAt31396Len48()
        {
            return TextEncoding.GetString(Bytes, 31396, 48);
        }

        internal static string ReadStringAt23222Len32()
        {
            return TextEncoding.GetString(Bytes, 23222, 32);
        }

        internal static string ReadStringAt30630Len76()
        {
            return TextEncoding.GetString(Bytes, 30630, 76);
        }

        internal static string ReadStringAt36694Len44()
        {
            return TextEncoding.GetString(Bytes, 36694, 44);
        }

        internal static string ReadStringAt28828Len36()
        {
            return TextEncoding.GetString(Bytes, 28828, 36);
        }

        internal static string ReadStringAt35236Len40()
        {
            return TextEncoding.GetString(Bytes, 35236, 40);
        }

        internal static string ReadStringAt27864Len20()
        {
            return TextEncoding.GetString(Bytes, 27864, 20);
        }

        internal static string ReadStringAt27418Len20()
        {
            return TextEncoding.GetString(Bytes, 27418, 20);
        }

        internal static string ReadStringAt27112Len14()
        {
            return TextEncoding.GetString(Bytes, 27112, 14);
        }

        internal static string ReadStringAt24912Len34()
        {
            return TextEncoding.GetString(Bytes, 24912, 34);
        }

        internal static string ReadStringAt10222Len40()
        {
            return TextEncoding.GetString(Bytes, 10222, 40);
        }

        internal static string ReadStringAt40198Len36()
        {
            return TextEncoding.GetString(Bytes, 40198, 36);
        }

        internal static string ReadStringAt39646Len48()
        {
            return TextEncoding.GetString(Bytes, 39646, 48);
        }

        internal static string ReadStringAt38984Len20()
        {
            return TextEncoding.GetString(Bytes, 38984, 20);
        }

        internal static string ReadStringAt32010Len32()
        {
            return TextEncoding.GetString(Bytes, 32010, 32);
        }

        internal static string ReadStringAt23820Len32()
        {
            return TextEncoding.GetString(Bytes, 23820, 32);
        }

        internal static string ReadStringAt37610Len30()
        {
            return TextEncoding.GetString(Bytes, 37610, 30);
        }

        internal static string ReadStringAt37224Len30()
        {
            return TextEncoding.GetString(Bytes, 37224, 30);
        }

        internal static string ReadStringAt36758Len44()
        {
            return TextEncoding.GetString(Bytes, 36758, 44);
        }

        internal static string ReadStringAt35792Len48()
        {
            return TextEncoding.GetString(Bytes, 35792, 48);
        }

        internal static string ReadStringAt10756Len30()
        {
            return TextEncoding.GetString(Bytes, 10756, 30);
        }

        internal static string ReadStringAt34696Len16()
        {
            return TextEncoding.GetString(Bytes, 34696, 16);
        }

        internal static string ReadStringAt34350Len48()
        {
            return TextEncoding.GetString(Bytes, 34350, 48);
        }

        internal static string ReadStringAt33514Len30()
        {
            return TextEncoding.GetString(Bytes, 33514, 30);
        }

        internal static string ReadStringAt33032Len48()
        {
            return TextEncoding.GetString(Bytes, 33032, 48);
        }

        internal static string ReadStringAt14476Len54()
        {
            return TextEncoding.GetString(Bytes, 14476, 54);
        }

        internal static string ReadStringAt13642Len54()
        {
            return TextEncoding.GetString(Bytes, 13642, 54);
        }

        internal static string ReadStringAt12594Len54()
        {
            return TextEncoding.GetString(Bytes, 12594, 54);
        }

        internal static string ReadStringAt17414Len46()
        {
            return TextEncoding.GetString(Bytes, 17414, 46);
        }

        internal static string ReadStringAt11430Len38()
        {
            return TextEncoding.GetString(Bytes, 11430, 38);
        }

        internal static string ReadStringAt10710Len40()
        {
            return TextEncoding.GetString(Bytes, 10710, 40);
        }

        internal static string ReadStringAt11682Len42()
        {
            return TextEncoding.GetString(Bytes, 11682, 42);
        }

        internal static string ReadStringAt19938Len32()
        {
            return TextEncoding.GetString(Bytes, 19938, 32);
        }

        internal static string ReadStringAt10750Len36()
        {
            return TextEncoding.GetString(Bytes, 10750, 36);
        }

        internal static string ReadStringAt9924Len52()
        {
            return TextEncoding.GetString(Bytes, 9924, 52);
        }

        internal static string ReadStringAt37664Len28()
        {
            return TextEncoding.GetString(Bytes, 37664, 28);
        }

        internal static string ReadStringAt37254Len24()
        {
            return TextEncoding.GetString(Bytes, 37254, 24);
        }

        internal static string ReadStringAt8734Len14()
        {
            return TextEncoding.GetString(Bytes, 8734, 14);
        }

        internal static string ReadStringAt18428Len24()
        {
            return TextEncoding.GetString(Bytes, 18428, 24);
        }

        internal static string ReadStringAt19190Len28()
        {
            return TextEncoding.GetString(Bytes, 19190, 28);
        }

        internal static string ReadStringAt7062Len14()
        {
            return TextEncoding.GetString(Bytes, 7062, 14);
        }

        internal static string ReadStringAt8568Len50()
        {
            return TextEncoding.GetString(Bytes, 8568, 50);
        }

        internal static string ReadStringAt7494Len20()
        {
            return TextEncoding.GetString(Bytes, 7494, 20);
        }

        internal static string ReadStringAt7042Len20()
        {
            return TextEncoding.GetString(Bytes, 7042, 20);
        }

        internal static string ReadStringAt6686Len40()
        {
            return TextEncoding.GetString(Bytes, 6686, 40);
        }

        internal static string ReadStringAt5858Len38()
        {
            return TextEncoding.GetString(Bytes, 5858, 38);
        }

        internal static string ReadStringAt14408Len22()
        {
            return TextEncoding.GetString(Bytes, 14408, 22);
        }

        internal static string ReadStringAt28594Len28()
        {
            return TextEncoding.GetString(Bytes, 28594, 28);
        }

        internal static string ReadStringAt4378Len22()
        {
            return TextEncoding.GetString(Bytes, 4378, 22);
        }

        internal static string ReadStringAt3932Len36()
        {
            return TextEncoding.GetString(Bytes, 3932, 36);
        }

        internal static string ReadStringAt11330Len24()
        {
            return TextEncoding.GetString(Bytes, 11330, 24);
        }

        internal static string ReadStringAt10894Len18()
        {
            return TextEncoding.GetString(Bytes, 10894, 18);
        }

        internal static string ReadStringAt3290Len18()
        {
            return TextEncoding.GetString(Bytes, 3290, 18);
        }

        internal static string ReadStringAt2942Len12()
        {
            return TextEncoding.GetString(Bytes, 2942, 12);
        }

        internal static string ReadStringAt2746Len12()
        {
            return TextEncoding.GetString(Bytes, 2746, 12);
        }

        internal static string ReadStringAt2404Len36()
        {
            return TextEncoding.GetString(Bytes, 2404, 36);
        }

        internal static string ReadStringAt1544Len22()
        {
            return TextEncoding.GetString(Bytes, 1544, 22);
        }

        internal static string ReadStringAt896Len22()
        {
            return TextEncoding.GetString(Bytes, 896, 22);
        }

        internal static string ReadStringAt29946Len20()
        {
            return TextEncoding.GetString(Bytes, 29946, 20);
        }

        internal static string ReadStringAt29610Len24()
        {
            return TextEncoding.GetString(Bytes, 29610, 24);
        }

        internal static string ReadStringAt29106Len16()
        {
            return TextEncoding.GetString(Bytes, 29106, 16);
        }

        internal static string ReadStringAt28906Len26()
        {
            return TextEncoding.GetString(Bytes, 28906, 26);
        }

        internal static string ReadStringAt36052Len82()
        {
            return TextEncoding.GetString(Bytes, 36052, 82);
        }

        internal static string ReadStringAt26936Len34()
        {
            return TextEncoding.GetString(Bytes, 26936, 34);
        }

        internal static string ReadStringAt26282Len44()
        {
            return TextEncoding.GetString(Bytes, 26282, 44);
        }

        internal static string ReadStringAt25260Len34()
        {
            return TextEncoding.GetString(Bytes, 25260, 34);
        }

        internal static string ReadStringAt24854Len26()
        {
            return TextEncoding.GetString(Bytes, 24854, 26);
        }

        internal static string ReadStringAt24186Len24()
        {
            return TextEncoding.GetString(Bytes, 24186, 24);
        }

        internal static string ReadStringAt23734Len24()
        {
            return TextEncoding.GetString(Bytes, 23734, 24);
        }

        internal static string ReadStringAt23216Len38()
        {
            return TextEncoding.GetString(Bytes, 23216, 38);
        }

        internal static string ReadStringAt22622Len32()
        {
            return TextEncoding.GetString(Bytes, 22622, 32);
        }

        internal static string ReadStringAt22048Len26()
        {
            return TextEncoding.GetString(Bytes, 22048, 26);
        }

        internal static string ReadStringAt8514Len54()
        {
            return TextEncoding.GetString(Bytes, 8514, 54);
        }

        internal static string ReadStringAt8520Len48()
        {
            return TextEncoding.GetString(Bytes, 8520, 48);
        }

        internal static string ReadStringAt20766Len42()
        {
            return TextEncoding.GetString(Bytes, 20766, 42);
        }

        internal static string ReadStringAt20212Len42()
        {
            return TextEncoding.GetString(Bytes, 20212, 42);
        }

        internal static string ReadStringAt19252Len50()
        {
            return TextEncoding.GetString(Bytes, 19252, 50);
        }

        internal static string ReadStringAt27238Len26()
        {
            return TextEncoding.GetString(Bytes, 27238, 26);
        }

        internal static string ReadStringAt17776Len36()
        {
            return TextEncoding.GetString(Bytes, 17776, 36);
        }

        internal static string ReadStringAt16952Len34()
        {
            return TextEncoding.GetString(Bytes, 16952, 34);
        }

        internal static string ReadStringAt16362Len28()
        {
            return TextEncoding.GetString(Bytes, 16362, 28);
        }

        internal static string ReadStringAt15822Len36()
        {
            return TextEncoding.GetString(Bytes, 15822, 36);
        }

        internal static string ReadStringAt15236Len28()
        {
            return TextEncoding.GetString(Bytes, 15236, 28);
        }

        internal static string ReadStringAt31048Len44()
        {
            return TextEncoding.GetString(Bytes, 31048, 44);
        }

        internal static string ReadStringAt30424Len28()
        {
            return TextEncoding.GetString(Bytes, 30424, 28);
        }

        internal static string ReadStringAt15206Len30()
        {
            return TextEncoding.GetString(Bytes, 15206, 30);
        }

        internal static string ReadStringAt3610Len34()
        {
            return TextEncoding.GetString(Bytes, 3610, 34);
        }

        internal static string ReadStringAt2970Len42()
        {
            return TextEncoding.GetString(Bytes, 2970, 42);
        }

        internal static string ReadStringAt2012Len42()
        {
            return TextEncoding.GetString(Bytes, 2012, 42);
        }

        internal static string ReadStringAt1054Len64()
        {
            return TextEncoding.GetString(Bytes, 1054, 64);
        }

        internal static string ReadStringAt40234Len42()
        {
            return TextEncoding.GetString(Bytes, 40234, 42);
        }

        internal static string ReadStringAt39612Len34()
        {
            return TextEncoding.GetString(Bytes, 39612, 34);
        }

        internal static string ReadStringAt39140Len42()
        {
            return TextEncoding.GetString(Bytes, 39140, 42);
        }

        internal static string ReadStringAt38504Len32()
        {
            return TextEncoding.GetString(Bytes, 38504, 32);
        }

        internal static string ReadStringAt37950Len36()
        {
            return TextEncoding.GetString(Bytes, 37950, 36);
        }

        internal static string ReadStringAt6942Len34()
        {
            return TextEncoding.GetString(Bytes, 6942, 34);
        }

        internal static string ReadStringAt36910Len46()
        {
            return TextEncoding.GetString(Bytes, 36910, 46);
        }

        internal static string ReadStringAt35962Len34()
        {
            return TextEncoding.GetString(Bytes, 35962, 34);
        }

        internal static string ReadStringAt35526Len34()
        {
            return TextEncoding.GetString(Bytes, 35526, 34);
        }

        internal static string ReadStringAt34996Len34()
        {
            return TextEncoding.GetString(Bytes, 34996, 34);
        }

        internal static string ReadStringAt34398Len28()
        {
            return TextEncoding.GetString(Bytes, 34398, 28);
        }

        internal static string ReadStringAt33864Len46()
        {
            return TextEncoding.GetString(Bytes, 33864, 46);
        }

        internal static string ReadStringAt33182Len46()
        {
            return TextEncoding.GetString(Bytes, 33182, 46);
        }

        internal static string ReadStringAt32350Len46()
        {
            return TextEncoding.GetString(Bytes, 32350, 46);
        }

        internal static string ReadStringAt31620Len40()
        {
            return TextEncoding.GetString(Bytes, 31620, 40);
        }

        internal static string ReadStringAt5422Len20()
        {
            return TextEncoding.GetString(Bytes, 5422, 20);
        }

        internal static string ReadStringAt27574Len12()
        {
            return TextEncoding.GetString(Bytes, 27574, 12);
        }

        internal static string ReadStringAt782Len16()
        {
            return TextEncoding.GetString(Bytes, 782, 16);
        }

        internal static string ReadStringAt4690Len26()
        {
            return TextEncoding.GetString(Bytes, 4690, 26);
        }

        internal static string ReadStringAt9724Len66()
        {
            return TextEncoding.GetString(Bytes, 9724, 66);
        }

        internal static string ReadStringAt7258Len100()
        {
            return TextEncoding.GetString(Bytes, 7258, 100);
        }

        internal static string ReadStringAt37278Len66()
        {
            return TextEncoding.GetString(Bytes, 37278, 66);
        }

        internal static string ReadStringAt17834Len14()
        {
            return TextEncoding.GetString(Bytes, 17834, 14);
        }

        internal static string ReadStringAt16566Len100()
        {
            return TextEncoding.GetString(Bytes, 16566, 100);
        }

        internal static string ReadStringAt14676Len74()
        {
            return TextEncoding.GetString(Bytes, 14676, 74);
        }

        internal static string ReadStringAt13414Len106()
        {
            return TextEncoding.GetString(Bytes, 13414, 106);
        }

        internal static string ReadStringAt2406Len2()
        {
            return TextEncoding.GetString(Bytes, 2406, 2);
        }

        internal static string ReadStringAt2438Len2()
        {
            return TextEncoding.GetString(Bytes, 2438, 2);
        }

        internal static string ReadStringAt482Len10()
        {
            return TextEncoding.GetString(Bytes, 482, 10);
        }

        internal static string ReadStringAt23710Len12()
        {
            return TextEncoding.GetString(Bytes, 23710, 12);
        }

        internal static string ReadStringAt70Len2()
        {
            return TextEncoding.GetString(Bytes, 70, 2);
        }

        internal static string ReadStringAt23354Len30()
        {
            return TextEncoding.GetString(Bytes, 23354, 30);
        }

        internal static string ReadStringAt22890Len22()
        {
            return TextEncoding.GetString(Bytes, 22890, 22);
        }

        internal static string ReadStringAt22460Len34()
        {
            return TextEncoding.GetString(Bytes, 22460, 34);
        }

        internal static string ReadStringAt21734Len18()
        {
            return TextEncoding.GetString(Bytes, 21734, 18);
        }

        internal static string ReadStringAt31118Len14()
        {
            return TextEncoding.GetString(Bytes, 31118, 14);
        }

        internal static string ReadStringAt3686Len26()
        {
            return TextEncoding.GetString(Bytes, 3686, 26);
        }

        internal static string ReadStringAt21220Len34()
        {
            return TextEncoding.GetString(Bytes, 21220, 34);
        }

        internal static string ReadStringAt6630Len24()
        {
            return TextEncoding.GetString(Bytes, 6630, 24);
        }

        internal static string ReadStringAt20656Len30()
        {
            return TextEncoding.GetString(Bytes, 20656, 30);
        }

        internal static string ReadStringAt20320Len20()
        {
            return TextEncoding.GetString(Bytes, 20320, 20);
        }

        internal static string ReadStringAt13202Len4()
        {
            return TextEncoding.GetString(Bytes, 13202, 4);
        }

        internal static string ReadStringAt8170Len10()
        {
            return TextEncoding.GetString(Bytes, 8170, 10);
        }

        internal static string ReadStringAt8820Len16()
        {
            return TextEncoding.GetString(Bytes, 8820, 16);
        }

        internal static string ReadStringAt8618Len14()
        {
            return TextEncoding.GetString(Bytes, 8618, 14);
        }

        internal static string ReadStringAt8162Len18()
        {
            return TextEncoding.GetString(Bytes, 8162, 18);
        }

        internal static string ReadStringAt30584Len22()
        {
            return TextEncoding.GetString(Bytes, 30584, 22);
        }

        internal static string ReadStringAt10912Len16()
        {
            return TextEncoding.GetString(Bytes, 10912, 16);
        }

        internal static string ReadStringAt12574Len6()
        {
            return TextEncoding.GetString(Bytes, 12574, 6);
        }

        internal static string ReadStringAt23852Len12()
        {
            return TextEncoding.GetString(Bytes, 23852, 12);
        }

        internal static string ReadStringAt10086Len26()
        {
            return TextEncoding.GetString(Bytes, 10086, 26);
        }

        internal static string ReadStringAt9522Len12()
        {
            return TextEncoding.GetString(Bytes, 9522, 12);
        }

        internal static string ReadStringAt11488Len68()
        {
            return TextEncoding.GetString(Bytes, 11488, 68);
        }

        internal static string ReadStringAt9008Len14()
        {
            return TextEncoding.GetString(Bytes, 9008, 14);
        }

        internal static string ReadStringAt7644Len66()
        {
            return TextEncoding.GetString(Bytes, 7644, 66);
        }

        internal static string ReadStringAt6348Len66()
        {
            return TextEncoding.GetString(Bytes, 6348, 66);
        }

        internal static string ReadStringAt4716Len64()
        {
            return TextEncoding.GetString(Bytes, 4716, 64);
        }

        internal static string ReadStringAt3504Len66()
        {
            return TextEncoding.GetString(Bytes, 3504, 66);
        }

        internal static string ReadStringAt39832Len38()
        {
            return TextEncoding.GetString(Bytes, 39832, 38);
        }

        internal static string ReadStringAt2196Len78()
        {
            return TextEncoding.GetString(Bytes, 2196, 78);
        }

        internal static string ReadStringAt278Len68()
        {
            return TextEncoding.GetString(Bytes, 278, 68);
        }

        internal static string ReadStringAt11824Len70()
        {
            return TextEncoding.GetString(Bytes, 11824, 70);
        }

        internal static string ReadStringAt38748Len82()
        {
            return TextEncoding.GetString(Bytes, 38748, 82);
        }

        internal static string ReadStringAt37492Len62()
        {
            return TextEncoding.GetString(Bytes, 37492, 62);
        }

        internal static string ReadStringAt13038Len32()
        {
            return TextEncoding.GetString(Bytes, 13038, 32);
        }

        internal static string ReadStringAt36550Len144()
        {
            return TextEncoding.GetString(Bytes, 36550, 144);
        }

        internal static string ReadStringAt34186Len152()
        {
            return TextEncoding.GetString(Bytes, 34186, 152);
        }

        internal static string ReadStringAt31692Len152()
        {
            return TextEncoding.GetString(Bytes, 31692, 152);
        }

        internal static string ReadStringAt29468Len80()
        {
            return TextEncoding.GetString(Bytes, 29468, 80);
        }

        internal static string ReadStringAt28308Len72()
        {
            return TextEncoding.GetString(Bytes, 28308, 72);
        }

        internal static string ReadStringAt36276Len92()
        {
            return TextEncoding.GetString(Bytes, 36276, 92);
        }

        internal static string ReadStringAt25488Len90()
        {
            return TextEncoding.GetString(Bytes, 25488, 90);
        }

        internal static string ReadStringAt3840Len32()
        {
            return TextEncoding.GetString(Bytes, 3840, 32);
        }

        internal static string ReadStringAt26508Len20()
        {
            return TextEncoding.GetString(Bytes, 26508, 20);
        }

        internal static string ReadStringAt13886Len14()
        {
            return TextEncoding.GetString(Bytes, 13886, 14);
        }

        internal static string ReadStringAt13900Len16()
        {
            return TextEncoding.GetString(Bytes, 13900, 16);
        }

        internal static string ReadStringAt13886Len30()
        {
            return TextEncoding.GetString(Bytes, 13886, 30);
        }

        internal static string ReadStringAt12706Len18()
        {
            return TextEncoding.GetString(Bytes, 12706, 18);
        }

        internal static string ReadStringAt12724Len20()
        {
            return TextEncoding.GetString(Bytes, 12724, 20);
        }

        internal static string ReadStringAt12706Len38()
        {
            return TextEncoding.GetString(Bytes, 12706, 38);
        }

        internal static string ReadStringAt12068Len22()
        {
            return TextEncoding.GetString(Bytes, 12068, 22);
        }

        internal static string ReadStringAt31354Len34()
        {
            return TextEncoding.GetString(Bytes, 31354, 34);
        }

        internal static string ReadStringAt16340Len22()
        {
            return TextEncoding.GetString(Bytes, 16340, 22);
        }

        internal static string ReadStringAt31288Len44()
        {
            return TextEncoding.GetString(Bytes, 31288, 44);
        }

        internal static string ReadStringAt27532Len42()
        {
            return TextEncoding.GetString(Bytes, 27532, 42);
        }

        internal static string ReadStringAt9670Len16()
        {
            return TextEncoding.GetString(Bytes, 9670, 16);
        }

        internal static string ReadStringAt30314Len16()
        {
            return TextEncoding.GetString(Bytes, 30314, 16);
        }

        internal static string ReadStringAt1264Len26()
        {
            return TextEncoding.GetString(Bytes, 1264, 26);
        }

        internal static string ReadStringAt22Len10()
        {
            return TextEncoding.GetString(Bytes, 22, 10);
        }

        internal static string ReadStringAt29598Len12()
        {
            return TextEncoding.GetString(Bytes, 29598, 12);
        }

        internal static string ReadStringAt10068Len18()
        {
            return TextEncoding.GetString(Bytes, 10068, 18);
        }

        internal static string ReadStringAt2488Len14()
        {
            return TextEncoding.GetString(Bytes, 2488, 14);
        }

        internal static string ReadStringAt29308Len28()
        {
            return TextEncoding.GetString(Bytes, 29308, 28);
        }

        internal static string ReadStringAt6780Len22()
        {
            return TextEncoding.GetString(Bytes, 6780, 22);
        }

        internal static string ReadStringAt25232Len28()
        {
            return TextEncoding.GetString(Bytes, 25232, 28);
        }

        internal static string ReadStringAt28802Len18()
        {
            return TextEncoding.GetString(Bytes, 28802, 18);
        }

        internal static string ReadStringAt28696Len24()
        {
            return TextEncoding.GetString(Bytes, 28696, 24);
        }

        internal static string ReadStringAt28044Len14()
        {
            return TextEncoding.GetString(Bytes, 28044, 14);
        }

        internal static string ReadStringAt27906Len16()
        {
            return TextEncoding.GetString(Bytes, 27906, 16);
        }

        internal static string ReadStringAt27276Len20()
        {
            return TextEncoding.GetString(Bytes, 27276, 20);
        }

        internal static string ReadStringAt27282Len14()
        {
            return TextEncoding.GetString(Bytes, 27282, 14);
        }

        internal static string ReadStringAt4216Len2()
        {
            return TextEncoding.GetString(Bytes, 4216, 2);
        }

        internal static string ReadStringAt26970Len14()
        {
            return TextEncoding.GetString(Bytes, 26970, 14);
        }

        internal static string ReadStringAt26558Len30()
        {
            return TextEncoding.GetString(Bytes, 26558, 30);
        }

        internal static string ReadStringAt26140Len18()
        {
            return TextEncoding.GetString(Bytes, 26140, 18);
        }

        internal static string ReadStringAt466Len28()
        {
            return TextEncoding.GetString(Bytes, 466, 28);
        }

        internal static string ReadStringAt25716Len30()
        {
            return TextEncoding.GetString(Bytes, 25716, 30);
        }

        internal static string ReadStringAt25052Len16()
        {
            return TextEncoding.GetString(Bytes, 25052, 16);
        }

        internal static string ReadStringAt24880Len32()
        {
            return TextEncoding.GetString(Bytes, 24880, 32);
        }

        internal static string ReadStringAt24038Len40()
        {
            return TextEncoding.GetString(Bytes, 24038, 40);
        }

        internal static string ReadStringAt24044Len34()
        {
            return TextEncoding.GetString(Bytes, 24044, 34);
        }

        internal static string ReadStringAt23340Len14()
        {
            return TextEncoding.GetString(Bytes, 23340, 14);
        }

        internal static string ReadStringAt23064Len28()
        {
            return TextEncoding.GetString(Bytes, 23064, 28);
        }

        internal static string ReadStringAt22588Len34()
        {
            return TextEncoding.GetString(Bytes, 22588, 34);
        }

        internal static string ReadStringAt25380Len34()
        {
            return TextEncoding.GetString(Bytes, 25380, 34);
        }

        internal static string ReadStringAt22004Len28()
        {
            return TextEncoding.GetString(Bytes, 22004, 28);
        }

        internal static string ReadStringAt21400Len34()
        {
            return TextEncoding.GetString(Bytes, 21400, 34);
        }

        internal static string ReadStringAt21406Len28()
        {
            return TextEncoding.GetString(Bytes, 21406, 28);
        }

        internal static string ReadStringAt32738Len36()
        {
            return TextEncoding.GetString(Bytes, 32738, 36);
        }

        internal static string ReadStringAt20396Len38()
        {
            return TextEncoding.GetString(Bytes, 20396, 38);
        }

        internal static string ReadStringAt2274Len32()
        {
            return TextEncoding.GetString(Bytes, 2274, 32);
        }

        internal static string ReadStringAt36536Len14()
        {
            return TextEncoding.GetString(Bytes, 36536, 14);
        }

        internal static string ReadStringAt2240Len34()
        {
            return TextEncoding.GetString(Bytes, 2240, 34);
        }

        internal static string ReadStringAt18816Len20()
        {
            return TextEncoding.GetString(Bytes, 18816, 20);
        }
    }
}
