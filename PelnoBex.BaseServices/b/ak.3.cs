namespace b
{
    internal partial class ak
    {
        /// <summary>
        /// Each method here returns one stored text, named by its position and length in the pool
        /// h. Nothing is cached in this class, so every call goes back to the pool. This one's
        /// position is written in hex: 0x3d56 is 15702, the same start drh uses. So drb reads 38
        /// from there, and drh's 32 cover the same first part of that span. 0x26 is 38.
        /// </summary>
        internal static string drb() {
            return e.GetString(h, 0x3d56, 0x26);
        }

        /// <summary>
        /// 91872 + 74 ends at 91946, which is exactly where dwv starts. These two spans sit back to
        /// back in the pool.
        /// </summary>
        internal static string drc() {
            return e.GetString(h, 91872, 74);
        }

        /// <summary>
        /// This starts two positions before dxo and dxy (26312). If the pool changes around here,
        /// all three lookups move together.
        /// </summary>
        internal static string drd() {
            return e.GetString(h, 26310, 34);
        }

        internal static string dre() {
            return e.GetString(h, 5662, 36);
        }

        /// <summary>
        /// This starts two positions before dxs (18106), which reads the same length, 34. The two
        /// spans overlap in all but their ends.
        /// </summary>
        internal static string drf() {
            return e.GetString(h, 18104, 34);
        }

        /// <summary>
        /// This starts two positions before dxt (17508), which also reads 26.
        /// </summary>
        internal static string drg() {
            return e.GetString(h, 17506, 26);
        }

        /// <summary>
        /// This has the same start as drb, which is written 0x3d56. drh's 32 lie inside drb's 38.
        /// </summary>
        internal static string drh() {
            return e.GetString(h, 15702, 32);
        }

        internal static string dri() {
            return e.GetString(h, 95802, 88);
        }

        internal static string drj() {
            return e.GetString(h, 11276, 78);
        }

        internal static string drk() {
            return e.GetString(h, 96602, 40);
        }

        internal static string drl() {
            return e.GetString(h, 4588, 64);
        }

        /// <summary>
        /// This shares its start with drq, and dya starts two positions later. drm reads 34 and drq
        /// reads 28, so drq's span is the leading part of this one.
        /// </summary>
        internal static string drm() {
            return e.GetString(h, 2656, 34);
        }

        /// <summary>
        /// This shares its start with drr, which reads 38, six fewer than the 44 here.
        /// </summary>
        internal static string drn() {
            return e.GetString(h, 1890, 44);
        }

        /// <summary>
        /// This shares its start with drs, and dyc starts two positions later. It reads 34 against
        /// drs's 28.
        /// </summary>
        internal static string dro() {
            return e.GetString(h, 1074, 34);
        }

        internal static string drp() {
            return e.GetString(h, 49026, 76);
        }

        /// <summary>
        /// Same start as drm, but six shorter, at 28 against 34. If this text is moved or resized,
        /// drm's span has to be checked as well.
        /// </summary>
        internal static string drq() {
            return e.GetString(h, 2656, 28);
        }

        /// <summary>
        /// Same start as drn, but six shorter, at 38 against 44.
        /// </summary>
        internal static string drr() {
            return e.GetString(h, 1890, 38);
        }

        /// <summary>
        /// Same start as dro, but six shorter, at 28 against 34.
        /// </summary>
        internal static string drs() {
            return e.GetString(h, 1074, 28);
        }

        internal static string drt() {
            return e.GetString(h, 31366, 84);
        }

        /// <summary>
        /// This span runs from 13738 to 13790. That end point is where dvu starts, and dyg starts
        /// at 13750 inside it.
        /// </summary>
        internal static string dru() {
            return e.GetString(h, 13738, 52);
        }

        internal static string drv() {
            return e.GetString(h, 59690, 70);
        }

        internal static string drw() {
            return e.GetString(h, 20074, 48);
        }

        internal static string drx() {
            return e.GetString(h, 54696, 36);
        }

        internal static string dry() {
            return e.GetString(h, 14582, 48);
        }

        internal static string drz() {
            return e.GetString(h, 29222, 82);
        }

        internal static string dsa() {
            return e.GetString(h, 27238, 36);
        }

        internal static string dsb() {
            return e.GetString(h, 23410, 30);
        }

        internal static string dsc() {
            return e.GetString(h, 1220, 42);
        }

        internal static string dsd() {
            return e.GetString(h, 32792, 66);
        }

        internal static string dse() {
            return e.GetString(h, 32004, 40);
        }

        internal static string dsf() {
            return e.GetString(h, 50240, 42);
        }

        internal static string dsg() {
            return e.GetString(h, 43698, 52);
        }

        internal static string dsh() {
            return e.GetString(h, 58936, 36);
        }

        internal static string dsi() {
            return e.GetString(h, 58354, 36);
        }

        /// <summary>
        /// This shares its start with dtr, which reads 36 to the 42 here.
        /// </summary>
        internal static string dsj() {
            return e.GetString(h, 57696, 42);
        }

        /// <summary>
        /// This shares its start with dts, which reads 30 to the 36 here.
        /// </summary>
        internal static string dsk() {
            return e.GetString(h, 56616, 36);
        }

        /// <summary>
        /// eai starts two positions later, at 56144, and reads 42. The two spans overlap almost
        /// fully.
        /// </summary>
        internal static string dsl() {
            return e.GetString(h, 56142, 48);
        }

        internal static string dsm() {
            return e.GetString(h, 95472, 44);
        }

        internal static string dsn() {
            return e.GetString(h, 54732, 36);
        }

        /// <summary>
        /// This shares its start with dtw, which reads 32 to the 38 here.
        /// </summary>
        internal static string dso() {
            return e.GetString(h, 54062, 38);
        }

        /// <summary>
        /// eam starts two positions later, at 53146. Its 42 fit inside this 48.
        /// </summary>
        internal static string dsp() {
            return e.GetString(h, 53144, 48);
        }

        /// <summary>
        /// This shares its start with dty, which reads 38 to the 44 here.
        /// </summary>
        internal static string dsq() {
            return e.GetString(h, 52080, 44);
        }

        internal static string dsr() {
            return e.GetString(h, 90602, 36);
        }

        /// <summary>
        /// This shares its start with dua, which reads 30 to the 36 here.
        /// </summary>
        internal static string dss() {
            return e.GetString(h, 50512, 36);
        }

        /// <summary>
        /// This shares its start with dub, which reads 42 to the 48 here.
        /// </summary>
        internal static string dst() {
            return e.GetString(h, 49680, 48);
        }

        /// <summary>
        /// This shares its start with duc, which reads 38 to the 44 here.
        /// </summary>
        internal static string dsu() {
            return e.GetString(h, 48760, 44);
        }

        internal static string dsv() {
            return e.GetString(h, 86030, 30);
        }

        internal static string dsw() {
            return e.GetString(h, 85516, 42);
        }

        internal static string dsx() {
            return e.GetString(h, 66432, 38);
        }

        /// <summary>
        /// eau starts two positions later, at 45730, and reads 32.
        /// </summary>
        internal static string dsy() {
            return e.GetString(h, 45728, 38);
        }

        internal static string dsz() {
            return e.GetString(h, 83828, 58);
        }

        internal static string dta() {
            return e.GetString(h, 44214, 58);
        }

        internal static string dtb() {
            return e.GetString(h, 43234, 36);
        }

        /// <summary>
        /// eay starts two positions later, at 42356, and reads 42.
        /// </summary>
        internal static string dtc() {
            return e.GetString(h, 42354, 48);
        }

        /// <summary>
        /// This shares its start with dul, which reads 38 to the 44 here.
        /// </summary>
        internal static string dtd() {
            return e.GetString(h, 41638, 44);
        }

        /// <summary>
        /// This shares its start with dum, which reads 26 to the 32 here.
        /// </summary>
        internal static string dte() {
            return e.GetString(h, 40786, 32);
        }

        /// <summary>
        /// This shares its start with dun, which reads 26 to the 32 here.
        /// </summary>
        internal static string dtf() {
            return e.GetString(h, 40042, 32);
        }

        internal static string dtg() {
            return e.GetString(h, 39468, 32);
        }

        /// <summary>
        /// ebc starts two positions later, at 38754, and reads 28.
        /// </summary>
        internal static string dth() {
            return e.GetString(h, 38752, 34);
        }

        /// <summary>
        /// This shares its start with duq, and ªº starts two positions later. Three lookups depend
        /// on this stretch of the pool.
        /// </summary>
        internal static string dti() {
            return e.GetString(h, 38006, 30);
        }

        internal static string dtj() {
            return e.GetString(h, 37392, 38);
        }

        /// <summary>
        /// This shares its start with dus, which reads 34 to the 40 here.
        /// </summary>
        internal static string dtk() {
            return e.GetString(h, 36394, 40);
        }

        internal static string dtl() {
            return e.GetString(h, 73004, 48);
        }

        internal static string dtm() {
            return e.GetString(h, 72382, 44);
        }

        internal static string dtn() {
            return e.GetString(h, 71360, 38);
        }

        /// <summary>
        /// This shares its start with duw, which reads 26 to the 32 here.
        /// </summary>
        internal static string dto() {
            return e.GetString(h, 33084, 32);
        }

        internal static string dtp() {
            return e.GetString(h, 69294, 64);
        }

        internal static string dtq() {
            return e.GetString(h, 28422, 24);
        }

        /// <summary>
        /// This is dsj's start with six fewer, 36 against 42.
        /// </summary>
        internal static string dtr() {
            return e.GetString(h, 57696, 36);
        }

        /// <summary>
        /// This is dsk's start with six fewer, 30 against 36.
        /// </summary>
        internal static string dts() {
            return e.GetString(h, 56616, 30);
        }

        internal static string dtt() {
            return e.GetString(h, 8792, 42);
        }

        internal static string dtu() {
            return e.GetString(h, 81262, 38);
        }

        internal static string dtv() {
            return e.GetString(h, 24422, 30);
        }

        /// <summary>
        /// This is dso's start with six fewer, 32 against 38.
        /// </summary>
        internal static string dtw() {
            return e.GetString(h, 54062, 32);
        }

        internal static string dtx() {
            return e.GetString(h, 22812, 42);
        }

        /// <summary>
        /// This is dsq's start with six fewer, 38 against 44.
        /// </summary>
        internal static string dty() {
            return e.GetString(h, 52080, 38);
        }

        internal static string dtz() {
            return e.GetString(h, 61110, 30);
        }

        /// <summary>
        /// This is dss's start with six fewer, 30 against 36.
        /// </summary>
        internal static string dua() {
            return e.GetString(h, 50512, 30);
        }

        /// <summary>
        /// This is dst's start with six fewer, 42 against 48.
        /// </summary>
        internal static string dub() {
            return e.GetString(h, 49680, 42);
        }

        /// <summary>
        /// This is dsu's start with six fewer, 38 against 44.
        /// </summary>
        internal static string duc() {
            return e.GetString(h, 48760, 38);
        }

        internal static string dud() {
            return e.GetString(h, 17740, 24);
        }

        internal static string due() {
            return e.GetString(h, 74366, 36);
        }

        internal static string duf() {
            return e.GetString(h, 15376, 32);
        }

        internal static string dug() {
            return e.GetString(h, 14806, 32);
        }

        internal static string duh() {
            return e.GetString(h, 72464, 52);
        }

        internal static string dui() {
            return e.GetString(h, 13386, 52);
        }

        internal static string duj() {
            return e.GetString(h, 36944, 30);
        }

        internal static string duk() {
            return e.GetString(h, 11192, 42);
        }

        /// <summary>
        /// This is dtd's start with six fewer, 38 against 44.
        /// </summary>
        internal static string dul() {
            return e.GetString(h, 41638, 38);
        }

        /// <summary>
        /// This is dte's start with six fewer, 26 against 32.
        /// </summary>
        internal static string dum() {
            return e.GetString(h, 40786, 26);
        }

        /// <summary>
        /// This is dtf's start with six fewer, 26 against 32.
        /// </summary>
        internal static string dun() {
            return e.GetString(h, 40042, 26);
        }

        internal static string duo() {
            return e.GetString(h, 8834, 26);
        }

        internal static string dup() {
            return e.GetString(h, 8072, 28);
        }

        /// <summary>
        /// This is dti's start with six fewer, 24 against 30.
        /// </summary>
        internal static string duq() {
            return e.GetString(h, 38006, 24);
        }

        internal static string dur() {
            return e.GetString(h, 6912, 32);
        }

        /// <summary>
        /// This is dtk's start with six fewer, 34 against 40.
        /// </summary>
        internal static string dus() {
            return e.GetString(h, 36394, 34);
        }

        internal static string dut() {
            return e.GetString(h, 63784, 42);
        }

        internal static string duu() {
            return e.GetString(h, 62472, 38);
        }

        internal static string duv() {
            return e.GetString(h, 27002, 32);
        }

        /// <summary>
        /// This is dto's start with six fewer, 26 against 32.
        /// </summary>
        internal static string duw() {
            return e.GetString(h, 33084, 26);
        }

        internal static string dux() {
            return e.GetString(h, 85820, 42);
        }

        internal static string duy() {
            return e.GetString(h, 34632, 78);
        }

        /// <summary>
        /// This is the shortest span in this part, only 2 long.
        /// </summary>
        internal static string duz() {
            return e.GetString(h, 2216, 2);
        }

        internal static string dva() {
            return e.GetString(h, 3504, 58);
        }

        internal static string dvb() {
            return e.GetString(h, 95706, 36);
        }

        /// <summary>
        /// This starts at 13792, two positions after dvu (13790), and lies inside dvu's 24.
        /// </summary>
        internal static string dvc() {
            return e.GetString(h, 13792, 16);
        }

        internal static string dvd() {
            return e.GetString(h, 94298, 72);
        }

        internal static string dve() {
            return e.GetString(h, 92904, 28);
        }

        internal static string dvf() {
            return e.GetString(h, 92572, 36);
        }

        internal static string dvg() {
            return e.GetString(h, 754, 12);
        }

        internal static string dvh() {
            return e.GetString(h, 7014, 60);
        }

        internal static string dvi() {
            return e.GetString(h, 15286, 20);
        }

        internal static string dvj() {
            return e.GetString(h, 53700, 30);
        }

        internal static string dvk() {
            return e.GetString(h, 7946, 36);
        }

        internal static string dvl() {
            return e.GetString(h, 14518, 18);
        }

        internal static string dvm() {
            return e.GetString(h, 63086, 16);
        }

        internal static string dvn() {
            return e.GetString(h, 55044, 22);
        }

        internal static string dvo() {
            return e.GetString(h, 62222, 22);
        }

        internal static string dvp() {
            return e.GetString(h, 14364, 16);
        }

        internal static string dvq() {
            return e.GetString(h, 11240, 36);
        }

        internal static string dvr() {
            return e.GetString(h, 56012, 32);
        }

        internal static string dvs() {
            return e.GetString(h, 55864, 14);
        }

        internal static string dvt() {
            return e.GetString(h, 60098, 18);
        }

        /// <summary>
        /// This starts where dru's span ends, at 13738 + 52. It also covers dvc's 16 from 13792.
        /// </summary>
        internal static string dvu() {
            return e.GetString(h, 13790, 24);
        }

        internal static string dvv() {
            return e.GetString(h, 47836, 44);
        }

        /// <summary>
        /// This shares its start with dwj, which reads 18 to the 24 here.
        /// </summary>
        internal static string dvw() {
            return e.GetString(h, 2632, 24);
        }

        /// <summary>
        /// This shares its start with dwk, which reads 16 to the 22 here.
        /// </summary>
        internal static string dvx() {
            return e.GetString(h, 1996, 22);
        }

        internal static string dvy() {
            return e.GetString(h, 44748, 28);
        }

        /// <summary>
        /// This shares its start with dwm, which reads 22 to the 28 here.
        /// </summary>
        internal static string dvz() {
            return e.GetString(h, 1108, 28);
        }

        /// <summary>
        /// This shares its start with dwn, and dzs starts two positions later at 300.
        /// </summary>
        internal static string dwa() {
            return e.GetString(h, 298, 22);
        }

        /// <summary>
        /// This shares its start with dzu at 43194 less two. The two spans overlap.
        /// </summary>
        internal static string dwb() {
            return e.GetString(h, 43192, 42);
        }

        internal static string dwc() {
            return e.GetString(h, 98244, 38);
        }

        internal static string dwd() {
            return e.GetString(h, 97124, 20);
        }

        internal static string dwe() {
            return e.GetString(h, 96780, 24);
        }

        internal static string dwf() {
            return e.GetString(h, 96300, 30);
        }

        internal static string dwg() {
            return e.GetString(h, 13124, 60);
        }

        internal static string dwh() {
            return e.GetString(h, 45160, 88);
        }

        internal static string dwi() {
            return e.GetString(h, 11998, 56);
        }

        /// <summary>
        /// This is dvw's start with six fewer, 18 against 24.
        /// </summary>
        internal static string dwj() {
            return e.GetString(h, 2632, 18);
        }

        /// <summary>
        /// This is dvx's start with six fewer, 16 against 22.
        /// </summary>
        internal static string dwk() {
            return e.GetString(h, 1996, 16);
        }

        internal static string dwl() {
            return e.GetString(h, 38888, 22);
        }

        /// <summary>
        /// This is dvz's start with six fewer, 22 against 28.
        /// </summary>
        internal static string dwm() {
            return e.GetString(h, 1108, 22);
        }

        /// <summary>
        /// This is dwa's start with six fewer, 16 against 22.
        /// </summary>
        internal static string dwn() {
            return e.GetString(h, 298, 16);
        }

        internal static string dwo() {
            return e.GetString(h, 37544, 36);
        }

        internal static string dwp() {
            return e.GetString(h, 36626, 32);
        }

        internal static string dwq() {
            return e.GetString(h, 35084, 14);
        }

        internal static string dwr() {
            return e.GetString(h, 34892, 24);
        }

        internal static string dws() {
            return e.GetString(h, 82642, 18);
        }

        internal static string dwt() {
            return e.GetString(h, 37608, 12);
        }

        internal static string dwu() {
            return e.GetString(h, 33432, 6);
        }

        /// <summary>
        /// This span begins right where drc's ends (91872 + 74 = 91946).
        /// </summary>
        internal static string dwv() {
            return e.GetString(h, 91946, 90);
        }

        internal static string dww() {
            return e.GetString(h, 17618, 70);
        }

        internal static string dwx() {
            return e.GetString(h, 20592, 54);
        }

        internal static string dwy() {
            return e.GetString(h, 7746, 70);
        }

        internal static string dwz() {
            return e.GetString(h, 2302, 4);
        }

        /// <summary>
        /// This shares its start with dxm, which reads 32 to the 40 here.
        /// </summary>
        internal static string dxa() {
            return e.GetString(h, 22938, 40);
        }

        internal static string dxb() {
            return e.GetString(h, 4424, 30);
        }

        /// <summary>
        /// This shares its start with fal, which reads 28 to the 32 here.
        /// </summary>
        internal static string dxc() {
            return e.GetString(h, 30208, 32);
        }

        internal static string dxd() {
            return e.GetString(h, 69644, 36);
        }

        internal static string dxe() {
            return e.GetString(h, 29512, 26);
        }

        internal static string dxf() {
            return e.GetString(h, 28990, 32);
        }

        /// <summary>
        /// This shares its start with dxl, which reads 24 to the 26 here.
        /// </summary>
        internal static string dxg() {
            return e.GetString(h, 3392, 26);
        }

        /// <summary>
        /// This uses dxc's start, 30208, but reads 28 instead of 32.
        /// </summary>
        internal static string fal() {
            return e.GetString(h, 30208, 28);
        }

        internal static string dxh() {
            return e.GetString(h, 27346, 100);
        }

        internal static string dxi() {
            return e.GetString(h, 21610, 30);
        }

        internal static string dxj() {
            return e.GetString(h, 35964, 36);
        }

        internal static string dxk() {
            return e.GetString(h, 25276, 26);
        }

        /// <summary>
        /// This uses dxg's start, but reads 24 instead of 26.
        /// </summary>
        internal static string dxl() {
            return e.GetString(h, 3392, 24);
        }

        /// <summary>
        /// This uses dxa's start, but reads 32 instead of 40.
        /// </summary>
        internal static string dxm() {
            return e.GetString(h, 22938, 32);
        }

        internal static string dxn() {
            return e.GetString(h, 43664, 34);
        }

        /// <summary>
        /// This starts two positions after drd. dxy reads from the same start with 32.
        /// </summary>
        internal static string dxo() {
            return e.GetString(h, 26312, 34);
        }

        internal static string dxp() {
            return e.GetString(h, 37480, 36);
        }

        internal static string dxq() {
            return e.GetString(h, 39804, 36);
        }

        internal static string dxr() {
            return e.GetString(h, 93072, 30);
        }

        /// <summary>
        /// Same length as drf, 34, but starting two positions later.
        /// </summary>
        internal static string dxs() {
            return e.GetString(h, 18106, 34);
        }

        /// <summary>
        /// Same length as drg, 26, but starting two positions later.
        /// </summary>
        internal static string dxt() {
            return e.GetString(h, 17508, 26);
        }

        internal static string dxu() {
            return e.GetString(h, 97864, 28);
        }

        internal static string dxv() {
            return e.GetString(h, 78902, 24);
        }

        internal static string dxw() {
            return e.GetString(h, 33506, 92);
        }

        internal static string dxx() {
            return e.GetString(h, 35250, 26);
        }

        /// <summary>
        /// This uses dxo's start, but reads 32 instead of 34.
        /// </summary>
        internal static string dxy() {
            return e.GetString(h, 26312, 32);
        }

        internal static string dxz() {
            return e.GetString(h, 4616, 34);
        }

        /// <summary>
        /// This starts two positions after drm and drq.
        /// </summary>
        internal static string dya() {
            return e.GetString(h, 2658, 28);
        }

        internal static string dyb() {
            return e.GetString(h, 42052, 62);
        }

        /// <summary>
        /// This starts two positions after dro and drs.
        /// </summary>
        internal static string dyc() {
            return e.GetString(h, 1076, 28);
        }

        internal static string dyd() {
            return e.GetString(h, 38352, 94);
        }

        internal static string dye() {
            return e.GetString(h, 34864, 28);
        }

        internal static string dyf() {
            return e.GetString(h, 29260, 40);
        }

        internal static string dyg() {
            return e.GetString(h, 13750, 36);
        }

        internal static string dyh() {
            return e.GetString(h, 53288, 36);
        }

        /// <summary>
        /// Same length as dsb, 30, but starting two positions later.
        /// </summary>
        internal static string dyi() {
            return e.GetString(h, 23412, 30);
        }

        /// <summary>
        /// This shares its start with ªί, which reads 24 to the 28 here.
        /// </summary>
        internal static string dyj() {
            return e.GetString(h, 18940, 28);
        }

        internal static string dyk() {
            return e.GetString(h, 48406, 62);
        }

        internal static string dyl() {
            return e.GetString(h, 47512, 100);
        }

        internal static string fam() {
            return e.GetString(h, 45444, 36);
        }

        internal static string dym() {
            return e.GetString(h, 57242, 40);
        }

        internal static string dyn() {
            return e.GetString(h, 56348, 32);
        }

        internal static string dyo() {
            return e.GetString(h, 55916, 34);
        }

        internal static string dyp() {
            return e.GetString(h, 99062, 40);
        }

        internal static string dyq() {
            return e.GetString(h, 8886, 74);
        }

        internal static string dyr() {
            return e.GetString(h, 7148, 34);
        }

        internal static string dys() {
            return e.GetString(h, 5982, 108);
        }

        internal static string dyt() {
            return e.GetString(h, 58780, 34);
        }

        internal static string dyu() {
            return e.GetString(h, 58298, 36);
        }

        internal static string dyv() {
            return e.GetString(h, 17856, 28);
        }

        internal static string dyw() {
            return e.GetString(h, 85932, 98);
        }

        internal static string dyx() {
            return e.GetString(h, 20532, 60);
        }

        internal static string dyy() {
            return e.GetString(h, 31024, 84);
        }

        internal static string dyz() {
            return e.GetString(h, 61048, 34);
        }

        internal static string dza() {
            return e.GetString(h, 80372, 190);
        }

        internal static string dzb() {
            return e.GetString(h, 76558, 104);
        }

        internal static string dzc() {
            return e.GetString(h, 20910, 102);
        }

        internal static string dzd() {
            return e.GetString(h, 72926, 46);
        }

        internal static string dze() {
            return e.GetString(h, 17852, 58);
        }

        internal static string dzf() {
            return e.GetString(h, 71220, 10);
        }

        internal static string dzg() {
            return e.GetString(h, 69836, 70);
        }

        internal static string dzh() {
            return e.GetString(h, 46790, 38);
        }

        internal static string dzi() {
            return e.GetString(h, 1188, 14);
        }

        internal static string dzj() {
            return e.GetString(h, 67394, 36);
        }

        internal static string dzk() {
            return e.GetString(h, 55466, 76);
        }

        internal static string dzl() {
            return e.GetString(h, 64554, 34);
        }

        internal static string dzm() {
            return e.GetString(h, 35806, 28);
        }

        /// <summary>
        /// This shares its start with ead, whose 14 are the first part of this 76.
        /// </summary>
        internal static string dzn() {
            return e.GetString(h, 752, 76);
        }

        internal static string dzo() {
            return e.GetString(h, 62044, 20);
        }

        internal static string dzp() {
            return e.GetString(h, 98398, 18);
        }

        internal static string dzq() {
            return e.GetString(h, 55840, 24);
        }

        internal static string dzr() {
            return e.GetString(h, 97076, 48);
        }

        /// <summary>
        /// This starts two positions after dwa and dwn, at 298.
        /// </summary>
        internal static string dzs() {
            return e.GetString(h, 300, 16);
        }

        internal static string dzt() {
            return e.GetString(h, 95906, 24);
        }

        /// <summary>
        /// This starts two positions after dwb (43192).
        /// </summary>
        internal static string dzu() {
            return e.GetString(h, 43194, 36);
        }

        internal static string dzv() {
            return e.GetString(h, 84890, 28);
        }

        internal static string dzw() {
            return e.GetString(h, 94060, 52);
        }

        internal static string dzx() {
            return e.GetString(h, 93054, 18);
        }

        internal static string dzy() {
            return e.GetString(h, 40692, 24);
        }

        internal static string dzz() {
            return e.GetString(h, 5294, 30);
        }

        internal static string eaa() {
            return e.GetString(h, 91726, 34);
        }

        internal static string eab() {
            return e.GetString(h, 38704, 48);
        }

        internal static string eac() {
            return e.GetString(h, 90020, 70);
        }

        /// <summary>
        /// This uses dzn's start, but reads 14 instead of 76.
        /// </summary>
        internal static string ead() {
            return e.GetString(h, 752, 14);
        }

        internal static string eae() {
            return e.GetString(h, 31854, 22);
        }

        internal static string eaf() {
            return e.GetString(h, 23352, 56);
        }

        internal static string eag() {
            return e.GetString(h, 36530, 60);
        }

        internal static string eah() {
            return e.GetString(h, 35518, 54);
        }

        internal static string eai() {
            return e.GetString(h, 56144, 42);
        }

        internal static string eaj() {
            return e.GetString(h, 76324, 38);
        }

        internal static string eak() {
            return e.GetString(h, 32738, 54);
        }

        internal static string eal() {
            return e.GetString(h, 31566, 56);
        }

        internal static string eam() {
            return e.GetString(h, 53146, 42);
        }

        internal static string ean() {
            return e.GetString(h, 29044, 38);
        }

        internal static string eao() {
            return e.GetString(h, 27836, 30);
        }

        internal static string eap() {
            return e.GetString(h, 27274, 54);
        }

        internal static string eaq() {
            return e.GetString(h, 26086, 42);
        }

        internal static string ªª() {
            return e.GetString(h, 25200, 38);
        }

        internal static string ear() {
            return e.GetString(h, 24284, 48);
        }

        internal static string eas() {
            return e.GetString(h, 85518, 36);
        }

        internal static string eat() {
            return e.GetString(h, 13498, 32);
        }

        internal static string eau() {
            return e.GetString(h, 45730, 32);
        }

        internal static string eav() {
            return e.GetString(h, 20430, 52);
        }

        internal static string eaw() {
            return e.GetString(h, 19298, 52);
        }

        internal static string eax() {
            return e.GetString(h, 18398, 54);
        }

        internal static string eay() {
            return e.GetString(h, 42356, 42);
        }

        internal static string ªµ() {
            return e.GetString(h, 15474, 38);
        }

        internal static string eaz() {
            return e.GetString(h, 6618, 26);
        }

        internal static string eba() {
            return e.GetString(h, 58972, 50);
        }

        internal static string ebb() {
            return e.GetString(h, 13618, 50);
        }

        internal static string ebc() {
            return e.GetString(h, 38754, 28);
        }

        internal static string ªº() {
            return e.GetString(h, 38008, 24);
        }

        internal static string ebd() {
            return e.GetString(h, 56064, 56);
        }

        internal static string ebe() {
            return e.GetString(h, 10302, 58);
        }

        internal static string ebf() {
            return e.GetString(h, 99102, 66);
        }

        internal static string ebg() {
            return e.GetString(h, 7678, 62);
        }

        internal static string ebh() {
            return e.GetString(h, 5926, 56);
        }

        internal static string ªΈ() {
            return e.GetString(h, 4722, 26);
        }

        internal static string ªΉ() {
            return e.GetString(h, 93272, 22);
        }

        internal static string ªΊ() {
            return e.GetString(h, 31824, 78);
        }

        internal static string ªΌ() {
            return e.GetString(h, 47674, 20);
        }

        internal static string ªΎ() {
            return e.GetString(h, 50384, 24);
        }

        internal static string ªΏ() {
            return e.GetString(h, 83080, 22);
        }

        internal static string ªΐ() {
            return e.GetString(h, 39882, 14);
        }

        internal static string ªΑ() {
            return e.GetString(h, 12154, 44);
        }

        /// <summary>
        /// This shares its start with ªΟ, and ªβ and ªΩ start two and four positions later. Four
        /// lookups overlap here.
        /// </summary>
        internal static string ªΒ() {
            return e.GetString(h, 1766, 66);
        }

        internal static string ªΓ() {
            return e.GetString(h, 53444, 50);
        }

        internal static string ªΔ() {
            return e.GetString(h, 52454, 22);
        }

        internal static string ªΕ() {
            return e.GetString(h, 46048, 24);
        }

        internal static string ªΖ() {
            return e.GetString(h, 51524, 26);
        }

        internal static string ªΗ() {
            return e.GetString(h, 50676, 34);
        }

        internal static string ªΘ() {
            return e.GetString(h, 50282, 104);
        }

        internal static string ªΙ() {
            return e.GetString(h, 48228, 36);
        }

        internal static string ªΚ() {
            return e.GetString(h, 47612, 16);
        }

        internal static string ªΛ() {
            return e.GetString(h, 92114, 126);
        }

        internal static string ªΜ() {
            return e.GetString(h, 89494, 50);
        }

        internal static string ªΞ() {
            return e.GetString(h, 43930, 130);
        }

        /// <summary>
        /// This uses ªΒ's start, but reads 34 instead of 66.
        /// </summary>
        internal static string ªΟ() {
            return e.GetString(h, 1766, 34);
        }

        internal static string ªΠ() {
            return e.GetString(h, 84614, 54);
        }

        internal static string ªΡ() {
            return e.GetString(h, 6974, 20);
        }

        /// <summary>
        /// This shares its start with ªΨ, whose 12 are the first part of this 74.
        /// </summary>
        internal static string ªΣ() {
            return e.GetString(h, 5712, 74);
        }

        internal static string ªΤ() {
            return e.GetString(h, 8526, 48);
        }

        internal static string ªΥ() {
            return e.GetString(h, 6282, 26);
        }

        internal static string ªΦ() {
            return e.GetString(h, 57818, 30);
        }

        internal static string ªΧ() {
            return e.GetString(h, 56842, 76);
        }

        /// <summary>
        /// This uses ªΣ's start, but reads 12 instead of 74.
        /// </summary>
        internal static string ªΨ() {
            return e.GetString(h, 5712, 12);
        }

        /// <summary>
        /// This starts four positions after ªΒ (1766) and lies inside its span.
        /// </summary>
        internal static string ªΩ() {
            return e.GetString(h, 1770, 24);
        }

        internal static string ªΪ() {
            return e.GetString(h, 70610, 98);
        }

        internal static string ªΫ() {
            return e.GetString(h, 22296, 26);
        }

        internal static string ªά() {
            return e.GetString(h, 21578, 32);
        }

        internal static string ªέ() {
            return e.GetString(h, 15252, 34);
        }

        internal static string ªή() {
            return e.GetString(h, 20242, 24);
        }

        /// <summary>
        /// This uses dyj's start, but reads 24 instead of 28.
        /// </summary>
        internal static string ªί() {
            return e.GetString(h, 18940, 24);
        }

        internal static string ªΰ() {
            return e.GetString(h, 29858, 28);
        }

        internal static string ªα() {
            return e.GetString(h, 66942, 84);
        }

        /// <summary>
        /// This starts two positions after ªΒ (1766) and lies inside its span.
        /// </summary>
        internal static string ªβ() {
            return e.GetString(h, 1768, 32);
        }

        internal static string ªγ() {
            return e.GetString(h, 64716, 32);
        }

        internal static string ªδ() {
            return e.GetString(h, 31170, 24);
        }

        internal static string ªε() {
            return e.GetString(h, 79010, 20);
        }

        internal static string ªζ() {
            return e.GetString(h, 78986, 44);
        }

        internal static string ªη() {
            return e.GetString(h, 92286, 150);
        }

        internal static string ªθ() {
            return e.GetString(h, 84864, 26);
        }

        internal static string ªι() {
            return e.GetString(h, 49314, 34);
        }

        internal static string ªκ() {
            return e.GetString(h, 87988, 190);
        }

        internal static string ªλ() {
            return e.GetString(h, 84336, 84);
        }

        internal static string ªμ() {
            return e.GetString(h, 33722, 36);
        }

        internal static string ªν() {
            return e.GetString(h, 82088, 18);
        }

        internal static string ªξ() {
            return e.GetString(h, 81492, 22);
        }

        internal static string ªο() {
            return e.GetString(h, 33758, 12);
        }

        internal static string ªπ() {
            return e.GetString(h, 3906, 104);
        }

        internal static string ªρ() {
            return e.GetString(h, 46218, 116);
        }

        internal static string ªς() {
            return e.GetString(h, 97292, 64);
        }

        internal static string ªσ() {
            return e.GetString(h, 96142, 26);
        }

        internal static string ªτ() {
            return e.GetString(h, 95516, 34);
        }

        internal static string ªυ() {
            return e.GetString(h, 41378, 88);
        }

        internal static string ªφ() {
            return e.GetString(h, 26780, 212);
        }

        internal static string ªχ() {
            return e.GetString(h, 69556, 58);
        }

        internal static string ªψ() {
            return e.GetString(h, 68198, 46);
        }

        internal static string ªω() {
            return e.GetString(h, 17688, 52);
        }

        internal static string ªϊ() {
            return e.GetString(h, 18574, 34);
        }

        internal static string ªϋ() {
            return e.GetString(h, 65488, 38);
        }

        internal static string ªό() {
            return e.GetString(h, 12054, 214);
        }

        /// <summary>
        /// This is one of the longest spans here, 260 long, running from 12584 to 12844.
        /// </summary>
        internal static string ªύ() {
            return e.GetString(h, 12584, 260);
        }

        internal static string ªώ() {
            return e.GetString(h, 6950, 46);
        }

        internal static string ªЁ() {
            return e.GetString(h, 86700, 18);
        }

        internal static string ªЂ() {
            return e.GetString(h, 54100, 84);
        }

        internal static string ªЃ() {
            return e.GetString(h, 77264, 190);
        }

        internal static string ªЄ() {
            return e.GetString(h, 66272, 60);
        }

        internal static string ªЅ() {
            return e.GetString(h, 15636, 40);
        }

        internal static string ªІ() {
            return e.GetString(h, 61490, 24);
        }

        internal static string ªЇ() {
            return e.GetString(h, 59256, 114);
        }

        internal static string ªЈ() {
            return e.GetString(h, 7938, 44);
        }

        internal static string ªЉ() {
            return e.GetString(h, 56004, 40);
        }

        internal static string ªЊ() {
            return e.GetString(h, 51304, 26);
        }

        internal static string ªЋ() {
            return e.GetString(h, 55036, 30);
        }

        internal static string ªЌ() {
            return e.GetString(h, 54536, 40);
        }

        internal static string ªЎ() {
            return e.GetString(h, 53620, 110);
        }

        internal static string ªЏ() {
            return e.GetString(h, 51254, 76);
        }

        internal static string ªА() {
            return e.GetString(h, 97892, 158);
        }

        internal static string ªБ() {
            return e.GetString(h, 93884, 44);
        }

        internal static string ªВ() {
            return e.GetString(h, 43862, 28);
        }

        internal static string ªГ() {
            return e.GetString(h, 43380, 24);
        }

        internal static string ªД() {
            return e.GetString(h, 90422, 56);
        }

        internal static string ªЕ() {
            return e.GetString(h, 88216, 40);
        }

        internal static string ªЖ() {
            return e.GetString(h, 33284, 78);
        }

        internal static string ªЗ() {
            return e.GetString(h, 20272, 50);
        }

        internal static string ªИ() {
            return e.GetString(h, 73560, 22);
        }

        internal static string ªЙ() {
            return e.GetString(h, 72328, 14);
        }

        internal static string ªК() {
            return e.GetString(h, 20014, 16);
        }

        internal static string ªЛ() {
            return e.GetString(h, 21964, 38);
        }

        internal static string ªМ() {
            return e.GetString(h, 73120, 88);
        }

        internal static string ªН() {
            return e.GetString(h, 1740, 8);
        }

        internal static string ªО() {
            return e.GetString(h, 74926, 52);
        }

        internal static string ªП() {
            return e.GetString(h, 77454, 152);
        }

        internal static string ªР() {
            return e.GetString(h, 84454, 78);
        }

        internal static string ªС() {
            return e.GetString(h, 36590, 36);
        }

        internal static string ªТ() {
            return e.GetString(h, 78290, 20);
        }

        internal static string ªУ() {
            return e.GetString(h, 80870, 102);
        }

        internal static string ªФ() {
            return e.GetString(h, 66086, 18);
        }

        internal static string ªЧ() {
            return e.GetString(h, 78270, 40);
        }

        internal static string ªЦ() {
            return e.GetString(h, 44844, 102);
        }

        internal static string fan() {
            return e.GetString(h, 88868, 152);
        }

        internal static string ªШ() {
            return e.GetString(h, 85454, 38);
        }

        internal static string ªЩ() {
            return e.GetString(h, 39110, 28);
        }

        internal static string ªЪ() {
            return e.GetString(h, 23122, 12);
        }

        internal static string ªЫ() {
            return e.GetString(h, 48940, 36);
        }

        internal static string ªЬ() {
            return e.GetString(h, 37112, 24);
        }

        internal static string ªЭ() {
            return e.GetString(h, 37144, 48);
        }

        internal static string ªЮ() {
            return e.GetString(h, 93448, 54);
        }

        internal static string ªЯ() {
            return e.GetString(h, 92722, 16);
        }

        internal static string ªа() {
            return e.GetString(h, 40480, 18);
        }

        internal static string ªб() {
            return e.GetString(h, 37716, 32);
        }

        internal static string ªв() {
            return e.GetString(h, 32558, 136);
        }

        internal static string ªг() {
            return e.GetString(h, 29304, 42);
        }

        /// <summary>
        /// This is the longest span in this part, 338 long, running from 24622 to 24960.
        /// </summary>
        internal static string ªд() {
            return e.GetString(h, 24622, 338);
        }

        internal static string ªе() {
            return e.GetString(h, 56606, 10);
        }

        internal static string ªж() {
            return e.GetString(h, 59452, 18);
        }

        internal static string ªз() {
            return e.GetString(h, 53984, 14);
        }

        internal static string ªи() {
            return e.GetString(h, 6996, 18);
        }

        internal static string ªй() {
            return e.GetString(h, 6502, 18);
        }

        internal static string ªк() {
            return e.GetString(h, 52836, 56);
        }

        internal static string ªл() {
            return e.GetString(h, 56698, 28);
        }

        internal static string ªм() {
            return e.GetString(h, 47750, 28);
        }

        internal static string ªн() {
            return e.GetString(h, 50490, 22);
        }

        internal static string ªо() {
            return e.GetString(h, 49902, 22);
        }

        internal static string ªп() {
            return e.GetString(h, 49242, 18);
        }

        internal static string ªр() {
            return e.GetString(h, 48996, 24);
        }

        internal static string ªс() {
            return e.GetString(h, 48468, 22);
        }

        internal static string ªт() {
            return e.GetString(h, 48264, 20);
        }

        internal static string ªу() {
            return e.GetString(h, 47738, 40);
        }

        internal static string ªф() {
            return e.GetString(h, 98866, 70);
        }

        internal static string ªч() {
            return e.GetString(h, 45578, 26);
        }

        internal static string ªц() {
            return e.GetString(h, 45064, 68);
        }

        internal static string fao() {
            return e.GetString(h, 15740, 22);
        }

        internal static string ªш() {
            return e.GetString(h, 15306, 22);
        }

        internal static string ªщ() {
            return e.GetString(h, 43346, 18);
        }

        internal static string ªъ() {
            return e.GetString(h, 93004, 22);
        }

        internal static string ªы() {
            return e.GetString(h, 92750, 22);
        }
    }
}
