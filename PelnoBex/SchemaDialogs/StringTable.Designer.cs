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

        internal static string AllowDBNullField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string AlternativeColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string AppPathKey()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string CLRConvertTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string CLRDataTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string CLRFullDataTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string CLRNullableVariableTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string CLRVariableTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string CamelCaseNameField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string CharacterMaximumLengthField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ColumnAttributeFilterPrefix()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ColumnNameColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ColumnNameEscapedCSField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ColumnNameEscapedVBField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ColumnNameField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ColumnSizeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionBooleanFalseValueColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionBooleanTrueValueColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionDatabaseTypeColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionDelimiterEndCharColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionDelimiterStartCharColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionInferSchemaColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionIsFirstConnectionColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionNumberOfConnectionStringsColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionStoredProcedureStartCharColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionString2Column()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionString3Column()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionString4Column()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionString5Column()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionSupportsAutoCommandBuilderColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionSupportsAutonumberColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionSupportsBooleanFieldsColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionSupportsMultipleConnectionsColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionSupportsSequencesColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionSupportsStoredProceduresColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ConnectionTypeColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string DataTypeAttributeFilterPrefix()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string DataTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string DataTypeFilterInfix()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string DataTypeNameColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string DatabaseTypeNameKey()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string DefaultDisplayLengthField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string EncodeSqlColumnNameField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsAutoIncrementField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsDecimalColumnField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsDecimalField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsFixedField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsIdentityColumnField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsKeyField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsLongField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsNumericField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsPrimaryKeyColumnField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsReadOnlyField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsRowVersionField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string IsUniqueField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ListSeparator()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string MetaDataTypeColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string NumericPrecisionField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string NumericScaleField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string OleDbTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string OwnerRolesCheckBoxName()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string OwnerRolesCheckBoxText()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string OwnerRolesLabelName()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string OwnerRolesLabelText()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string PascalCaseNameField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string PascalCaseNameKey()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ReadText10004Len46()
        {
            return TextEncoding.GetString(Bytes, 10004, 46);
        }

        internal static string ReadText10004Len64()
        {
            return TextEncoding.GetString(Bytes, 10004, 64);
        }

        internal static string ReadText10024Len26()
        {
            return TextEncoding.GetString(Bytes, 10024, 26);
        }

        internal static string ReadText10284Len30()
        {
            return TextEncoding.GetString(Bytes, 10284, 30);
        }

        internal static string ReadText10882Len12()
        {
            return TextEncoding.GetString(Bytes, 10882, 12);
        }

        internal static string ReadText1118Len20()
        {
            return TextEncoding.GetString(Bytes, 1118, 20);
        }

        internal static string ReadText11280Len50()
        {
            return TextEncoding.GetString(Bytes, 11280, 50);
        }

        internal static string ReadText12140Len40()
        {
            return TextEncoding.GetString(Bytes, 12140, 40);
        }

        internal static string ReadText12146Len34()
        {
            return TextEncoding.GetString(Bytes, 12146, 34);
        }

        internal static string ReadText12180Len18()
        {
            return TextEncoding.GetString(Bytes, 12180, 18);
        }

        internal static string ReadText1218Len28()
        {
            return TextEncoding.GetString(Bytes, 1218, 28);
        }

        internal static string ReadText12448Len28()
        {
            return TextEncoding.GetString(Bytes, 12448, 28);
        }

        internal static string ReadText13252Len22()
        {
            return TextEncoding.GetString(Bytes, 13252, 22);
        }

        internal static string ReadText13754Len26()
        {
            return TextEncoding.GetString(Bytes, 13754, 26);
        }

        internal static string ReadText13780Len56()
        {
            return TextEncoding.GetString(Bytes, 13780, 56);
        }

        internal static string ReadText1384Len2()
        {
            return TextEncoding.GetString(Bytes, 1384, 2);
        }

        internal static string ReadText14070Len42()
        {
            return TextEncoding.GetString(Bytes, 14070, 42);
        }

        internal static string ReadText15084Len14()
        {
            return TextEncoding.GetString(Bytes, 15084, 14);
        }

        internal static string ReadText16312Len4()
        {
            return TextEncoding.GetString(Bytes, 16312, 4);
        }

        internal static string ReadText16402Len26()
        {
            return TextEncoding.GetString(Bytes, 16402, 26);
        }

        internal static string ReadText16428Len28()
        {
            return TextEncoding.GetString(Bytes, 16428, 28);
        }

        internal static string ReadText16456Len38()
        {
            return TextEncoding.GetString(Bytes, 16456, 38);
        }

        internal static string ReadText16852Len28()
        {
            return TextEncoding.GetString(Bytes, 16852, 28);
        }

        internal static string ReadText17068Len28()
        {
            return TextEncoding.GetString(Bytes, 17068, 28);
        }

        internal static string ReadText17670Len18()
        {
            return TextEncoding.GetString(Bytes, 17670, 18);
        }

        internal static string ReadText17702Len44()
        {
            return TextEncoding.GetString(Bytes, 17702, 44);
        }

        internal static string ReadText17746Len30()
        {
            return TextEncoding.GetString(Bytes, 17746, 30);
        }

        internal static string ReadText17782Len30()
        {
            return TextEncoding.GetString(Bytes, 17782, 30);
        }

        internal static string ReadText1798Len86()
        {
            return TextEncoding.GetString(Bytes, 1798, 86);
        }

        internal static string ReadText18072Len52()
        {
            return TextEncoding.GetString(Bytes, 18072, 52);
        }

        internal static string ReadText18196Len34()
        {
            return TextEncoding.GetString(Bytes, 18196, 34);
        }

        internal static string ReadText18552Len50()
        {
            return TextEncoding.GetString(Bytes, 18552, 50);
        }

        internal static string ReadText1856Len28()
        {
            return TextEncoding.GetString(Bytes, 1856, 28);
        }

        internal static string ReadText18742Len28()
        {
            return TextEncoding.GetString(Bytes, 18742, 28);
        }

        internal static string ReadText1884Len28()
        {
            return TextEncoding.GetString(Bytes, 1884, 28);
        }

        internal static string ReadText1890Len22()
        {
            return TextEncoding.GetString(Bytes, 1890, 22);
        }

        internal static string ReadText18932Len28()
        {
            return TextEncoding.GetString(Bytes, 18932, 28);
        }

        internal static string ReadText19258Len44()
        {
            return TextEncoding.GetString(Bytes, 19258, 44);
        }

        internal static string ReadText19386Len26()
        {
            return TextEncoding.GetString(Bytes, 19386, 26);
        }

        internal static string ReadText2004Len8()
        {
            return TextEncoding.GetString(Bytes, 2004, 8);
        }

        internal static string ReadText20184Len6()
        {
            return TextEncoding.GetString(Bytes, 20184, 6);
        }

        internal static string ReadText2018Len36()
        {
            return TextEncoding.GetString(Bytes, 2018, 36);
        }

        internal static string ReadText20218Len36()
        {
            return TextEncoding.GetString(Bytes, 20218, 36);
        }

        internal static string ReadText2024Len30()
        {
            return TextEncoding.GetString(Bytes, 2024, 30);
        }

        internal static string ReadText20366Len30()
        {
            return TextEncoding.GetString(Bytes, 20366, 30);
        }

        internal static string ReadText20558Len52()
        {
            return TextEncoding.GetString(Bytes, 20558, 52);
        }

        internal static string ReadText2116Len28()
        {
            return TextEncoding.GetString(Bytes, 2116, 28);
        }

        internal static string ReadText212Len30()
        {
            return TextEncoding.GetString(Bytes, 212, 30);
        }

        internal static string ReadText21636Len30()
        {
            return TextEncoding.GetString(Bytes, 21636, 30);
        }

        internal static string ReadText218Len24()
        {
            return TextEncoding.GetString(Bytes, 218, 24);
        }

        internal static string ReadText23198Len18()
        {
            return TextEncoding.GetString(Bytes, 23198, 18);
        }

        internal static string ReadText23254Len38()
        {
            return TextEncoding.GetString(Bytes, 23254, 38);
        }

        internal static string ReadText23644Len42()
        {
            return TextEncoding.GetString(Bytes, 23644, 42);
        }

        internal static string ReadText23946Len24()
        {
            return TextEncoding.GetString(Bytes, 23946, 24);
        }

        internal static string ReadText23952Len18()
        {
            return TextEncoding.GetString(Bytes, 23952, 18);
        }

        internal static string ReadText24114Len72()
        {
            return TextEncoding.GetString(Bytes, 24114, 72);
        }

        internal static string ReadText24398Len26()
        {
            return TextEncoding.GetString(Bytes, 24398, 26);
        }

        internal static string ReadText2440Len28()
        {
            return TextEncoding.GetString(Bytes, 2440, 28);
        }

        internal static string ReadText25414Len74()
        {
            return TextEncoding.GetString(Bytes, 25414, 74);
        }

        internal static string ReadText25682Len34()
        {
            return TextEncoding.GetString(Bytes, 25682, 34);
        }

        internal static string ReadText25794Len34()
        {
            return TextEncoding.GetString(Bytes, 25794, 34);
        }

        internal static string ReadText26588Len58()
        {
            return TextEncoding.GetString(Bytes, 26588, 58);
        }

        internal static string ReadText26748Len62()
        {
            return TextEncoding.GetString(Bytes, 26748, 62);
        }

        internal static string ReadText26832Len40()
        {
            return TextEncoding.GetString(Bytes, 26832, 40);
        }

        internal static string ReadText26838Len34()
        {
            return TextEncoding.GetString(Bytes, 26838, 34);
        }

        internal static string ReadText27036Len36()
        {
            return TextEncoding.GetString(Bytes, 27036, 36);
        }

        internal static string ReadText27150Len44()
        {
            return TextEncoding.GetString(Bytes, 27150, 44);
        }

        internal static string ReadText2758Len34()
        {
            return TextEncoding.GetString(Bytes, 2758, 34);
        }

        internal static string ReadText27696Len70()
        {
            return TextEncoding.GetString(Bytes, 27696, 70);
        }

        internal static string ReadText28268Len18()
        {
            return TextEncoding.GetString(Bytes, 28268, 18);
        }

        internal static string ReadText28504Len54()
        {
            return TextEncoding.GetString(Bytes, 28504, 54);
        }

        internal static string ReadText28576Len18()
        {
            return TextEncoding.GetString(Bytes, 28576, 18);
        }

        internal static string ReadText28932Len32()
        {
            return TextEncoding.GetString(Bytes, 28932, 32);
        }

        internal static string ReadText29400Len68()
        {
            return TextEncoding.GetString(Bytes, 29400, 68);
        }

        internal static string ReadText29752Len18()
        {
            return TextEncoding.GetString(Bytes, 29752, 18);
        }

        internal static string ReadText2976Len36()
        {
            return TextEncoding.GetString(Bytes, 2976, 36);
        }

        internal static string ReadText2982Len30()
        {
            return TextEncoding.GetString(Bytes, 2982, 30);
        }

        internal static string ReadText30092Len24()
        {
            return TextEncoding.GetString(Bytes, 30092, 24);
        }

        internal static string ReadText30208Len54()
        {
            return TextEncoding.GetString(Bytes, 30208, 54);
        }

        internal static string ReadText30242Len10()
        {
            return TextEncoding.GetString(Bytes, 30242, 10);
        }

        internal static string ReadText31132Len32()
        {
            return TextEncoding.GetString(Bytes, 31132, 32);
        }

        internal static string ReadText31164Len34()
        {
            return TextEncoding.GetString(Bytes, 31164, 34);
        }

        internal static string ReadText31172Len26()
        {
            return TextEncoding.GetString(Bytes, 31172, 26);
        }

        internal static string ReadText31226Len18()
        {
            return TextEncoding.GetString(Bytes, 31226, 18);
        }

        internal static string ReadText3138Len34()
        {
            return TextEncoding.GetString(Bytes, 3138, 34);
        }

        internal static string ReadText31660Len32()
        {
            return TextEncoding.GetString(Bytes, 31660, 32);
        }

        internal static string ReadText31886Len24()
        {
            return TextEncoding.GetString(Bytes, 31886, 24);
        }

        internal static string ReadText31910Len24()
        {
            return TextEncoding.GetString(Bytes, 31910, 24);
        }

        internal static string ReadText32052Len68()
        {
            return TextEncoding.GetString(Bytes, 32052, 68);
        }

        internal static string ReadText32160Len16()
        {
            return TextEncoding.GetString(Bytes, 32160, 16);
        }

        internal static string ReadText32706Len16()
        {
            return TextEncoding.GetString(Bytes, 32706, 16);
        }

        internal static string ReadText32786Len16()
        {
            return TextEncoding.GetString(Bytes, 32786, 16);
        }

        internal static string ReadText32862Len34()
        {
            return TextEncoding.GetString(Bytes, 32862, 34);
        }

        internal static string ReadText33114Len68()
        {
            return TextEncoding.GetString(Bytes, 33114, 68);
        }

        internal static string ReadText33188Len40()
        {
            return TextEncoding.GetString(Bytes, 33188, 40);
        }

        internal static string ReadText33194Len34()
        {
            return TextEncoding.GetString(Bytes, 33194, 34);
        }

        internal static string ReadText33428Len16()
        {
            return TextEncoding.GetString(Bytes, 33428, 16);
        }

        internal static string ReadText33742Len28()
        {
            return TextEncoding.GetString(Bytes, 33742, 28);
        }

        internal static string ReadText3390Len16()
        {
            return TextEncoding.GetString(Bytes, 3390, 16);
        }

        internal static string ReadText34160Len26()
        {
            return TextEncoding.GetString(Bytes, 34160, 26);
        }

        internal static string ReadText34712Len44()
        {
            return TextEncoding.GetString(Bytes, 34712, 44);
        }

        internal static string ReadText35074Len36()
        {
            return TextEncoding.GetString(Bytes, 35074, 36);
        }

        internal static string ReadText35308Len40()
        {
            return TextEncoding.GetString(Bytes, 35308, 40);
        }

        internal static string ReadText35348Len36()
        {
            return TextEncoding.GetString(Bytes, 35348, 36);
        }

        internal static string ReadText35408Len42()
        {
            return TextEncoding.GetString(Bytes, 35408, 42);
        }

        internal static string ReadText35758Len34()
        {
            return TextEncoding.GetString(Bytes, 35758, 34);
        }

        internal static string ReadText3616Len28()
        {
            return TextEncoding.GetString(Bytes, 3616, 28);
        }

        internal static string ReadText3622Len22()
        {
            return TextEncoding.GetString(Bytes, 3622, 22);
        }

        internal static string ReadText36408Len34()
        {
            return TextEncoding.GetString(Bytes, 36408, 34);
        }

        internal static string ReadText37124Len34()
        {
            return TextEncoding.GetString(Bytes, 37124, 34);
        }

        internal static string ReadText37756Len22()
        {
            return TextEncoding.GetString(Bytes, 37756, 22);
        }

        internal static string ReadText37848Len64()
        {
            return TextEncoding.GetString(Bytes, 37848, 64);
        }

        internal static string ReadText37956Len30()
        {
            return TextEncoding.GetString(Bytes, 37956, 30);
        }

        internal static string ReadText37962Len24()
        {
            return TextEncoding.GetString(Bytes, 37962, 24);
        }

        internal static string ReadText3800Len22()
        {
            return TextEncoding.GetString(Bytes, 3800, 22);
        }

        internal static string ReadText38118Len34()
        {
            return TextEncoding.GetString(Bytes, 38118, 34);
        }

        internal static string ReadText38266Len50()
        {
            return TextEncoding.GetString(Bytes, 38266, 50);
        }

        internal static string ReadText38272Len44()
        {
            return TextEncoding.GetString(Bytes, 38272, 44);
        }

        internal static string ReadText38536Len36()
        {
            return TextEncoding.GetString(Bytes, 38536, 36);
        }

        internal static string ReadText39090Len36()
        {
            return TextEncoding.GetString(Bytes, 39090, 36);
        }

        internal static string ReadText3912Len20()
        {
            return TextEncoding.GetString(Bytes, 3912, 20);
        }

        internal static string ReadText39442Len20()
        {
            return TextEncoding.GetString(Bytes, 39442, 20);
        }

        internal static string ReadText3968Len34()
        {
            return TextEncoding.GetString(Bytes, 3968, 34);
        }

        internal static string ReadText39720Len18()
        {
            return TextEncoding.GetString(Bytes, 39720, 18);
        }

        internal static string ReadText39754Len42()
        {
            return TextEncoding.GetString(Bytes, 39754, 42);
        }

        internal static string ReadText39946Len92()
        {
            return TextEncoding.GetString(Bytes, 39946, 92);
        }

        internal static string ReadText40302Len40()
        {
            return TextEncoding.GetString(Bytes, 40302, 40);
        }

        internal static string ReadText40382Len88()
        {
            return TextEncoding.GetString(Bytes, 40382, 88);
        }

        internal static string ReadText40562Len54()
        {
            return TextEncoding.GetString(Bytes, 40562, 54);
        }

        internal static string ReadText4400Len30()
        {
            return TextEncoding.GetString(Bytes, 4400, 30);
        }

        internal static string ReadText448Len4()
        {
            return TextEncoding.GetString(Bytes, 448, 4);
        }

        internal static string ReadText4564Len16()
        {
            return TextEncoding.GetString(Bytes, 4564, 16);
        }

        internal static string ReadText4564Len8()
        {
            return TextEncoding.GetString(Bytes, 4564, 8);
        }

        internal static string ReadText4812Len28()
        {
            return TextEncoding.GetString(Bytes, 4812, 28);
        }

        internal static string ReadText4818Len22()
        {
            return TextEncoding.GetString(Bytes, 4818, 22);
        }

        internal static string ReadText5280Len8()
        {
            return TextEncoding.GetString(Bytes, 5280, 8);
        }

        internal static string ReadText5764Len8()
        {
            return TextEncoding.GetString(Bytes, 5764, 8);
        }

        internal static string ReadText5772Len26()
        {
            return TextEncoding.GetString(Bytes, 5772, 26);
        }

        internal static string ReadText6692Len34()
        {
            return TextEncoding.GetString(Bytes, 6692, 34);
        }

        internal static string ReadText6744Len22()
        {
            return TextEncoding.GetString(Bytes, 6744, 22);
        }

        internal static string ReadText7076Len20()
        {
            return TextEncoding.GetString(Bytes, 7076, 20);
        }

        internal static string ReadText7478Len16()
        {
            return TextEncoding.GetString(Bytes, 7478, 16);
        }

        internal static string ReadText7562Len56()
        {
            return TextEncoding.GetString(Bytes, 7562, 56);
        }

        internal static string ReadText7710Len14()
        {
            return TextEncoding.GetString(Bytes, 7710, 14);
        }

        internal static string ReadText7950Len12()
        {
            return TextEncoding.GetString(Bytes, 7950, 12);
        }

        internal static string ReadText8078Len14()
        {
            return TextEncoding.GetString(Bytes, 8078, 14);
        }

        internal static string ReadText8092Len28()
        {
            return TextEncoding.GetString(Bytes, 8092, 28);
        }

        internal static string ReadText8098Len22()
        {
            return TextEncoding.GetString(Bytes, 8098, 22);
        }

        internal static string ReadText8206Len8()
        {
            return TextEncoding.GetString(Bytes, 8206, 8);
        }

        internal static string ReadText8214Len36()
        {
            return TextEncoding.GetString(Bytes, 8214, 36);
        }

        internal static string ReadText8232Len10()
        {
            return TextEncoding.GetString(Bytes, 8232, 10);
        }

        internal static string ReadText8232Len18()
        {
            return TextEncoding.GetString(Bytes, 8232, 18);
        }

        internal static string ReadText8314Len20()
        {
            return TextEncoding.GetString(Bytes, 8314, 20);
        }

        internal static string ReadText9552Len8()
        {
            return TextEncoding.GetString(Bytes, 9552, 8);
        }

        internal static string RelationshipNameKey()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string RelationshipNamePrefix()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string ReverseNameKey()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string RoleFormName()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string RoleFormText()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string RoleListBoxName()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SQLColumnFullNameField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SQLColumnTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SQLFullDataTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SafeColumnNameField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SchemaField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SchemaTableSeparator()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SelectFromPrefix()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SqlDbTypeField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SqlEncodedColumnNameEscapedCSField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SqlEncodedColumnNameEscapedVBField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string StringTypeName()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string SystemTypePrefix()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string Text1008L46()
        {
            return TextEncoding.GetString(Bytes, 1008, 46);
        }

        internal static string Text10468L96()
        {
            return TextEncoding.GetString(Bytes, 10468, 96);
        }

        internal static string Text10592L32()
        {
            return TextEncoding.GetString(Bytes, 10592, 32);
        }

        internal static string Text10664L46()
        {
            return TextEncoding.GetString(Bytes, 10664, 46);
        }

        internal static string Text10716L34()
        {
            return TextEncoding.GetString(Bytes, 10716, 34);
        }

        internal static string Text11004L34()
        {
            return TextEncoding.GetString(Bytes, 11004, 34);
        }

        internal static string Text11128L32()
        {
            return TextEncoding.GetString(Bytes, 11128, 32);
        }

        internal static string Text11284L10()
        {
            return TextEncoding.GetString(Bytes, 11284, 10);
        }

        internal static string Text11894L56()
        {
            return TextEncoding.GetString(Bytes, 11894, 56);
        }

        internal static string Text11998L36()
        {
            return TextEncoding.GetString(Bytes, 11998, 36);
        }

        internal static string Text12034L34()
        {
            return TextEncoding.GetString(Bytes, 12034, 34);
        }

        internal static string Text12216L36()
        {
            return TextEncoding.GetString(Bytes, 12216, 36);
        }

        internal static string Text12298L18()
        {
            return TextEncoding.GetString(Bytes, 12298, 18);
        }

        internal static string Text12600L48()
        {
            return TextEncoding.GetString(Bytes, 12600, 48);
        }

        internal static string Text12782L42()
        {
            return TextEncoding.GetString(Bytes, 12782, 42);
        }

        internal static string Text12824L84()
        {
            return TextEncoding.GetString(Bytes, 12824, 84);
        }

        internal static string Text13206L14()
        {
            return TextEncoding.GetString(Bytes, 13206, 14);
        }

        internal static string Text13206L24()
        {
            return TextEncoding.GetString(Bytes, 13206, 24);
        }

        internal static string Text1340L26()
        {
            return TextEncoding.GetString(Bytes, 1340, 26);
        }

        internal static string Text13594L14()
        {
            return TextEncoding.GetString(Bytes, 13594, 14);
        }

        internal static string Text13648L48()
        {
            return TextEncoding.GetString(Bytes, 13648, 48);
        }

        internal static string Text13696L14()
        {
            return TextEncoding.GetString(Bytes, 13696, 14);
        }

        internal static string Text13726L28()
        {
            return TextEncoding.GetString(Bytes, 13726, 28);
        }

        internal static string Text13992L20()
        {
            return TextEncoding.GetString(Bytes, 13992, 20);
        }

        internal static string Text14212L16()
        {
            return TextEncoding.GetString(Bytes, 14212, 16);
        }

        internal static string Text14230L8()
        {
            return TextEncoding.GetString(Bytes, 14230, 8);
        }

        internal static string Text14238L38()
        {
            return TextEncoding.GetString(Bytes, 14238, 38);
        }

        internal static string Text14244L32()
        {
            return TextEncoding.GetString(Bytes, 14244, 32);
        }

        internal static string Text14482L48()
        {
            return TextEncoding.GetString(Bytes, 14482, 48);
        }

        internal static string Text14530L26()
        {
            return TextEncoding.GetString(Bytes, 14530, 26);
        }

        internal static string Text14652L24()
        {
            return TextEncoding.GetString(Bytes, 14652, 24);
        }

        internal static string Text148L2()
        {
            return TextEncoding.GetString(Bytes, 148, 2);
        }

        internal static string Text14904L4()
        {
            return TextEncoding.GetString(Bytes, 14904, 4);
        }

        internal static string Text14916L28()
        {
            return TextEncoding.GetString(Bytes, 14916, 28);
        }

        internal static string Text15242L22()
        {
            return TextEncoding.GetString(Bytes, 15242, 22);
        }

        internal static string Text15350L18()
        {
            return TextEncoding.GetString(Bytes, 15350, 18);
        }

        internal static string Text15448L38()
        {
            return TextEncoding.GetString(Bytes, 15448, 38);
        }

        internal static string Text15548L8()
        {
            return TextEncoding.GetString(Bytes, 15548, 8);
        }

        internal static string Text15960L22()
        {
            return TextEncoding.GetString(Bytes, 15960, 22);
        }

        internal static string Text16120L14()
        {
            return TextEncoding.GetString(Bytes, 16120, 14);
        }

        internal static string Text16134L48()
        {
            return TextEncoding.GetString(Bytes, 16134, 48);
        }

        internal static string Text16190L8()
        {
            return TextEncoding.GetString(Bytes, 16190, 8);
        }

        internal static string Text16316L18()
        {
            return TextEncoding.GetString(Bytes, 16316, 18);
        }

        internal static string Text16688L20()
        {
            return TextEncoding.GetString(Bytes, 16688, 20);
        }

        internal static string Text16880L38()
        {
            return TextEncoding.GetString(Bytes, 16880, 38);
        }

        internal static string Text16918L18()
        {
            return TextEncoding.GetString(Bytes, 16918, 18);
        }

        internal static string Text1708L28()
        {
            return TextEncoding.GetString(Bytes, 1708, 28);
        }

        internal static string Text17146L90()
        {
            return TextEncoding.GetString(Bytes, 17146, 90);
        }

        internal static string Text17528L40()
        {
            return TextEncoding.GetString(Bytes, 17528, 40);
        }

        internal static string Text17618L14()
        {
            return TextEncoding.GetString(Bytes, 17618, 14);
        }

        internal static string Text17848L38()
        {
            return TextEncoding.GetString(Bytes, 17848, 38);
        }

        internal static string Text17958L4()
        {
            return TextEncoding.GetString(Bytes, 17958, 4);
        }

        internal static string Text17992L2()
        {
            return TextEncoding.GetString(Bytes, 17992, 2);
        }

        internal static string Text17992L4()
        {
            return TextEncoding.GetString(Bytes, 17992, 4);
        }

        internal static string Text18092L14()
        {
            return TextEncoding.GetString(Bytes, 18092, 14);
        }

        internal static string Text18230L42()
        {
            return TextEncoding.GetString(Bytes, 18230, 42);
        }

        internal static string Text18340L34()
        {
            return TextEncoding.GetString(Bytes, 18340, 34);
        }

        internal static string Text18966L50()
        {
            return TextEncoding.GetString(Bytes, 18966, 50);
        }

        internal static string Text19218L34()
        {
            return TextEncoding.GetString(Bytes, 19218, 34);
        }

        internal static string Text19328L44()
        {
            return TextEncoding.GetString(Bytes, 19328, 44);
        }

        internal static string Text19446L46()
        {
            return TextEncoding.GetString(Bytes, 19446, 46);
        }

        internal static string Text19544L24()
        {
            return TextEncoding.GetString(Bytes, 19544, 24);
        }

        internal static string Text196L8()
        {
            return TextEncoding.GetString(Bytes, 196, 8);
        }

        internal static string Text19842L38()
        {
            return TextEncoding.GetString(Bytes, 19842, 38);
        }

        internal static string Text19850L30()
        {
            return TextEncoding.GetString(Bytes, 19850, 30);
        }

        internal static string Text20152L32()
        {
            return TextEncoding.GetString(Bytes, 20152, 32);
        }

        internal static string Text20254L20()
        {
            return TextEncoding.GetString(Bytes, 20254, 20);
        }

        internal static string Text20294L26()
        {
            return TextEncoding.GetString(Bytes, 20294, 26);
        }

        internal static string Text20298L18()
        {
            return TextEncoding.GetString(Bytes, 20298, 18);
        }

        internal static string Text20538L2()
        {
            return TextEncoding.GetString(Bytes, 20538, 2);
        }

        internal static string Text20648L8()
        {
            return TextEncoding.GetString(Bytes, 20648, 8);
        }

        internal static string Text20706L16()
        {
            return TextEncoding.GetString(Bytes, 20706, 16);
        }

        internal static string Text20706L24()
        {
            return TextEncoding.GetString(Bytes, 20706, 24);
        }

        internal static string Text20830L30()
        {
            return TextEncoding.GetString(Bytes, 20830, 30);
        }

        internal static string Text2110L6()
        {
            return TextEncoding.GetString(Bytes, 2110, 6);
        }

        internal static string Text21190L30()
        {
            return TextEncoding.GetString(Bytes, 21190, 30);
        }

        internal static string Text21194L22()
        {
            return TextEncoding.GetString(Bytes, 21194, 22);
        }

        internal static string Text21434L28()
        {
            return TextEncoding.GetString(Bytes, 21434, 28);
        }

        internal static string Text21686L14()
        {
            return TextEncoding.GetString(Bytes, 21686, 14);
        }

        internal static string Text21752L30()
        {
            return TextEncoding.GetString(Bytes, 21752, 30);
        }

        internal static string Text22110L56()
        {
            return TextEncoding.GetString(Bytes, 22110, 56);
        }

        internal static string Text22166L38()
        {
            return TextEncoding.GetString(Bytes, 22166, 38);
        }

        internal static string Text22172L32()
        {
            return TextEncoding.GetString(Bytes, 22172, 32);
        }

        internal static string Text22204L36()
        {
            return TextEncoding.GetString(Bytes, 22204, 36);
        }

        internal static string Text22390L30()
        {
            return TextEncoding.GetString(Bytes, 22390, 30);
        }

        internal static string Text22654L20()
        {
            return TextEncoding.GetString(Bytes, 22654, 20);
        }

        internal static string Text22802L16()
        {
            return TextEncoding.GetString(Bytes, 22802, 16);
        }

        internal static string Text23008L12()
        {
            return TextEncoding.GetString(Bytes, 23008, 12);
        }

        internal static string Text2306L70()
        {
            return TextEncoding.GetString(Bytes, 2306, 70);
        }

        internal static string Text23172L16()
        {
            return TextEncoding.GetString(Bytes, 23172, 16);
        }

        internal static string Text23292L20()
        {
            return TextEncoding.GetString(Bytes, 23292, 20);
        }

        internal static string Text23496L16()
        {
            return TextEncoding.GetString(Bytes, 23496, 16);
        }

        internal static string Text23686L4()
        {
            return TextEncoding.GetString(Bytes, 23686, 4);
        }

        internal static string Text23690L20()
        {
            return TextEncoding.GetString(Bytes, 23690, 20);
        }

        internal static string Text23722L12()
        {
            return TextEncoding.GetString(Bytes, 23722, 12);
        }

        internal static string Text2374L2()
        {
            return TextEncoding.GetString(Bytes, 2374, 2);
        }

        internal static string Text23758L6()
        {
            return TextEncoding.GetString(Bytes, 23758, 6);
        }

        internal static string Text2376L28()
        {
            return TextEncoding.GetString(Bytes, 2376, 28);
        }

        internal static string Text23908L26()
        {
            return TextEncoding.GetString(Bytes, 23908, 26);
        }

        internal static string Text24078L36()
        {
            return TextEncoding.GetString(Bytes, 24078, 36);
        }

        internal static string Text24210L124()
        {
            return TextEncoding.GetString(Bytes, 24210, 124);
        }

        internal static string Text2424L8()
        {
            return TextEncoding.GetString(Bytes, 2424, 8);
        }

        internal static string Text242L36()
        {
            return TextEncoding.GetString(Bytes, 242, 36);
        }

        internal static string Text24370L28()
        {
            return TextEncoding.GetString(Bytes, 24370, 28);
        }

        internal static string Text25030L22()
        {
            return TextEncoding.GetString(Bytes, 25030, 22);
        }

        internal static string Text25368L12()
        {
            return TextEncoding.GetString(Bytes, 25368, 12);
        }

        internal static string Text2564L34()
        {
            return TextEncoding.GetString(Bytes, 2564, 34);
        }

        internal static string Text25856L22()
        {
            return TextEncoding.GetString(Bytes, 25856, 22);
        }

        internal static string Text2598L34()
        {
            return TextEncoding.GetString(Bytes, 2598, 34);
        }

        internal static string Text26054L34()
        {
            return TextEncoding.GetString(Bytes, 26054, 34);
        }

        internal static string Text26288L36()
        {
            return TextEncoding.GetString(Bytes, 26288, 36);
        }

        internal static string Text2638L20()
        {
            return TextEncoding.GetString(Bytes, 2638, 20);
        }

        internal static string Text26646L50()
        {
            return TextEncoding.GetString(Bytes, 26646, 50);
        }

        internal static string Text26694L2()
        {
            return TextEncoding.GetString(Bytes, 26694, 2);
        }

        internal static string Text27332L64()
        {
            return TextEncoding.GetString(Bytes, 27332, 64);
        }

        internal static string Text27438L40()
        {
            return TextEncoding.GetString(Bytes, 27438, 40);
        }

        internal static string Text27660L36()
        {
            return TextEncoding.GetString(Bytes, 27660, 36);
        }

        internal static string Text2830L12()
        {
            return TextEncoding.GetString(Bytes, 2830, 12);
        }

        internal static string Text28720L24()
        {
            return TextEncoding.GetString(Bytes, 28720, 24);
        }

        internal static string Text28790L12()
        {
            return TextEncoding.GetString(Bytes, 28790, 12);
        }

        internal static string Text28964L26()
        {
            return TextEncoding.GetString(Bytes, 28964, 26);
        }

        internal static string Text29042L38()
        {
            return TextEncoding.GetString(Bytes, 29042, 38);
        }

        internal static string Text2908L8()
        {
            return TextEncoding.GetString(Bytes, 2908, 8);
        }

        internal static string Text2916L26()
        {
            return TextEncoding.GetString(Bytes, 2916, 26);
        }

        internal static string Text29178L22()
        {
            return TextEncoding.GetString(Bytes, 29178, 22);
        }

        internal static string Text29844L76()
        {
            return TextEncoding.GetString(Bytes, 29844, 76);
        }

        internal static string Text29980L80()
        {
            return TextEncoding.GetString(Bytes, 29980, 80);
        }

        internal static string Text3012L88()
        {
            return TextEncoding.GetString(Bytes, 3012, 88);
        }

        internal static string Text30178L30()
        {
            return TextEncoding.GetString(Bytes, 30178, 30);
        }

        internal static string Text30338L30()
        {
            return TextEncoding.GetString(Bytes, 30338, 30);
        }

        internal static string Text30368L40()
        {
            return TextEncoding.GetString(Bytes, 30368, 40);
        }

        internal static string Text30506L16()
        {
            return TextEncoding.GetString(Bytes, 30506, 16);
        }

        internal static string Text3056L44()
        {
            return TextEncoding.GetString(Bytes, 3056, 44);
        }

        internal static string Text30804L24()
        {
            return TextEncoding.GetString(Bytes, 30804, 24);
        }

        internal static string Text30850L94()
        {
            return TextEncoding.GetString(Bytes, 30850, 94);
        }

        internal static string Text30944L64()
        {
            return TextEncoding.GetString(Bytes, 30944, 64);
        }

        internal static string Text31444L40()
        {
            return TextEncoding.GetString(Bytes, 31444, 40);
        }

        internal static string Text31512L32()
        {
            return TextEncoding.GetString(Bytes, 31512, 32);
        }

        internal static string Text31858L28()
        {
            return TextEncoding.GetString(Bytes, 31858, 28);
        }

        internal static string Text32120L40()
        {
            return TextEncoding.GetString(Bytes, 32120, 40);
        }

        internal static string Text32254L26()
        {
            return TextEncoding.GetString(Bytes, 32254, 26);
        }

        internal static string Text32318L32()
        {
            return TextEncoding.GetString(Bytes, 32318, 32);
        }

        internal static string Text32402L54()
        {
            return TextEncoding.GetString(Bytes, 32402, 54);
        }

        internal static string Text32514L20()
        {
            return TextEncoding.GetString(Bytes, 32514, 20);
        }

        internal static string Text3254L16()
        {
            return TextEncoding.GetString(Bytes, 3254, 16);
        }

        internal static string Text32592L16()
        {
            return TextEncoding.GetString(Bytes, 32592, 16);
        }

        internal static string Text32722L16()
        {
            return TextEncoding.GetString(Bytes, 32722, 16);
        }

        internal static string Text32774L4()
        {
            return TextEncoding.GetString(Bytes, 32774, 4);
        }

        internal static string Text32854L8()
        {
            return TextEncoding.GetString(Bytes, 32854, 8);
        }

        internal static string Text32984L16()
        {
            return TextEncoding.GetString(Bytes, 32984, 16);
        }

        internal static string Text3332L58()
        {
            return TextEncoding.GetString(Bytes, 3332, 58);
        }

        internal static string Text33362L52()
        {
            return TextEncoding.GetString(Bytes, 33362, 52);
        }

        internal static string Text33590L22()
        {
            return TextEncoding.GetString(Bytes, 33590, 22);
        }

        internal static string Text33648L40()
        {
            return TextEncoding.GetString(Bytes, 33648, 40);
        }

        internal static string Text33688L38()
        {
            return TextEncoding.GetString(Bytes, 33688, 38);
        }

        internal static string Text33934L20()
        {
            return TextEncoding.GetString(Bytes, 33934, 20);
        }

        internal static string Text3406L38()
        {
            return TextEncoding.GetString(Bytes, 3406, 38);
        }

        internal static string Text3410L32()
        {
            return TextEncoding.GetString(Bytes, 3410, 32);
        }

        internal static string Text34426L46()
        {
            return TextEncoding.GetString(Bytes, 34426, 46);
        }

        internal static string Text3480L8()
        {
            return TextEncoding.GetString(Bytes, 3480, 8);
        }

        internal static string Text34834L48()
        {
            return TextEncoding.GetString(Bytes, 34834, 48);
        }

        internal static string Text34882L18()
        {
            return TextEncoding.GetString(Bytes, 34882, 18);
        }

        internal static string Text34946L28()
        {
            return TextEncoding.GetString(Bytes, 34946, 28);
        }

        internal static string Text35110L34()
        {
            return TextEncoding.GetString(Bytes, 35110, 34);
        }

        internal static string Text35176L44()
        {
            return TextEncoding.GetString(Bytes, 35176, 44);
        }

        internal static string Text35208L10()
        {
            return TextEncoding.GetString(Bytes, 35208, 10);
        }

        internal static string Text35208L12()
        {
            return TextEncoding.GetString(Bytes, 35208, 12);
        }

        internal static string Text35276L32()
        {
            return TextEncoding.GetString(Bytes, 35276, 32);
        }

        internal static string Text35482L26()
        {
            return TextEncoding.GetString(Bytes, 35482, 26);
        }

        internal static string Text35572L24()
        {
            return TextEncoding.GetString(Bytes, 35572, 24);
        }

        internal static string Text35698L10()
        {
            return TextEncoding.GetString(Bytes, 35698, 10);
        }

        internal static string Text35860L28()
        {
            return TextEncoding.GetString(Bytes, 35860, 28);
        }

        internal static string Text35996L26()
        {
            return TextEncoding.GetString(Bytes, 35996, 26);
        }

        internal static string Text36228L48()
        {
            return TextEncoding.GetString(Bytes, 36228, 48);
        }

        internal static string Text36392L16()
        {
            return TextEncoding.GetString(Bytes, 36392, 16);
        }

        internal static string Text36802L14()
        {
            return TextEncoding.GetString(Bytes, 36802, 14);
        }

        internal static string Text36854L8()
        {
            return TextEncoding.GetString(Bytes, 36854, 8);
        }

        internal static string Text36956L36()
        {
            return TextEncoding.GetString(Bytes, 36956, 36);
        }

        internal static string Text37158L6()
        {
            return TextEncoding.GetString(Bytes, 37158, 6);
        }

        internal static string Text37398L22()
        {
            return TextEncoding.GetString(Bytes, 37398, 22);
        }

        internal static string Text3744L26()
        {
            return TextEncoding.GetString(Bytes, 3744, 26);
        }

        internal static string Text37744L12()
        {
            return TextEncoding.GetString(Bytes, 37744, 12);
        }

        internal static string Text38152L82()
        {
            return TextEncoding.GetString(Bytes, 38152, 82);
        }

        internal static string Text38346L8()
        {
            return TextEncoding.GetString(Bytes, 38346, 8);
        }

        internal static string Text38384L32()
        {
            return TextEncoding.GetString(Bytes, 38384, 32);
        }

        internal static string Text3842L28()
        {
            return TextEncoding.GetString(Bytes, 3842, 28);
        }

        internal static string Text38596L18()
        {
            return TextEncoding.GetString(Bytes, 38596, 18);
        }

        internal static string Text3872L24()
        {
            return TextEncoding.GetString(Bytes, 3872, 24);
        }

        internal static string Text38894L32()
        {
            return TextEncoding.GetString(Bytes, 38894, 32);
        }

        internal static string Text39028L62()
        {
            return TextEncoding.GetString(Bytes, 39028, 62);
        }

        internal static string Text39182L36()
        {
            return TextEncoding.GetString(Bytes, 39182, 36);
        }

        internal static string Text39348L80()
        {
            return TextEncoding.GetString(Bytes, 39348, 80);
        }

        internal static string Text39428L14()
        {
            return TextEncoding.GetString(Bytes, 39428, 14);
        }

        internal static string Text39544L36()
        {
            return TextEncoding.GetString(Bytes, 39544, 36);
        }

        internal static string Text40126L12()
        {
            return TextEncoding.GetString(Bytes, 40126, 12);
        }

        internal static string Text40138L60()
        {
            return TextEncoding.GetString(Bytes, 40138, 60);
        }

        internal static string Text40342L22()
        {
            return TextEncoding.GetString(Bytes, 40342, 22);
        }

        internal static string Text4074L36()
        {
            return TextEncoding.GetString(Bytes, 4074, 36);
        }

        internal static string Text4146L40()
        {
            return TextEncoding.GetString(Bytes, 4146, 40);
        }

        internal static string Text4322L22()
        {
            return TextEncoding.GetString(Bytes, 4322, 22);
        }

        internal static string Text4344L34()
        {
            return TextEncoding.GetString(Bytes, 4344, 34);
        }

        internal static string Text4530L34()
        {
            return TextEncoding.GetString(Bytes, 4530, 34);
        }

        internal static string Text4580L8()
        {
            return TextEncoding.GetString(Bytes, 4580, 8);
        }

        internal static string Text4588L20()
        {
            return TextEncoding.GetString(Bytes, 4588, 20);
        }

        internal static string Text462L2()
        {
            return TextEncoding.GetString(Bytes, 462, 2);
        }

        internal static string Text4780L6()
        {
            return TextEncoding.GetString(Bytes, 4780, 6);
        }

        internal static string Text4786L26()
        {
            return TextEncoding.GetString(Bytes, 4786, 26);
        }

        internal static string Text4986L18()
        {
            return TextEncoding.GetString(Bytes, 4986, 18);
        }

        internal static string Text4992L12()
        {
            return TextEncoding.GetString(Bytes, 4992, 12);
        }

        internal static string Text528L254()
        {
            return TextEncoding.GetString(Bytes, 528, 254);
        }

        internal static string Text5460L22()
        {
            return TextEncoding.GetString(Bytes, 5460, 22);
        }

        internal static string Text5482L20()
        {
            return TextEncoding.GetString(Bytes, 5482, 20);
        }

        internal static string Text5528L44()
        {
            return TextEncoding.GetString(Bytes, 5528, 44);
        }

        internal static string Text5664L26()
        {
            return TextEncoding.GetString(Bytes, 5664, 26);
        }

        internal static string Text5948L22()
        {
            return TextEncoding.GetString(Bytes, 5948, 22);
        }

        internal static string Text6054L24()
        {
            return TextEncoding.GetString(Bytes, 6054, 24);
        }

        internal static string Text6182L84()
        {
            return TextEncoding.GetString(Bytes, 6182, 84);
        }

        internal static string Text6312L20()
        {
            return TextEncoding.GetString(Bytes, 6312, 20);
        }

        internal static string Text6312L8()
        {
            return TextEncoding.GetString(Bytes, 6312, 8);
        }

        internal static string Text6434L20()
        {
            return TextEncoding.GetString(Bytes, 6434, 20);
        }

        internal static string Text6616L14()
        {
            return TextEncoding.GetString(Bytes, 6616, 14);
        }

        internal static string Text6668L18()
        {
            return TextEncoding.GetString(Bytes, 6668, 18);
        }

        internal static string Text6744L8()
        {
            return TextEncoding.GetString(Bytes, 6744, 8);
        }

        internal static string Text6930L12()
        {
            return TextEncoding.GetString(Bytes, 6930, 12);
        }

        internal static string Text6976L24()
        {
            return TextEncoding.GetString(Bytes, 6976, 24);
        }

        internal static string Text7096L50()
        {
            return TextEncoding.GetString(Bytes, 7096, 50);
        }

        internal static string Text7176L32()
        {
            return TextEncoding.GetString(Bytes, 7176, 32);
        }

        internal static string Text7398L24()
        {
            return TextEncoding.GetString(Bytes, 7398, 24);
        }

        internal static string Text7514L24()
        {
            return TextEncoding.GetString(Bytes, 7514, 24);
        }

        internal static string Text7514L40()
        {
            return TextEncoding.GetString(Bytes, 7514, 40);
        }

        internal static string Text758L22()
        {
            return TextEncoding.GetString(Bytes, 758, 22);
        }

        internal static string Text7840L28()
        {
            return TextEncoding.GetString(Bytes, 7840, 28);
        }

        internal static string Text7980L28()
        {
            return TextEncoding.GetString(Bytes, 7980, 28);
        }

        internal static string Text798L6()
        {
            return TextEncoding.GetString(Bytes, 798, 6);
        }

        internal static string Text8334L36()
        {
            return TextEncoding.GetString(Bytes, 8334, 36);
        }

        internal static string Text8438L42()
        {
            return TextEncoding.GetString(Bytes, 8438, 42);
        }

        internal static string Text8480L34()
        {
            return TextEncoding.GetString(Bytes, 8480, 34);
        }

        internal static string Text8836L26()
        {
            return TextEncoding.GetString(Bytes, 8836, 26);
        }

        internal static string Text8900L22()
        {
            return TextEncoding.GetString(Bytes, 8900, 22);
        }

        internal static string Text8944L24()
        {
            return TextEncoding.GetString(Bytes, 8944, 24);
        }

        internal static string Text8944L8()
        {
            return TextEncoding.GetString(Bytes, 8944, 8);
        }

        internal static string Text9008L8()
        {
            return TextEncoding.GetString(Bytes, 9008, 8);
        }

        internal static string Text918L20()
        {
            return TextEncoding.GetString(Bytes, 918, 20);
        }

        internal static string Text9592L46()
        {
            return TextEncoding.GetString(Bytes, 9592, 46);
        }

        internal static string Text964L90()
        {
            return TextEncoding.GetString(Bytes, 964, 90);
        }

        internal static string Text9834L32()
        {
            return TextEncoding.GetString(Bytes, 9834, 32);
        }

        internal static string Text9912L12()
        {
            return TextEncoding.GetString(Bytes, 9912, 12);
        }

        internal static string UpdatableField()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string UseColumnNameColumn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string VisibleTablesCaption()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string VisibleViewsCaption()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bmz()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bna()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnb()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnc()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnd()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bne()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnf()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bng()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnh()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bni()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnj()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnk()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnl()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnm()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnn()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bno()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnp()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnq()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnr()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bns()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnt()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnu()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnv()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnw()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnx()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bny()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bnz()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string boa()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bob()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string boc()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }

        internal static string bod()
        {
            return TextEncoding.GetString(Bytes, 0, 0);
        }
    }
}
