/*
 * Every method here takes no arguments and returns e.GetString(h, start, length) with a fixed
 * start and length, so each method stands for one range of h. Nothing is cached, so each call runs
 * the same read again. The methods are not in offset order. Some ranges sit back to back, and
 * others overlap or nest inside one another, so one stretch of h can feed several methods, and
 * editing that stretch changes all of them. Every start and length in the file is even. The lowest
 * start is 16 (cgx) and the highest end is 98668 (bzo, 98580 + 88).
 */
namespace b
{
    using System.Text;

    internal partial class ak
    {
        /// <summary>
        /// Covers 27528 up to 27562; the returned text comes from the range [start, start +
        /// length).
        /// </summary>
        internal static string buz()
        {
            // cbw begins at 27568, 6 past this range's end at 27562, so the two never touch.
            return e.GetString(h, 27528, 34);
        }

        /// <summary>
        /// 0x672e is 26414, so this reads 26414 up to 26454. It is the same kind of offset as the
        /// decimal ones elsewhere; only the notation differs.
        /// </summary>
        internal static string bva()
        {
            // faa (26280 + 30 = 26310) lies before this range and ckp (from 26476) lies after it,
            // and neither touches it.
            return e.GetString(h, 0x672e, 40);
        }

        /// <summary>
        /// Covers 25720 up to 25738. cbo ends at 25714 (25684 + 30), 6 units earlier, so the two
        /// stay apart.
        /// </summary>
        internal static string bvb()
        {
            return e.GetString(h, 25720, 18);
        }

        internal static string bvc()
        {
            return e.GetString(h, 25414, 42);
        }

        /// <summary>
        /// Covers 24502 up to 24522, the exact start of ckm, so the two ranges sit back to back
        /// with no gap. Lengthening this read would take in ckm's opening units.
        /// </summary>
        internal static string bvd()
        {
            return e.GetString(h, 24502, 20);
        }

        /// <summary>
        /// Covers 23882 up to 23930. The longer of bww and cgr, which both start at 23650, ends at
        /// 23700, well before this range begins.
        /// </summary>
        internal static string bve()
        {
            return e.GetString(h, 23882, 48);
        }

        /// <summary>
        /// Ends at 22882 (22854 + 28), where cbi begins, so cbi reads the units straight after this
        /// range.
        /// </summary>
        internal static string bvf()
        {
            return e.GetString(h, 22854, 28);
        }

        internal static string bvg()
        {
            return e.GetString(h, 21832, 60);
        }

        /// <summary>
        /// Covers 20390 up to 20430. That is 42 past cbh's end at 20348 and 74 before cbc starts at
        /// 20504.
        /// </summary>
        internal static string bvh()
        {
            return e.GetString(h, 20390, 40);
        }

        /// <summary>
        /// Covers 19812 up to 19870. The closest range before it is cba, which ends at 19462.
        /// </summary>
        internal static string bvi()
        {
            return e.GetString(h, 19812, 58);
        }

        internal static string bvj()
        {
            return e.GetString(h, 18534, 40);
        }

        /// <summary>
        /// Covers 17004 up to 17014. Its length of 10 matches bvq, bvv, cbj, cdj and cjs.
        /// </summary>
        internal static string bvk()
        {
            return e.GetString(h, 17004, 10);
        }

        /// <summary>
        /// Starts at 15740, 4 past ckj's end at 15736, so it shares no unit with ckj or with cbg
        /// inside it.
        /// </summary>
        internal static string bvl()
        {
            return e.GetString(h, 15740, 30);
        }

        internal static string bvm()
        {
            return e.GetString(h, 15306, 30);
        }

        /// <summary>
        /// Ends at 14724 (14698 + 26), 6 before ezz starts at 14730.
        /// </summary>
        internal static string bvn()
        {
            return e.GetString(h, 14698, 26);
        }

        internal static string bvo()
        {
            return e.GetString(h, 14380, 34);
        }

        /// <summary>
        /// Starts at 13078, exactly where cad (13020 + 58) ends, so the two are neighbours. chk at
        /// 13218 lies past this range's end of 13112.
        /// </summary>
        internal static string bvp()
        {
            return e.GetString(h, 13078, 34);
        }

        /// <summary>
        /// 0x322c is 12844, so this covers 12844 up to 12854. That range ends where bvr's range
        /// ends (12850 + 4 = 12854), so bvr's text is the tail of this one.
        /// </summary>
        internal static string bvq()
        {
            return e.GetString(h, 0x322c, 10);
        }

        /// <summary>
        /// Shares its end at 12854 with bvq (12844 + 10). Moving either start or length breaks the
        /// shared tail.
        /// </summary>
        internal static string bvr()
        {
            return e.GetString(h, 12850, 4);
        }

        /// <summary>
        /// Covers 7834 up to 7852. bvt (7840 + 12) ends at the same 7852, so bvt's text is this
        /// text's tail. cbe starts exactly at 7852, directly after it.
        /// </summary>
        internal static string bvs()
        {
            return e.GetString(h, 7834, 18);
        }

        /// <summary>
        /// Starts 6 into bvs's range and ends with it at 7852.
        /// </summary>
        internal static string bvt()
        {
            return e.GetString(h, 7840, 12);
        }

        /// <summary>
        /// Covers 4400 up to 4416. bvv (4406 + 10) also ends at 4416, so the two ranges share a
        /// tail.
        /// </summary>
        internal static string bvu()
        {
            return e.GetString(h, 4400, 16);
        }

        /// <summary>
        /// Starts 6 into bvu's range and ends with it at 4416.
        /// </summary>
        internal static string bvv()
        {
            return e.GetString(h, 4406, 10);
        }

        internal static string bvw()
        {
            return e.GetString(h, 11366, 56);
        }

        internal static string bvx()
        {
            return e.GetString(h, 10524, 40);
        }

        internal static string bvy()
        {
            return e.GetString(h, 46618, 12);
        }

        /// <summary>
        /// Ends at 9716 (9682 + 34), where chi begins. chi ends at 9734, so the two form one
        /// unbroken stretch of 52.
        /// </summary>
        internal static string bvz()
        {
            return e.GetString(h, 9682, 34);
        }

        /// <summary>
        /// Covers 9166 up to 9246, 34 past the end of cai (9094 + 38 = 9132).
        /// </summary>
        internal static string bwa()
        {
            return e.GetString(h, 9166, 80);
        }

        internal static string bwb()
        {
            return e.GetString(h, 2018, 36);
        }

        internal static string bwc()
        {
            return e.GetString(h, 24980, 30);
        }

        internal static string bwd()
        {
            return e.GetString(h, 7274, 4);
        }

        /// <summary>
        /// Starts at 36296, 2 past the end of cii (36134 + 160 = 36294), so the ranges do not
        /// overlap.
        /// </summary>
        internal static string bwe()
        {
            return e.GetString(h, 36296, 4);
        }

        internal static string bwf()
        {
            return e.GetString(h, 69906, 6);
        }

        /// <summary>
        /// Ends at 59168 (59160 + 8), where cjk begins. It starts 16 after cfq's end at 59144.
        /// </summary>
        internal static string bwg()
        {
            return e.GetString(h, 59160, 8);
        }

        /// <summary>
        /// Ends at 69632 (69620 + 12), where byn starts. byn is also 12 long, so together they
        /// cover 69620 to 69644 with no gap.
        /// </summary>
        internal static string bwh()
        {
            return e.GetString(h, 69620, 12);
        }

        /// <summary>
        /// Starts at 100, 2 past chg's end at 98, and ends at 106. bwy begins 30 later at 136.
        /// </summary>
        internal static string bwi()
        {
            return e.GetString(h, 100, 6);
        }

        internal static string bwj()
        {
            return e.GetString(h, 66660, 6);
        }

        /// <summary>
        /// Starts at 63922, right after bza (63916 + 6), and bza itself starts where cfl (63882 +
        /// 34) ends. So cfl, bza and this range run back to back from 63882 to 63970, which is 20
        /// before cji begins.
        /// </summary>
        internal static string bwk()
        {
            return e.GetString(h, 63922, 48);
        }

        /// <summary>
        /// Ends at 65548 (65526 + 22), where cfi begins, so this range and cfi are adjacent from
        /// 65526 to 65582.
        /// </summary>
        internal static string bwl()
        {
            return e.GetString(h, 65526, 22);
        }

        internal static string bwm()
        {
            return e.GetString(h, 64888, 42);
        }

        /// <summary>
        /// A length of 2 is the shortest range used here. bwx, bwy, bzt and cgx use it as well.
        /// </summary>
        internal static string bwn()
        {
            return e.GetString(h, 47214, 2);
        }

        /// <summary>
        /// Ends at 64384 (64342 + 42), where byz starts. byz ends at 64400, where cfk starts, which
        /// gives three adjacent ranges from 64342 to 64436.
        /// </summary>
        internal static string bwo()
        {
            return e.GetString(h, 64342, 42);
        }

        internal static string bwp()
        {
            return e.GetString(h, 65594, 44);
        }

        internal static string bwq()
        {
            return e.GetString(h, 67358, 36);
        }

        /// <summary>
        /// Ends at 68274 (68244 + 30), the start of cje, so cje reads the units straight after this
        /// one.
        /// </summary>
        internal static string bwr()
        {
            return e.GetString(h, 68244, 30);
        }

        internal static string bws()
        {
            return e.GetString(h, 22202, 24);
        }

        internal static string bwt()
        {
            return e.GetString(h, 25094, 24);
        }

        /// <summary>
        /// Starts at 39296, 6 past the end of ccz (39270 + 20 = 39290).
        /// </summary>
        internal static string bwu()
        {
            return e.GetString(h, 39296, 26);
        }

        /// <summary>
        /// Ends at 5868 (5854 + 14), where byt begins, so the two cover 5854 to 5884 without a gap.
        /// </summary>
        internal static string bwv()
        {
            return e.GetString(h, 5854, 14);
        }

        /// <summary>
        /// Starts at 23650 like cgr but reads 22 instead of 50, so this range is the opening part
        /// of cgr's.
        /// </summary>
        internal static string bww()
        {
            return e.GetString(h, 23650, 22);
        }

        /// <summary>
        /// Reads 28 up to 30, which lies inside chg's range of 24 up to 98. Changing those two
        /// units also changes chg's text.
        /// </summary>
        internal static string bwx()
        {
            return e.GetString(h, 28, 2);
        }

        internal static string bwy()
        {
            return e.GetString(h, 136, 2);
        }

        /// <summary>
        /// Starts at 69754, exactly where cjb (69686 + 68) ends.
        /// </summary>
        internal static string bwz()
        {
            return e.GetString(h, 69754, 24);
        }

        /// <summary>
        /// Covers 72096 up to 72128. cfc starts at 72168, so the two do not overlap despite being
        /// close.
        /// </summary>
        internal static string bxa()
        {
            return e.GetString(h, 72096, 32);
        }

        internal static string bxb()
        {
            return e.GetString(h, 21138, 20);
        }

        internal static string bxc()
        {
            return e.GetString(h, 38104, 12);
        }

        internal static string bxd()
        {
            return e.GetString(h, 73312, 32);
        }

        /// <summary>
        /// Ends at 38104 (38086 + 18), where bxc starts, so bxe and bxc cover 38086 to 38116
        /// together.
        /// </summary>
        internal static string bxe()
        {
            return e.GetString(h, 38086, 18);
        }

        /// <summary>
        /// Covers 76540 up to 76558, 216 past cet's end at 76324 (76280 + 44).
        /// </summary>
        internal static string bxf()
        {
            return e.GetString(h, 76540, 18);
        }

        /// <summary>
        /// Starts at 74524, right where byg (74492 + 32) ends. byg starts where bxl ends at 74492
        /// (74450 + 42), so bxl, byg and this range run unbroken from 74450 to 74552.
        /// </summary>
        internal static string bxg()
        {
            return e.GetString(h, 74524, 28);
        }

        internal static string bxh()
        {
            return e.GetString(h, 41518, 12);
        }

        /// <summary>
        /// Starts at 75182, where byf (75150 + 32) ends.
        /// </summary>
        internal static string bxi()
        {
            return e.GetString(h, 75182, 50);
        }

        /// <summary>
        /// Starts at 71952, 14 past cfb's end at 71938 (71898 + 40).
        /// </summary>
        internal static string bxj()
        {
            return e.GetString(h, 71952, 32);
        }

        /// <summary>
        /// Starts at 74450 like bxl but is 8 shorter (34 vs 42). This range is a prefix of bxl's.
        /// </summary>
        internal static string bxk()
        {
            return e.GetString(h, 74450, 34);
        }

        /// <summary>
        /// Same start as bxk with a longer length. Editing the first 34 units of this range also
        /// changes bxk.
        /// </summary>
        internal static string bxl()
        {
            return e.GetString(h, 74450, 42);
        }

        internal static string bxm()
        {
            return e.GetString(h, 77620, 42);
        }

        internal static string bxn()
        {
            return e.GetString(h, 80994, 20);
        }

        internal static string bxo()
        {
            return e.GetString(h, 81218, 44);
        }

        /// <summary>
        /// Starts at 77952, where cjy (77936 + 16) ends. It ends at 77996, 22 before cer starts at
        /// 78018.
        /// </summary>
        internal static string bxp()
        {
            return e.GetString(h, 77952, 44);
        }

        internal static string bxq()
        {
            return e.GetString(h, 80040, 36);
        }

        /// <summary>
        /// Starts at 79194, where cjv (79160 + 34) ends.
        /// </summary>
        internal static string bxr()
        {
            return e.GetString(h, 79194, 36);
        }

        internal static string bxs()
        {
            return e.GetString(h, 3396, 18);
        }

        /// <summary>
        /// Starts at 84018, 24 past cei's end at 83994 (83986 + 8).
        /// </summary>
        internal static string bxt()
        {
            return e.GetString(h, 84018, 16);
        }

        /// <summary>
        /// Starts at 84236, the end of cju (84218 + 18), and cju's start is the end of cgp (84190 +
        /// 28). These three run back to back from 84190 to 84260.
        /// </summary>
        internal static string bxu()
        {
            return e.GetString(h, 84236, 24);
        }

        /// <summary>
        /// Ends at 82680 (82660 + 20), where cem begins.
        /// </summary>
        internal static string bxv()
        {
            return e.GetString(h, 82660, 20);
        }

        /// <summary>
        /// Ends at 85300 (85258 + 42), where cjp starts.
        /// </summary>
        internal static string bxw()
        {
            return e.GetString(h, 85258, 42);
        }

        internal static string bxx()
        {
            return e.GetString(h, 85622, 28);
        }

        internal static string bxy()
        {
            return e.GetString(h, 85904, 16);
        }

        /// <summary>
        /// Ends at 84680 (84674 + 6), where cds begins.
        /// </summary>
        internal static string bxz()
        {
            return e.GetString(h, 84674, 6);
        }

        /// <summary>
        /// Covers 3610 up to 3632. That is 6 past the end of bzq (3562 + 42 = 3604) and 32 before
        /// ckd starts at 3664.
        /// </summary>
        internal static string bya()
        {
            return e.GetString(h, 3610, 22);
        }

        /// <summary>
        /// byc and byd also read 76, starting at 91132 and 89842. Since each start is more than 76
        /// from the others, the three ranges do not overlap.
        /// </summary>
        internal static string byb()
        {
            return e.GetString(h, 92772, 76);
        }

        /// <summary>
        /// Covers 91132 up to 91208, 240 before chb starts at 91448.
        /// </summary>
        internal static string byc()
        {
            return e.GetString(h, 91132, 76);
        }

        /// <summary>
        /// Covers 89842 up to 89918, 424 before chd starts at 90342.
        /// </summary>
        internal static string byd()
        {
            return e.GetString(h, 89842, 76);
        }

        internal static string bye()
        {
            return e.GetString(h, 87420, 52);
        }

        internal static string byf()
        {
            return e.GetString(h, 75150, 32);
        }

        internal static string byg()
        {
            return e.GetString(h, 74492, 32);
        }

        /// <summary>
        /// Starts at 73728, where ciy (73602 + 126) ends.
        /// </summary>
        internal static string byh()
        {
            return e.GetString(h, 73728, 38);
        }

        internal static string byi()
        {
            return e.GetString(h, 72854, 34);
        }

        internal static string byj()
        {
            return e.GetString(h, 72530, 30);
        }

        /// <summary>
        /// Ends at 71898 (71862 + 36), where cfb starts.
        /// </summary>
        internal static string byk()
        {
            return e.GetString(h, 71862, 36);
        }

        internal static string byl()
        {
            return e.GetString(h, 71148, 32);
        }

        internal static string bym()
        {
            return e.GetString(h, 70030, 22);
        }

        internal static string byn()
        {
            return e.GetString(h, 69632, 12);
        }

        /// <summary>
        /// Covers 68996 up to 69010. byp reads the first 8 of it. byq (68980 + 30) ends at the same
        /// 69010.
        /// </summary>
        internal static string byo()
        {
            return e.GetString(h, 68996, 14);
        }

        /// <summary>
        /// A prefix of byo's range, with the same start 68996 and only 8 long.
        /// </summary>
        internal static string byp()
        {
            return e.GetString(h, 68996, 8);
        }

        /// <summary>
        /// Starts 16 before byo and byp and ends with byo at 69010, so it contains both ranges.
        /// </summary>
        internal static string byq()
        {
            return e.GetString(h, 68980, 30);
        }

        internal static string byr()
        {
            return e.GetString(h, 45348, 14);
        }

        internal static string bys()
        {
            return e.GetString(h, 67718, 30);
        }

        internal static string byt()
        {
            return e.GetString(h, 5868, 16);
        }

        internal static string byu()
        {
            return e.GetString(h, 66760, 38);
        }

        internal static string byv()
        {
            return e.GetString(h, 66138, 36);
        }

        internal static string byw()
        {
            return e.GetString(h, 65432, 30);
        }

        internal static string byx()
        {
            return e.GetString(h, 944, 6);
        }

        internal static string byy()
        {
            return e.GetString(h, 64662, 22);
        }

        internal static string byz()
        {
            return e.GetString(h, 64384, 16);
        }

        internal static string bza()
        {
            return e.GetString(h, 63916, 6);
        }

        internal static string bzb()
        {
            return e.GetString(h, 63826, 42);
        }

        /// <summary>
        /// Starts at 62548, where cfm (62510 + 38) ends.
        /// </summary>
        internal static string bzc()
        {
            return e.GetString(h, 62548, 14);
        }

        internal static string bzd()
        {
            return e.GetString(h, 62284, 28);
        }

        internal static string bze()
        {
            return e.GetString(h, 61552, 38);
        }

        internal static string bzf()
        {
            return e.GetString(h, 98416, 32);
        }

        internal static string bzg()
        {
            return e.GetString(h, 60116, 12);
        }

        internal static string bzh()
        {
            return e.GetString(h, 97144, 26);
        }

        internal static string bzi()
        {
            return e.GetString(h, 58852, 14);
        }

        internal static string bzj()
        {
            return e.GetString(h, 93514, 52);
        }

        internal static string bzk()
        {
            return e.GetString(h, 96188, 6);
        }

        internal static string bzl()
        {
            return e.GetString(h, 95256, 50);
        }

        /// <summary>
        /// Starts at 5348, where cjc (5294 + 54) ends. It ends at 5356, 22 before chf starts at
        /// 5378.
        /// </summary>
        internal static string bzm()
        {
            return e.GetString(h, 5348, 8);
        }

        internal static string bzn()
        {
            return e.GetString(h, 96584, 18);
        }

        internal static string bzo()
        {
            return e.GetString(h, 98580, 88);
        }

        /// <summary>
        /// At 154, this is one of the longer single reads. It covers 904 up to 1058, which takes in
        /// bzt (920 + 2) and byx (944 + 6).
        /// </summary>
        internal static string bzp()
        {
            return e.GetString(h, 904, 154);
        }

        internal static string bzq()
        {
            return e.GetString(h, 3562, 42);
        }

        /// <summary>
        /// Ends at 3846 (3838 + 8), 6 before cir and cky start at 3852.
        /// </summary>
        internal static string bzr()
        {
            return e.GetString(h, 3838, 8);
        }

        /// <summary>
        /// Ends at 4400 (4382 + 18), where bvu starts, so bzs, bvu and bvv together cover 4382 to
        /// 4416 with no gap.
        /// </summary>
        internal static string bzs()
        {
            return e.GetString(h, 4382, 18);
        }

        /// <summary>
        /// Lies inside bzp's range (904 to 1058).
        /// </summary>
        internal static string bzt()
        {
            return e.GetString(h, 920, 2);
        }

        internal static string bzu()
        {
            return e.GetString(h, 4010, 8);
        }

        internal static string bzv()
        {
            return e.GetString(h, 6648, 60);
        }

        /// <summary>
        /// Starts at 5228, where cht (5196 + 32) ends, and ends at 5264, where cbm begins. cht,
        /// this range and cbm run unbroken from 5196 to 5288.
        /// </summary>
        internal static string bzw()
        {
            return e.GetString(h, 5228, 36);
        }

        internal static string bzx()
        {
            return e.GetString(h, 23302, 16);
        }

        /// <summary>
        /// Ends at 52618 (52598 + 20), where cis starts.
        /// </summary>
        internal static string bzy()
        {
            return e.GetString(h, 52598, 20);
        }

        internal static string bzz()
        {
            return e.GetString(h, 2662, 20);
        }

        /// <summary>
        /// Starts at 728, where cbj (718 + 10) ends, so cbj and this range cover 718 to 750.
        /// </summary>
        internal static string caa()
        {
            return e.GetString(h, 728, 22);
        }

        /// <summary>
        /// Covers 8106 up to 8174, 226 past cbe's end at 7880 (7852 + 28).
        /// </summary>
        internal static string cab()
        {
            return e.GetString(h, 8106, 68);
        }

        internal static string cac()
        {
            return e.GetString(h, 15526, 46);
        }

        /// <summary>
        /// Covers 13020 up to 13078, 26 past cks's end at 12994 (12946 + 48).
        /// </summary>
        internal static string cad()
        {
            return e.GetString(h, 13020, 58);
        }

        internal static string cae()
        {
            return e.GetString(h, 11534, 50);
        }

        internal static string caf()
        {
            return e.GetString(h, 10766, 42);
        }

        internal static string cag()
        {
            return e.GetString(h, 2830, 4);
        }

        internal static string cah()
        {
            return e.GetString(h, 9870, 46);
        }

        internal static string cai()
        {
            return e.GetString(h, 9094, 38);
        }

        internal static string ezz()
        {
            return e.GetString(h, 14730, 70);
        }

        /// <summary>
        /// Ends at 13702 (13674 + 28), where ckr begins.
        /// </summary>
        internal static string caj()
        {
            return e.GetString(h, 13674, 28);
        }

        /// <summary>
        /// Starts at 5196 like cht but reads 30 instead of 32, so it is cht's range minus its last
        /// 2.
        /// </summary>
        internal static string cak()
        {
            return e.GetString(h, 5196, 30);
        }

        internal static string cal()
        {
            return e.GetString(h, 804, 4);
        }

        internal static string cam()
        {
            return e.GetString(h, 50176, 28);
        }

        internal static string can()
        {
            return e.GetString(h, 49222, 20);
        }

        internal static string cao()
        {
            return e.GetString(h, 48976, 14);
        }

        internal static string cap()
        {
            return e.GetString(h, 1636, 6);
        }

        internal static string caq()
        {
            return e.GetString(h, 17984, 72);
        }

        internal static string car()
        {
            return e.GetString(h, 3200, 14);
        }

        /// <summary>
        /// Covers 18510 up to 18534. ccn (18520 + 14) ends at the same 18534, and bvj starts there.
        /// </summary>
        internal static string cas()
        {
            return e.GetString(h, 18510, 24);
        }

        internal static string cat()
        {
            return e.GetString(h, 97690, 28);
        }

        internal static string cau()
        {
            return e.GetString(h, 23202, 32);
        }

        internal static string cav()
        {
            return e.GetString(h, 1958, 8);
        }

        /// <summary>
        /// Reads 18626 up to 18630. cax, declared next, reads 18608 up to 18612, 14 earlier, so the
        /// two share no unit.
        /// </summary>
        internal static string caw()
        {
            return e.GetString(h, 18626, 4);
        }

        internal static string cax()
        {
            return e.GetString(h, 18608, 4);
        }

        internal static string cay()
        {
            return e.GetString(h, 18882, 8);
        }

        /// <summary>
        /// Covers 19436 up to 19458, which lies inside cba's 19432 to 19462.
        /// </summary>
        internal static string caz()
        {
            return e.GetString(h, 19436, 22);
        }

        /// <summary>
        /// Covers 19432 up to 19462 and contains caz's range, starting 4 earlier and ending 4
        /// later.
        /// </summary>
        internal static string cba()
        {
            return e.GetString(h, 19432, 30);
        }

        internal static string cbb()
        {
            return e.GetString(h, 22042, 16);
        }

        internal static string cbc()
        {
            return e.GetString(h, 20504, 28);
        }

        internal static string cbd()
        {
            return e.GetString(h, 8608, 26);
        }

        internal static string cbe()
        {
            return e.GetString(h, 7852, 28);
        }

        /// <summary>
        /// Ends at 21106 (21078 + 28), exactly where cgs starts.
        /// </summary>
        internal static string cbf()
        {
            return e.GetString(h, 21078, 28);
        }

        /// <summary>
        /// Covers 15708 up to 15732, inside ckj's 15704 to 15736.
        /// </summary>
        internal static string cbg()
        {
            return e.GetString(h, 15708, 24);
        }

        internal static string cbh()
        {
            return e.GetString(h, 20328, 20);
        }

        internal static string cbi()
        {
            return e.GetString(h, 22882, 18);
        }

        internal static string cbj()
        {
            return e.GetString(h, 718, 10);
        }

        /// <summary>
        /// Starts at 24234 like cbl but reads 38 of its 44.
        /// </summary>
        internal static string cbk()
        {
            return e.GetString(h, 24234, 38);
        }

        /// <summary>
        /// Same start as cbk with 6 more.
        /// </summary>
        internal static string cbl()
        {
            return e.GetString(h, 24234, 44);
        }

        internal static string cbm()
        {
            return e.GetString(h, 5264, 24);
        }

        /// <summary>
        /// Starts at 26698, where ckp (26476 + 222) ends, and ends at 26714, 22 before fab starts
        /// at 26736.
        /// </summary>
        internal static string cbn()
        {
            return e.GetString(h, 26698, 16);
        }

        internal static string faa()
        {
            return e.GetString(h, 26280, 30);
        }

        internal static string cbo()
        {
            return e.GetString(h, 25684, 30);
        }

        internal static string cbp()
        {
            return e.GetString(h, 31696, 28);
        }

        internal static string cbq()
        {
            return e.GetString(h, 30960, 30);
        }

        internal static string cbr()
        {
            return e.GetString(h, 30168, 32);
        }

        /// <summary>
        /// Starts at 7634, where ckw (7532 + 102) ends.
        /// </summary>
        internal static string cbs()
        {
            return e.GetString(h, 7634, 12);
        }

        internal static string cbt()
        {
            return e.GetString(h, 29346, 34);
        }

        internal static string cbu()
        {
            return e.GetString(h, 28446, 12);
        }

        internal static string cbv()
        {
            return e.GetString(h, 27982, 20);
        }

        internal static string cbw()
        {
            return e.GetString(h, 27568, 34);
        }

        internal static string cbx()
        {
            return e.GetString(h, 394, 14);
        }

        internal static string cby()
        {
            return e.GetString(h, 32524, 22);
        }

        /// <summary>
        /// Starts at 34158, where cjm (34058 + 100) ends.
        /// </summary>
        internal static string cbz()
        {
            return e.GetString(h, 34158, 26);
        }

        internal static string cca()
        {
            return e.GetString(h, 32714, 24);
        }

        internal static string ccb()
        {
            return e.GetString(h, 32956, 16);
        }

        /// <summary>
        /// Ends at 36046 (36020 + 26), where ccr begins. ccr ends at 36102, 32 before cii starts.
        /// </summary>
        internal static string ccc()
        {
            return e.GetString(h, 36020, 26);
        }

        internal static string ccd()
        {
            return e.GetString(h, 35572, 32);
        }

        internal static string cce()
        {
            return e.GetString(h, 33694, 28);
        }

        internal static string ccf()
        {
            return e.GetString(h, 37846, 88);
        }

        internal static string ccg()
        {
            return e.GetString(h, 5018, 22);
        }

        internal static string cch()
        {
            return e.GetString(h, 66372, 22);
        }

        /// <summary>
        /// Starts at 3872, 14 past cky's end at 3858 (3852 + 6).
        /// </summary>
        internal static string cci()
        {
            return e.GetString(h, 3872, 34);
        }

        /// <summary>
        /// Covers 4466 up to 4500, 50 past the shared end of bvu and bvv at 4416.
        /// </summary>
        internal static string ccj()
        {
            return e.GetString(h, 4466, 34);
        }

        /// <summary>
        /// Ends at 85130 (85116 + 14), 128 before bxw starts at 85258.
        /// </summary>
        internal static string cck()
        {
            return e.GetString(h, 85116, 14);
        }

        internal static string ccl()
        {
            return e.GetString(h, 28686, 32);
        }

        internal static string ccm()
        {
            return e.GetString(h, 27726, 52);
        }

        /// <summary>
        /// Covers 18520 up to 18534 and shares its end with cas. bvj begins right after.
        /// </summary>
        internal static string ccn()
        {
            return e.GetString(h, 18520, 14);
        }

        internal static string cco()
        {
            return e.GetString(h, 33050, 8);
        }

        internal static string ccp()
        {
            return e.GetString(h, 31194, 22);
        }

        /// <summary>
        /// Covers 43006 up to 43030, 18 past cdu's end at 42988 (42964 + 24).
        /// </summary>
        internal static string ccq()
        {
            return e.GetString(h, 43006, 24);
        }

        internal static string ccr()
        {
            return e.GetString(h, 36046, 56);
        }

        internal static string ccs()
        {
            return e.GetString(h, 2600, 32);
        }

        /// <summary>
        /// Ends at 40622 (40606 + 16), 12 before ccy starts at 40634.
        /// </summary>
        internal static string cct()
        {
            return e.GetString(h, 40606, 16);
        }

        internal static string ccu()
        {
            return e.GetString(h, 41298, 26);
        }

        internal static string ccv()
        {
            return e.GetString(h, 40074, 14);
        }

        internal static string ccw()
        {
            return e.GetString(h, 39782, 22);
        }

        internal static string ccx()
        {
            return e.GetString(h, 41202, 20);
        }

        internal static string ccy()
        {
            return e.GetString(h, 40634, 42);
        }

        internal static string ccz()
        {
            return e.GetString(h, 39270, 20);
        }

        internal static string cda()
        {
            return e.GetString(h, 7030, 8);
        }

        /// <summary>
        /// Ends at 39160 (39138 + 22), where cke begins. cke ends at 39270, where ccz begins, so
        /// cdb, cke and ccz run back to back from 39138 to 39290.
        /// </summary>
        internal static string cdb()
        {
            return e.GetString(h, 39138, 22);
        }

        internal static string cdc()
        {
            return e.GetString(h, 38336, 16);
        }

        /// <summary>
        /// Covers 43596 up to 43604, which is the end of cdq's range (43584 + 20).
        /// </summary>
        internal static string cdd()
        {
            return e.GetString(h, 43596, 8);
        }

        /// <summary>
        /// Starts at 45048 like cdf with twice its length, so cdf's range is this range's first
        /// half.
        /// </summary>
        internal static string cde()
        {
            return e.GetString(h, 45048, 16);
        }

        /// <summary>
        /// The first 8 of cde's 16.
        /// </summary>
        internal static string cdf()
        {
            return e.GetString(h, 45048, 8);
        }

        /// <summary>
        /// Covers 45032 up to 45048 and ends exactly where cde begins.
        /// </summary>
        internal static string cdg()
        {
            return e.GetString(h, 45032, 16);
        }

        /// <summary>
        /// The first 8 of cdg's 16.
        /// </summary>
        internal static string cdh()
        {
            return e.GetString(h, 45032, 8);
        }

        /// <summary>
        /// Starts at 44952 like cdj, which reads the first 10 of these 18.
        /// </summary>
        internal static string cdi()
        {
            return e.GetString(h, 44952, 18);
        }

        /// <summary>
        /// A prefix of cdi's range.
        /// </summary>
        internal static string cdj()
        {
            return e.GetString(h, 44952, 10);
        }

        /// <summary>
        /// Starts at 44660 like cdl, which reads the first 8 of these 16.
        /// </summary>
        internal static string cdk()
        {
            return e.GetString(h, 44660, 16);
        }

        /// <summary>
        /// A prefix of cdk's range.
        /// </summary>
        internal static string cdl()
        {
            return e.GetString(h, 44660, 8);
        }

        /// <summary>
        /// Starts at 44412 like cdn, which reads the first 12 of these 20.
        /// </summary>
        internal static string cdm()
        {
            return e.GetString(h, 44412, 20);
        }

        /// <summary>
        /// A prefix of cdm's range.
        /// </summary>
        internal static string cdn()
        {
            return e.GetString(h, 44412, 12);
        }

        internal static string cdo()
        {
            return e.GetString(h, 43834, 14);
        }

        internal static string cdp()
        {
            return e.GetString(h, 834, 6);
        }

        /// <summary>
        /// Covers 43584 up to 43604. cdr reads its first 12, and cdd (43596 + 8) its last 8, so
        /// those two together span this whole range.
        /// </summary>
        internal static string cdq()
        {
            return e.GetString(h, 43584, 20);
        }

        /// <summary>
        /// A prefix of cdq's range, ending at 43596, where cdd starts.
        /// </summary>
        internal static string cdr()
        {
            return e.GetString(h, 43584, 12);
        }

        internal static string cds()
        {
            return e.GetString(h, 84680, 24);
        }

        internal static string cdt()
        {
            return e.GetString(h, 43306, 16);
        }

        internal static string cdu()
        {
            return e.GetString(h, 42964, 24);
        }

        internal static string cdv()
        {
            return e.GetString(h, 42304, 18);
        }

        internal static string cdw()
        {
            return e.GetString(h, 41936, 18);
        }

        internal static string cdx()
        {
            return e.GetString(h, 41736, 12);
        }

        /// <summary>
        /// Ends at 76076 (76048 + 28), where cev starts.
        /// </summary>
        internal static string cdy()
        {
            return e.GetString(h, 76048, 28);
        }

        /// <summary>
        /// Starts at 75796, where ceu (75768 + 28) ends.
        /// </summary>
        internal static string cdz()
        {
            return e.GetString(h, 75796, 40);
        }

        /// <summary>
        /// Ends at 73268 (73240 + 28), where cfa begins. bxd starts at 73312, 12 after cfa's end at
        /// 73300.
        /// </summary>
        internal static string cea()
        {
            return e.GetString(h, 73240, 28);
        }

        /// <summary>
        /// Ends at 67574 (67546 + 28), where cfg starts.
        /// </summary>
        internal static string ceb()
        {
            return e.GetString(h, 67546, 28);
        }

        internal static string cec()
        {
            return e.GetString(h, 58182, 28);
        }

        internal static string ced()
        {
            return e.GetString(h, 63570, 22);
        }

        internal static string cee()
        {
            return e.GetString(h, 72342, 40);
        }

        internal static string cef()
        {
            return e.GetString(h, 66902, 40);
        }

        /// <summary>
        /// Ends at 21322 (21282 + 40), 10 before ckq starts at 21332.
        /// </summary>
        internal static string ceg()
        {
            return e.GetString(h, 21282, 40);
        }

        internal static string ceh()
        {
            return e.GetString(h, 62950, 34);
        }

        internal static string cei()
        {
            return e.GetString(h, 83986, 8);
        }

        internal static string cej()
        {
            return e.GetString(h, 83338, 6);
        }

        internal static string cek()
        {
            return e.GetString(h, 83170, 6);
        }

        /// <summary>
        /// Starts at 82978, 132 past ceo's end at 82846 (82806 + 40).
        /// </summary>
        internal static string cel()
        {
            return e.GetString(h, 82978, 16);
        }

        internal static string cem()
        {
            return e.GetString(h, 82680, 38);
        }

        internal static string cen()
        {
            return e.GetString(h, 82042, 40);
        }

        internal static string ceo()
        {
            return e.GetString(h, 82806, 40);
        }

        internal static string cep()
        {
            return e.GetString(h, 79422, 42);
        }

        internal static string ceq()
        {
            return e.GetString(h, 78732, 40);
        }

        internal static string cer()
        {
            return e.GetString(h, 78018, 44);
        }

        internal static string ces()
        {
            return e.GetString(h, 77094, 38);
        }

        internal static string cet()
        {
            return e.GetString(h, 76280, 44);
        }

        internal static string ceu()
        {
            return e.GetString(h, 75768, 28);
        }

        internal static string cev()
        {
            return e.GetString(h, 76076, 28);
        }

        internal static string cew()
        {
            return e.GetString(h, 74856, 30);
        }

        internal static string cex()
        {
            return e.GetString(h, 74130, 28);
        }

        internal static string cey()
        {
            return e.GetString(h, 73482, 32);
        }

        internal static string cez()
        {
            return e.GetString(h, 74712, 26);
        }

        internal static string cfa()
        {
            return e.GetString(h, 73268, 32);
        }

        internal static string cfb()
        {
            return e.GetString(h, 71898, 40);
        }

        internal static string cfc()
        {
            return e.GetString(h, 72168, 40);
        }

        internal static string cfd()
        {
            return e.GetString(h, 70198, 42);
        }

        /// <summary>
        /// Ends at 69098 (69058 + 40), where cff starts, so the pair covers 69058 to 69142.
        /// </summary>
        internal static string cfe()
        {
            return e.GetString(h, 69058, 40);
        }

        internal static string cff()
        {
            return e.GetString(h, 69098, 44);
        }

        internal static string cfg()
        {
            return e.GetString(h, 67574, 38);
        }

        internal static string cfh()
        {
            return e.GetString(h, 66470, 44);
        }

        internal static string cfi()
        {
            return e.GetString(h, 65548, 34);
        }

        internal static string cfj()
        {
            return e.GetString(h, 64764, 34);
        }

        internal static string cfk()
        {
            return e.GetString(h, 64400, 36);
        }

        internal static string cfl()
        {
            return e.GetString(h, 63882, 34);
        }

        internal static string cfm()
        {
            return e.GetString(h, 62510, 38);
        }

        internal static string cfn()
        {
            return e.GetString(h, 61946, 32);
        }

        internal static string cfo()
        {
            return e.GetString(h, 61276, 38);
        }

        internal static string cfp()
        {
            return e.GetString(h, 60326, 34);
        }

        internal static string cfq()
        {
            return e.GetString(h, 59110, 34);
        }

        internal static string cfr()
        {
            return e.GetString(h, 58442, 36);
        }

        /// <summary>
        /// Ends at 58126 (58092 + 34), 56 before cec starts at 58182.
        /// </summary>
        internal static string cfs()
        {
            return e.GetString(h, 58092, 34);
        }

        internal static string cft()
        {
            return e.GetString(h, 57204, 38);
        }

        /// <summary>
        /// Ends at 56328 (56296 + 32), 92 before cio starts at 56420.
        /// </summary>
        internal static string cfu()
        {
            return e.GetString(h, 56296, 32);
        }

        internal static string cfv()
        {
            return e.GetString(h, 55878, 38);
        }

        internal static string cfw()
        {
            return e.GetString(h, 55390, 32);
        }

        internal static string cfx()
        {
            return e.GetString(h, 54798, 32);
        }

        internal static string cfy()
        {
            return e.GetString(h, 54290, 34);
        }

        internal static string cfz()
        {
            return e.GetString(h, 53412, 32);
        }

        internal static string cga()
        {
            return e.GetString(h, 52770, 36);
        }

        internal static string cgb()
        {
            return e.GetString(h, 51922, 30);
        }

        internal static string cgc()
        {
            return e.GetString(h, 51218, 36);
        }

        internal static string cgd()
        {
            return e.GetString(h, 50554, 26);
        }

        internal static string cge()
        {
            return e.GetString(h, 49774, 24);
        }

        internal static string cgf()
        {
            return e.GetString(h, 49298, 16);
        }

        internal static string cgg()
        {
            return e.GetString(h, 49102, 24);
        }

        internal static string cgh()
        {
            return e.GetString(h, 48582, 18);
        }

        internal static string cgi()
        {
            return e.GetString(h, 48290, 18);
        }

        internal static string cgj()
        {
            return e.GetString(h, 47880, 12);
        }

        internal static string cgk()
        {
            return e.GetString(h, 47710, 16);
        }

        internal static string cgl()
        {
            return e.GetString(h, 47486, 26);
        }

        /// <summary>
        /// Starts at 45894, where cia (45814 + 80) ends.
        /// </summary>
        internal static string cgm()
        {
            return e.GetString(h, 45894, 16);
        }

        internal static string cgn()
        {
            return e.GetString(h, 21932, 32);
        }

        /// <summary>
        /// Covers 1080 up to 1092, 22 past the end of bzp at 1058.
        /// </summary>
        internal static string cgo()
        {
            return e.GetString(h, 1080, 12);
        }

        internal static string cgp()
        {
            return e.GetString(h, 84190, 28);
        }

        /// <summary>
        /// Ends at 85032 (85012 + 20), 84 before cck starts at 85116.
        /// </summary>
        internal static string cgq()
        {
            return e.GetString(h, 85012, 20);
        }

        /// <summary>
        /// Same start as bww at 23650 and 28 longer, so bww's range is its opening 22.
        /// </summary>
        internal static string cgr()
        {
            return e.GetString(h, 23650, 50);
        }

        /// <summary>
        /// Covers 21106 up to 21158. It shares its end with bxb (21138 + 20) and starts right after
        /// cbf.
        /// </summary>
        internal static string cgs()
        {
            return e.GetString(h, 21106, 52);
        }

        internal static string cgt()
        {
            return e.GetString(h, 88756, 32);
        }

        /// <summary>
        /// Reads 100 from 86600 up to 86700. bye starts 720 later at 87420.
        /// </summary>
        internal static string cgu()
        {
            return e.GetString(h, 86600, 100);
        }

        /// <summary>
        /// Covers 33368 up to 33398, and chj starts 34 after it at 33432.
        /// </summary>
        internal static string cgv()
        {
            return e.GetString(h, 33368, 30);
        }

        internal static string cgw()
        {
            return e.GetString(h, 88178, 38);
        }

        internal static string cgx()
        {
            return e.GetString(h, 16, 2);
        }

        internal static string cgy()
        {
            return e.GetString(h, 31960, 4);
        }

        internal static string cgz()
        {
            return e.GetString(h, 89150, 38);
        }

        internal static string cha()
        {
            return e.GetString(h, 93102, 34);
        }

        internal static string chb()
        {
            return e.GetString(h, 91448, 38);
        }

        internal static string chc()
        {
            return e.GetString(h, 90800, 32);
        }

        internal static string chd()
        {
            return e.GetString(h, 90342, 30);
        }

        internal static string che()
        {
            return e.GetString(h, 816, 8);
        }

        /// <summary>
        /// Covers 5378 up to 5562, which contains cin (5434 to 5488) and cit (5502 to 5556).
        /// </summary>
        internal static string chf()
        {
            return e.GetString(h, 5378, 184);
        }

        /// <summary>
        /// Covers 24 up to 98 and takes in bwx (28 + 2). cgx (16 up to 18) ends before it, and bwi
        /// starts at 100, just past it.
        /// </summary>
        internal static string chg()
        {
            return e.GetString(h, 24, 74);
        }

        /// <summary>
        /// At 234 this is the longest single read here. It covers 97356 up to 97590, 100 before cat
        /// starts at 97690.
        /// </summary>
        internal static string chh()
        {
            return e.GetString(h, 97356, 234);
        }

        internal static string chi()
        {
            return e.GetString(h, 9716, 18);
        }

        internal static string chj()
        {
            return e.GetString(h, 33432, 4);
        }

        /// <summary>
        /// Covers 13218 up to 13386, 106 past bvp's end at 13112.
        /// </summary>
        internal static string chk()
        {
            return e.GetString(h, 13218, 168);
        }

        /// <summary>
        /// Covers 9762 up to 9828, 28 past chi's end at 9734.
        /// </summary>
        internal static string chl()
        {
            return e.GetString(h, 9762, 66);
        }

        /// <summary>
        /// Covers 10032 up to 10242. cah ends 116 before it at 9916 (9870 + 46).
        /// </summary>
        internal static string chm()
        {
            return e.GetString(h, 10032, 210);
        }

        internal static string chn()
        {
            return e.GetString(h, 1188, 16);
        }

        /// <summary>
        /// Covers 30710 up to 30910 and holds all of cjq's range (30842 + 62 = 30904). cbq starts
        /// 50 after this range ends.
        /// </summary>
        internal static string cho()
        {
            return e.GetString(h, 30710, 200);
        }

        internal static string chp()
        {
            return e.GetString(h, 30424, 82);
        }

        /// <summary>
        /// Covers 19194 up to 19298 and holds all of cjl (19232 up to 19294), so editing that
        /// stretch changes both texts.
        /// </summary>
        internal static string chq()
        {
            return e.GetString(h, 19194, 104);
        }

        internal static string chr()
        {
            return e.GetString(h, 17354, 68);
        }

        internal static string chs()
        {
            return e.GetString(h, 15150, 72);
        }

        /// <summary>
        /// Same start 5196 as cak, 2 longer.
        /// </summary>
        internal static string cht()
        {
            return e.GetString(h, 5196, 32);
        }

        internal static string chu()
        {
            return e.GetString(h, 1352, 38);
        }

        internal static string chv()
        {
            return e.GetString(h, 2230, 8);
        }

        internal static string chw()
        {
            return e.GetString(h, 75948, 16);
        }

        internal static string chx()
        {
            return e.GetString(h, 48810, 108);
        }

        /// <summary>
        /// Ends at 47186 (47138 + 48), 28 before bwn's 2-unit range at 47214.
        /// </summary>
        internal static string chy()
        {
            return e.GetString(h, 47138, 48);
        }

        internal static string chz()
        {
            return e.GetString(h, 83886, 34);
        }

        internal static string cia()
        {
            return e.GetString(h, 45814, 80);
        }

        /// <summary>
        /// Starts at 44676, where cdk (44660 + 16) ends, so cdk, cdl and this range all begin
        /// within 16 of each other.
        /// </summary>
        internal static string cib()
        {
            return e.GetString(h, 44676, 56);
        }

        /// <summary>
        /// Ends at 45728 (45674 + 54), 86 before cia starts at 45814.
        /// </summary>
        internal static string cic()
        {
            return e.GetString(h, 45674, 54);
        }

        internal static string cid()
        {
            return e.GetString(h, 40274, 76);
        }

        internal static string cie()
        {
            return e.GetString(h, 42510, 98);
        }

        internal static string cif()
        {
            return e.GetString(h, 95742, 38);
        }

        internal static string cig()
        {
            return e.GetString(h, 14078, 6);
        }

        /// <summary>
        /// At 218 this is the third longest read, after chh (234) and ckp (222). It covers 40818 up
        /// to 41036.
        /// </summary>
        internal static string cih()
        {
            return e.GetString(h, 40818, 218);
        }

        /// <summary>
        /// Covers 36134 up to 36294, 32 past ccr's end at 36102.
        /// </summary>
        internal static string cii()
        {
            return e.GetString(h, 36134, 160);
        }

        /// <summary>
        /// Covers 35380 up to 35518, 54 before ccd starts at 35572.
        /// </summary>
        internal static string cij()
        {
            return e.GetString(h, 35380, 138);
        }

        /// <summary>
        /// Ends at 29856 (29802 + 54), where ckl starts and 2 before cjd starts.
        /// </summary>
        internal static string cik()
        {
            return e.GetString(h, 29802, 54);
        }

        internal static string cil()
        {
            return e.GetString(h, 33862, 74);
        }

        /// <summary>
        /// Starts at 79780, where cka (79754 + 26) ends.
        /// </summary>
        internal static string cim()
        {
            return e.GetString(h, 79780, 42);
        }

        internal static string fab()
        {
            return e.GetString(h, 26736, 44);
        }

        /// <summary>
        /// Lies wholly inside chf's range.
        /// </summary>
        internal static string cin()
        {
            return e.GetString(h, 5434, 54);
        }

        internal static string cio()
        {
            return e.GetString(h, 56420, 92);
        }

        /// <summary>
        /// Ends at 55334 (55270 + 64), 56 before cfw starts at 55390.
        /// </summary>
        internal static string cip()
        {
            return e.GetString(h, 55270, 64);
        }

        internal static string ciq()
        {
            return e.GetString(h, 53998, 64);
        }

        /// <summary>
        /// Starts at 3852 like cky, which reads 2 more. This range is cky's first 4.
        /// </summary>
        internal static string cir()
        {
            return e.GetString(h, 3852, 4);
        }

        internal static string cis()
        {
            return e.GetString(h, 52618, 114);
        }

        /// <summary>
        /// Lies wholly inside chf's range, ending 6 before chf's end at 5562.
        /// </summary>
        internal static string cit()
        {
            return e.GetString(h, 5502, 54);
        }

        internal static string ciu()
        {
            return e.GetString(h, 50474, 16);
        }

        internal static string civ()
        {
            return e.GetString(h, 49924, 8);
        }

        internal static string ciw()
        {
            return e.GetString(h, 4698, 6);
        }

        /// <summary>
        /// Starts 32 into cji's range (64022 - 63990) and ends 70 before cji's end at 64148.
        /// </summary>
        internal static string cix()
        {
            return e.GetString(h, 64022, 56);
        }

        internal static string ciy()
        {
            return e.GetString(h, 73602, 126);
        }

        /// <summary>
        /// Covers 44576 up to 44654. cjj reads the first 44 of it.
        /// </summary>
        internal static string ciz()
        {
            return e.GetString(h, 44576, 78);
        }

        internal static string cja()
        {
            return e.GetString(h, 71294, 66);
        }

        internal static string cjb()
        {
            return e.GetString(h, 69686, 68);
        }

        /// <summary>
        /// Starts at 5294 like ckk and reads 54 instead of 52, so ckk's range is this range minus
        /// its last 2.
        /// </summary>
        internal static string cjc()
        {
            return e.GetString(h, 5294, 54);
        }

        /// <summary>
        /// Covers 29858 up to 29932. ckl starts 2 earlier at 29856 and ends at the same 29932.
        /// </summary>
        internal static string cjd()
        {
            return e.GetString(h, 29858, 74);
        }

        internal static string cje()
        {
            return e.GetString(h, 68274, 116);
        }

        internal static string cjf()
        {
            return e.GetString(h, 66032, 42);
        }

        internal static string cjg()
        {
            return e.GetString(h, 65054, 60);
        }

        internal static string cjh()
        {
            return e.GetString(h, 1310, 6);
        }

        /// <summary>
        /// Covers 63990 up to 64148 and holds all of cix (64022 up to 64078).
        /// </summary>
        internal static string cji()
        {
            return e.GetString(h, 63990, 158);
        }

        /// <summary>
        /// A prefix of ciz's range at 44576.
        /// </summary>
        internal static string cjj()
        {
            return e.GetString(h, 44576, 44);
        }

        internal static string cjk()
        {
            return e.GetString(h, 59168, 88);
        }

        /// <summary>
        /// Starts 38 into chq's range (19232 - 19194) and ends 4 before chq's end at 19298.
        /// </summary>
        internal static string cjl()
        {
            return e.GetString(h, 19232, 62);
        }

        internal static string cjm()
        {
            return e.GetString(h, 34058, 100);
        }

        internal static string cjn()
        {
            return e.GetString(h, 88544, 72);
        }

        internal static string cjo()
        {
            return e.GetString(h, 46150, 26);
        }

        internal static string cjp()
        {
            return e.GetString(h, 85300, 104);
        }

        /// <summary>
        /// Starts 132 into cho's range (30842 - 30710) and ends 6 before cho's end at 30910.
        /// </summary>
        internal static string cjq()
        {
            return e.GetString(h, 30842, 62);
        }

        /// <summary>
        /// Starts at 75542 like ckc, which reads 38, so this range is ckc's first 20.
        /// </summary>
        internal static string cjr()
        {
            return e.GetString(h, 75542, 20);
        }

        internal static string fac()
        {
            return e.GetString(h, 81634, 18);
        }

        internal static string cjs()
        {
            return e.GetString(h, 14570, 10);
        }

        internal static string cjt()
        {
            return e.GetString(h, 80638, 34);
        }

        internal static string cju()
        {
            return e.GetString(h, 84218, 18);
        }

        internal static string cjv()
        {
            return e.GetString(h, 79160, 34);
        }

        /// <summary>
        /// Ends at 78704 (78678 + 26), 28 before ceq starts at 78732.
        /// </summary>
        internal static string cjw()
        {
            return e.GetString(h, 78678, 26);
        }

        /// <summary>
        /// Starts at 75878 like ckb, which reads 36, so this range is ckb's first 20.
        /// </summary>
        internal static string cjx()
        {
            return e.GetString(h, 75878, 20);
        }

        internal static string cjy()
        {
            return e.GetString(h, 77936, 16);
        }

        /// <summary>
        /// Ends at 81606 (81556 + 50), 28 before fac starts at 81634.
        /// </summary>
        internal static string cjz()
        {
            return e.GetString(h, 81556, 50);
        }

        internal static string cka()
        {
            return e.GetString(h, 79754, 26);
        }

        /// <summary>
        /// Contains cjx's range as its first 20.
        /// </summary>
        internal static string ckb()
        {
            return e.GetString(h, 75878, 36);
        }

        /// <summary>
        /// Contains cjr's range as its first 20.
        /// </summary>
        internal static string ckc()
        {
            return e.GetString(h, 75542, 38);
        }

        internal static string ckd()
        {
            return e.GetString(h, 3664, 40);
        }

        internal static string cke()
        {
            return e.GetString(h, 39160, 110);
        }

        /// <summary>
        /// Ends at 59110 (59042 + 68), where cfq begins. After cfq comes a 16-unit gap and then bwg
        /// and cjk.
        /// </summary>
        internal static string ckf()
        {
            return e.GetString(h, 59042, 68);
        }

        internal static string ckg()
        {
            return e.GetString(h, 31276, 90);
        }

        internal static string ckh()
        {
            return e.GetString(h, 29104, 50);
        }

        internal static string cki()
        {
            return e.GetString(h, 43054, 84);
        }

        /// <summary>
        /// Covers 15704 up to 15736 and contains cbg's range.
        /// </summary>
        internal static string ckj()
        {
            return e.GetString(h, 15704, 32);
        }

        /// <summary>
        /// A prefix of cjc's range, 2 shorter.
        /// </summary>
        internal static string ckk()
        {
            return e.GetString(h, 5294, 52);
        }

        /// <summary>
        /// Contains cjd's range (29858 + 74 = 29932) and is 2 longer at the front.
        /// </summary>
        internal static string ckl()
        {
            return e.GetString(h, 29856, 76);
        }

        /// <summary>
        /// Covers 24522 up to 24622. cbk and cbl end earlier, at 24272 and 24278.
        /// </summary>
        internal static string ckm()
        {
            return e.GetString(h, 24522, 100);
        }

        /// <summary>
        /// Covers 21892 up to 21932. It starts where bvg ends (21832 + 60) and ends where cgn
        /// begins.
        /// </summary>
        internal static string ckn()
        {
            return e.GetString(h, 21892, 40);
        }

        internal static string cko()
        {
            return e.GetString(h, 58746, 8);
        }

        /// <summary>
        /// At 222 this is the second longest read. Its end at 26698 is where cbn begins.
        /// </summary>
        internal static string ckp()
        {
            return e.GetString(h, 26476, 222);
        }

        internal static string ckq()
        {
            return e.GetString(h, 21332, 116);
        }

        internal static string ckr()
        {
            return e.GetString(h, 13702, 36);
        }

        internal static string cks()
        {
            return e.GetString(h, 12946, 48);
        }

        internal static string ckt()
        {
            return e.GetString(h, 25142, 32);
        }

        /// <summary>
        /// Covers 11782 up to 11938, 198 past the end of cae (11534 + 50 = 11584).
        /// </summary>
        internal static string cku()
        {
            return e.GetString(h, 11782, 156);
        }

        internal static string ckv()
        {
            return e.GetString(h, 8882, 4);
        }

        internal static string ckw()
        {
            return e.GetString(h, 7532, 102);
        }

        internal static string ckx()
        {
            return e.GetString(h, 4812, 58);
        }

        /// <summary>
        /// Extends cir's range by 2 at the same start of 3852.
        /// </summary>
        internal static string cky()
        {
            return e.GetString(h, 3852, 6);
        }
    }
}
