/*
 * Returns fixed strings by decoding slices of one shared byte array. Every method calls
 * `e.GetString(h, start, count)` with its own two constants, so its text depends only on the bytes
 * in `h` and the encoding in `e`. No method writes to either member, so they can be called in any
 * order and as often as needed. `R` derives from `ak`, which lets the rest of the assembly reach
 * these through names such as `R.dbb()`. Many ranges touch end to end or overlap, so one edit to
 * `h` can change several strings. The furthest byte any entry reads is 99062, by `dhi`.
 */
using System.Text;
namespace b {
    internal partial class ak {
        /// <summary>
        /// Every member of this class follows one pattern. Each decodes `count` bytes of the shared
        /// block `h`, starting at byte `index`, using the encoding `e`, and returns a new string on
        /// every call. Nothing is cached. The offsets and lengths are byte positions, not character
        /// positions. Their even values make sense for an encoding with two-byte units, but `e`
        /// sets that. If `index + count` runs past the end of `h`, `Encoding.GetString` throws
        /// `ArgumentOutOfRangeException`. So `h` must be at least 98,244 bytes long for every entry
        /// here to work; that is the end of `dnt`.
        /// </summary>
        internal static string dbb() {
            // This range (32414 to 32448) starts where `dem` ends and ends where `dgi` starts.
            // Making it longer would take bytes that belong to those entries.
            return b.ak.e.GetString(b.ak.h, 32414, 34);
        }
        /// <summary>
        /// Reads 31762 up to 31782. `doz` ends at 31696 and `doy` starts at 31978, and no other
        /// entry here reaches into this range.
        /// </summary>
        internal static string dbc() {
            return b.ak.e.GetString(b.ak.h, 31762, 20);
        }
        /// <summary>
        /// Reads 31108 to 31134. With a two-byte encoding these 26 bytes would be 13 characters,
        /// but `e` decides the count.
        /// </summary>
        internal static string dbd() {
            return b.ak.e.GetString(b.ak.h, 31108, 26);
        }
        /// <summary>
        /// Ends at 30424 (30314 + 110). `dlo` ends at 30282 and `dpa` starts at 30622, so this
        /// range shares no bytes with either.
        /// </summary>
        internal static string dbe() {
            return b.ak.e.GetString(b.ak.h, 30314, 110);
        }
        /// <summary>
        /// Reads 27698 to 27726, starting 10 bytes after `dlr` ends at 27688.
        /// </summary>
        internal static string dbf() {
            return b.ak.e.GetString(b.ak.h, 27698, 28);
        }
        internal static string dbg() {
            return b.ak.e.GetString(b.ak.h, 27050, 154);
        }
        /// <summary>
        /// Starts at 23562, exactly where `fai` (23544 to 23562) ends, so the two decode
        /// back-to-back bytes and share none.
        /// </summary>
        internal static string dbh() {
            return b.ak.e.GetString(b.ak.h, 23562, 30);
        }
        /// <summary>
        /// Reads 22988 to 23012. `dqm` ends six bytes earlier at 22982, and `deo` starts at 23072.
        /// </summary>
        internal static string dbi() {
            return b.ak.e.GetString(b.ak.h, 22988, 24);
        }
        /// <summary>
        /// Starts at 22024, the byte where `dif` (22002 to 22024) stops, so the two are adjacent
        /// and do not overlap.
        /// </summary>
        internal static string dbj() {
            return b.ak.e.GetString(b.ak.h, 22024, 18);
        }
        /// <summary>
        /// Starts at 21554, right where `dig` (21532 to 21554) ends.
        /// </summary>
        internal static string dbk() {
            return b.ak.e.GetString(b.ak.h, 21554, 24);
        }
        /// <summary>
        /// Reads 39840 to 39862, after `dqo` ends at 39716.
        /// </summary>
        internal static string dbl() {
            return b.ak.e.GetString(b.ak.h, 39840, 22);
        }
        /// <summary>
        /// Ends at 35782 (35750 + 32), which is the start of `dcz`, so these two touch end to
        /// start.
        /// </summary>
        internal static string dbm() {
            return b.ak.e.GetString(b.ak.h, 35750, 32);
        }
        /// <summary>
        /// The longer `dcm` ends at 68504, where `deu` begins, so `deu` follows this group
        /// directly.
        /// </summary>
        internal static string dbn() {
            // `dbn` and `dcm` both start at byte 68458. `dbn` reads 42 bytes and `dcm` reads 46,
            // so `dbn` decodes a leading part of `dcm`'s bytes. Changing those bytes changes both
            // strings.
            return b.ak.e.GetString(b.ak.h, 68458, 42);
        }
        /// <summary>
        /// Ends at 47218, 18 bytes before `dpu` starts at 47236.
        /// </summary>
        internal static string dbo() {
            // `dbo` reads 4 bytes at 47214 and `dcb` reads 6 from the same place. With two-byte
            // units, `dbo` gives the first two characters of what `dcb` gives.
            return b.ak.e.GetString(b.ak.h, 47214, 4);
        }
        /// <summary>
        /// Reads 29154 to 29180, between the end of `dgk` at 28936 and the start of `ddf` at 29432.
        /// </summary>
        internal static string dbp() {
            return b.ak.e.GetString(b.ak.h, 29154, 26);
        }
        internal static string dbq() {
            // `dbq` (34 bytes) and `dcl` (38 bytes) share the start 66394. The first 34 bytes are
            // common to both entries.
            return b.ak.e.GetString(b.ak.h, 66394, 34);
        }
        internal static string dbr() {
            // This entry ends at byte 83296, which is exactly where `dnz` begins. `dgt` then
            // starts at 83344.
            return b.ak.e.GetString(b.ak.h, 83266, 30);
        }
        /// <summary>
        /// Ends at 64452 (64436 + 16), which is 94 bytes past the end of `don` at 64342.
        /// </summary>
        internal static string dbs() {
            return b.ak.e.GetString(b.ak.h, 64436, 16);
        }
        /// <summary>
        /// Reads 63544 to 63570. `dmt` begins 22 bytes later at 63592.
        /// </summary>
        internal static string dbt() {
            return b.ak.e.GetString(b.ak.h, 63544, 26);
        }
        /// <summary>
        /// Starts at 62798, exactly where `dju` (62742 to 62798) ends, and runs to 62928.
        /// </summary>
        internal static string dbu() {
            return b.ak.e.GetString(b.ak.h, 62798, 130);
        }
        /// <summary>
        /// Starts at 59956, where `dfz` (59780 to 59956) ends, and runs 142 bytes to 60098.
        /// </summary>
        internal static string dbv() {
            return b.ak.e.GetString(b.ak.h, 59956, 142);
        }
        /// <summary>
        /// Covers 56726 to 56842. `dfh` ends at 56592 and `djs` starts at 56918, so it shares bytes
        /// with neither of them.
        /// </summary>
        internal static string dbw() {
            return b.ak.e.GetString(b.ak.h, 56726, 116);
        }
        /// <summary>
        /// Starts at 55130, the end of `djg` (55084 to 55130), and reads on to 55270.
        /// </summary>
        internal static string dbx() {
            return b.ak.e.GetString(b.ak.h, 55130, 140);
        }
        /// <summary>
        /// Covers 52380 to 52454, just after `dfe` ends at 52374.
        /// </summary>
        internal static string dby() {
            return b.ak.e.GetString(b.ak.h, 52380, 74);
        }
        /// <summary>
        /// Covers 50710 to 50822. `dpv` ends at 50418 and `dfa` starts at 50996.
        /// </summary>
        internal static string dbz() {
            return b.ak.e.GetString(b.ak.h, 50710, 112);
        }
        /// <summary>
        /// Covers 48490 to 48582. `djh` ends at 48406 and `dpx` starts at 48620.
        /// </summary>
        internal static string dca() {
            return b.ak.e.GetString(b.ak.h, 48490, 92);
        }
        internal static string dcb() {
            // This is the same start as `dbo`, 2 bytes longer. Editing bytes 47214 to 47218
            // changes both entries.
            return b.ak.e.GetString(b.ak.h, 47214, 6);
        }
        /// <summary>
        /// Reads 47032 to 47138. It ends 76 bytes before 47214, the start that `dbo` and `dcb`
        /// share.
        /// </summary>
        internal static string dcc() {
            return b.ak.e.GetString(b.ak.h, 47032, 106);
        }
        /// <summary>
        /// Reads 62064 to 62172, starting 118 bytes after `dnl` ends at 61946.
        /// </summary>
        internal static string dcd() {
            return b.ak.e.GetString(b.ak.h, 62064, 108);
        }
        /// <summary>
        /// Ends at 43186 (43144 + 42). `ded` starts at 43446.
        /// </summary>
        internal static string dce() {
            return b.ak.e.GetString(b.ak.h, 43144, 42);
        }
        internal static string dcf() {
            return b.ak.e.GetString(b.ak.h, 42184, 42);
        }
        /// <summary>
        /// Reads 186 bytes, from 57504 to 57690. `dea` ends at 57482, 22 bytes before this range
        /// starts.
        /// </summary>
        internal static string dcg() {
            return b.ak.e.GetString(b.ak.h, 57504, 186);
        }
        /// <summary>
        /// Ends at 37810, exactly where `deh` starts, so the two ranges lie back to back.
        /// </summary>
        internal static string dch() {
            return b.ak.e.GetString(b.ak.h, 37772, 38);
        }
        /// <summary>
        /// Reads 36916 to 36930. `dei` begins 44 bytes later at 36974.
        /// </summary>
        internal static string dci() {
            return b.ak.e.GetString(b.ak.h, 36916, 14);
        }
        internal static string dcj() {
            return b.ak.e.GetString(b.ak.h, 36512, 18);
        }
        internal static string dck() {
            return b.ak.e.GetString(b.ak.h, 36102, 26);
        }
        internal static string dcl() {
            // This is four bytes longer than `dbq` at the same offset. Keep the two in step if the
            // block is rebuilt.
            return b.ak.e.GetString(b.ak.h, 66394, 38);
        }
        internal static string dcm() {
            // This is four bytes longer than `dbn` at 68458. A prefix is shared, so the layout of
            // that region affects both.
            return b.ak.e.GetString(b.ak.h, 68458, 46);
        }
        /// <summary>
        /// Ends at 68680, the first byte of `dof`, so these two are adjacent. At 4 bytes it is
        /// among the shortest reads here, after the two 2-byte entries.
        /// </summary>
        internal static string dcn() {
            return b.ak.e.GetString(b.ak.h, 68676, 4);
        }
        /// <summary>
        /// Reads 4 bytes, 69290 to 69294, between the end of `dka` at 69228 and the start of `dfw`
        /// at 69358.
        /// </summary>
        internal static string dco() {
            return b.ak.e.GetString(b.ak.h, 69290, 4);
        }
        /// <summary>
        /// Reads 4 bytes, 72312 to 72316. `dki` starts at 72426.
        /// </summary>
        internal static string dcp() {
            return b.ak.e.GetString(b.ak.h, 72312, 4);
        }
        /// <summary>
        /// Reads 69828 to 69836. `dft` ends at 69796 and `dgw` starts at 69922.
        /// </summary>
        internal static string dcq() {
            return b.ak.e.GetString(b.ak.h, 69828, 8);
        }
        internal static string dcr() {
            // `dcr` covers 69680 to 69686, and `dkw` covers 69682 to 69686. The two end on the
            // same byte, so `dkw` is the tail of `dcr`.
            return b.ak.e.GetString(b.ak.h, 69680, 6);
        }
        /// <summary>
        /// Reads 69614 to 69620, 60 bytes before `dcr` starts at 69680.
        /// </summary>
        internal static string dcs() {
            return b.ak.e.GetString(b.ak.h, 69614, 6);
        }
        /// <summary>
        /// Ends at 72026, where `dmp` starts, so the two decode consecutive bytes.
        /// </summary>
        internal static string dct() {
            return b.ak.e.GetString(b.ak.h, 72008, 18);
        }
        /// <summary>
        /// Reads 71594 to 71614. `ddv` ends before it at 71558, and `doe` starts at 71626.
        /// </summary>
        internal static string dcu() {
            return b.ak.e.GetString(b.ak.h, 71594, 20);
        }
        /// <summary>
        /// Reads 4 bytes from 71230. `djj` ends ten bytes earlier, at 71220.
        /// </summary>
        internal static string dcv() {
            return b.ak.e.GetString(b.ak.h, 71230, 4);
        }
        /// <summary>
        /// Ends at 70066, where `djz` begins. `djz` ends at 70118, where `dmq` begins. So three
        /// back-to-back entries cover 70052 to 70198.
        /// </summary>
        internal static string dcw() {
            return b.ak.e.GetString(b.ak.h, 70052, 14);
        }
        internal static string dcx() {
            // `dcx` covers 18866 to 18882, and `deq` covers 18858 to 18882. The two share their
            // last 16 bytes.
            return b.ak.e.GetString(b.ak.h, 18866, 16);
        }
        /// <summary>
        /// Reads 81606 to 81628. `dob` begins at 81716.
        /// </summary>
        internal static string dcy() {
            return b.ak.e.GetString(b.ak.h, 81606, 22);
        }
        /// <summary>
        /// Starts at 35782, where `dbm` ends, and runs 24 bytes to 35806.
        /// </summary>
        internal static string dcz() {
            return b.ak.e.GetString(b.ak.h, 35782, 24);
        }
        /// <summary>
        /// Reads 192 bytes, from 18206 to 18398. `dqz` ends at 18144 and `dpo` starts at 18664.
        /// </summary>
        internal static string dda() {
            return b.ak.e.GetString(b.ak.h, 18206, 192);
        }
        internal static string ddb() {
            // `ddb` spans 13972 to 14078, which takes in all of `ddj` (14070 to 14078). Its last 8
            // bytes are `ddj`'s text.
            return b.ak.e.GetString(b.ak.h, 13972, 106);
        }
        /// <summary>
        /// Ends at 11774 (11584 + 190), the first byte of `det`, so `det` follows directly.
        /// </summary>
        internal static string ddc() {
            return b.ak.e.GetString(b.ak.h, 11584, 190);
        }
        /// <summary>
        /// Reads 4790 to 4802, which lies inside `dod` (4774 to 4812). Those 12 bytes belong to
        /// both entries, so editing them changes both strings.
        /// </summary>
        internal static string ddd() {
            return b.ak.e.GetString(b.ak.h, 4790, 12);
        }
        /// <summary>
        /// Reads 70564 to 70594. `dkd` starts at 70708.
        /// </summary>
        internal static string dde() {
            return b.ak.e.GetString(b.ak.h, 70564, 30);
        }
        /// <summary>
        /// Reads 66 bytes, from 29432 to 29498, after `dbp` ends at 29180 and before `dja` starts
        /// at 29932.
        /// </summary>
        internal static string ddf() {
            return b.ak.e.GetString(b.ak.h, 29432, 66);
        }
        /// <summary>
        /// Reads 178 bytes, from 6324 to 6502. `dlz` ends at 6282 and `dhw` starts at 6708.
        /// </summary>
        internal static string ddg() {
            return b.ak.e.GetString(b.ak.h, 6324, 178);
        }
        /// <summary>
        /// Reads 2522 to 2588, starting six bytes after `dmb` ends at 2516.
        /// </summary>
        internal static string ddh() {
            return b.ak.e.GetString(b.ak.h, 2522, 66);
        }
        /// <summary>
        /// Ends at 10274, where `dhp` starts, so together the two cover 10242 to 10302 with no gap.
        /// </summary>
        internal static string ddi() {
            return b.ak.e.GetString(b.ak.h, 10242, 32);
        }
        internal static string ddj() {
            // This sits entirely inside `ddb`'s range and decodes the same bytes as `ddb`'s final
            // 8.
            return b.ak.e.GetString(b.ak.h, 14070, 8);
        }
        /// <summary>
        /// Reads 192 bytes, from 21640 to 21832, between the end of `dbk` at 21578 and the start of
        /// `dif` at 22002.
        /// </summary>
        internal static string ddk() {
            return b.ak.e.GetString(b.ak.h, 21640, 192);
        }
        /// <summary>
        /// Reads 96194 to 96300. `ddt` ends at 96110, before this range begins.
        /// </summary>
        internal static string ddl() {
            return b.ak.e.GetString(b.ak.h, 96194, 106);
        }
        /// <summary>
        /// Reads 148 bytes, from 93300 to 93448. `dqu` ends at 93250 and `dnu` starts at 93566.
        /// </summary>
        internal static string ddm() {
            return b.ak.e.GetString(b.ak.h, 93300, 148);
        }
        internal static string ddn() {
            return b.ak.e.GetString(b.ak.h, 11942, 56);
        }
        /// <summary>
        /// Reads 306 bytes, from 89188 to 89494, which makes it one of the longer reads here. `dhd`
        /// ends at 88868.
        /// </summary>
        internal static string ddo() {
            return b.ak.e.GetString(b.ak.h, 89188, 306);
        }
        /// <summary>
        /// Reads 82932 to 82978. `dkq` starts at 83102.
        /// </summary>
        internal static string ddp() {
            return b.ak.e.GetString(b.ak.h, 82932, 46);
        }
        /// <summary>
        /// Covers 82116 to 82218. `dob` ends at 82042 and `dpi` starts at 82328.
        /// </summary>
        internal static string ddq() {
            return b.ak.e.GetString(b.ak.h, 82116, 102);
        }
        /// <summary>
        /// Reads 79104 to 79154. `fak` starts at 79230.
        /// </summary>
        internal static string ddr() {
            return b.ak.e.GetString(b.ak.h, 79104, 50);
        }
        /// <summary>
        /// Reads 78366 to 78492, after `dqk` ends at 78270.
        /// </summary>
        internal static string dds() {
            return b.ak.e.GetString(b.ak.h, 78366, 126);
        }
        /// <summary>
        /// Reads 96062 to 96110. `ddl` starts at 96194.
        /// </summary>
        internal static string ddt() {
            return b.ak.e.GetString(b.ak.h, 96062, 48);
        }
        /// <summary>
        /// Reads 15092 to 15150, after `dov` ends at 15052.
        /// </summary>
        internal static string ddu() {
            return b.ak.e.GetString(b.ak.h, 15092, 58);
        }
        internal static string ddv() {
            return b.ak.e.GetString(b.ak.h, 71532, 26);
        }
        /// <summary>
        /// Reads 66 bytes, from 74158 to 74224. `dkm` starts at 74416.
        /// </summary>
        internal static string ddw() {
            return b.ak.e.GetString(b.ak.h, 74158, 66);
        }
        /// <summary>
        /// Reads 46880 to 46896, ending 136 bytes before `dcc` starts at 47032.
        /// </summary>
        internal static string ddx() {
            return b.ak.e.GetString(b.ak.h, 46880, 16);
        }
        internal static string ddy() {
            return b.ak.e.GetString(b.ak.h, 58628, 36);
        }
        /// <summary>
        /// Reads 46548 to 46570, starting six bytes after `dna` ends at 46542.
        /// </summary>
        internal static string ddz() {
            return b.ak.e.GetString(b.ak.h, 46548, 22);
        }
        internal static string dea() {
            return b.ak.e.GetString(b.ak.h, 57450, 32);
        }
        /// <summary>
        /// Covers 45910 to 46048. `dhh` starts at 46152.
        /// </summary>
        internal static string deb() {
            return b.ak.e.GetString(b.ak.h, 45910, 138);
        }
        /// <summary>
        /// These 4 bytes, 1662 to 1666, lie inside `dms` (1538 to 1668), so `dms` also contains
        /// this text and an edit there changes both.
        /// </summary>
        internal static string dec() {
            return b.ak.e.GetString(b.ak.h, 1662, 4);
        }
        internal static string ded() {
            return b.ak.e.GetString(b.ak.h, 43446, 98);
        }
        /// <summary>
        /// Reads 41748 to 41784, starting 32 bytes after `dpl` ends at 41716.
        /// </summary>
        internal static string dee() {
            return b.ak.e.GetString(b.ak.h, 41748, 36);
        }
        /// <summary>
        /// Ends at 80716, where `dmg` starts, so the two are adjacent.
        /// </summary>
        internal static string def() {
            return b.ak.e.GetString(b.ak.h, 80672, 44);
        }
        /// <summary>
        /// Ends at 40224, the start of `djm`, so together they cover 40110 to 40274 with no gap.
        /// </summary>
        internal static string deg() {
            return b.ak.e.GetString(b.ak.h, 40110, 114);
        }
        /// <summary>
        /// Starts at 37810, where `dch` ends, and runs to 37846.
        /// </summary>
        internal static string deh() {
            return b.ak.e.GetString(b.ak.h, 37810, 36);
        }
        internal static string dei() {
            return b.ak.e.GetString(b.ak.h, 36974, 48);
        }
        /// <summary>
        /// Bytes 1644 to 1652 also lie inside `dms` (1538 to 1668), as `dec` does a few bytes
        /// later.
        /// </summary>
        internal static string dej() {
            return b.ak.e.GetString(b.ak.h, 1644, 8);
        }
        internal static string dek() {
            return b.ak.e.GetString(b.ak.h, 35834, 84);
        }
        /// <summary>
        /// Reads 34388 to 34472. `dlk` starts six bytes later at 34478.
        /// </summary>
        internal static string del() {
            return b.ak.e.GetString(b.ak.h, 34388, 84);
        }
        /// <summary>
        /// Reads 370 bytes, from 32044 to 32414. Its end is the start of `dbb`, and `dbb` ends
        /// where `dgi` starts, so three entries form one unbroken run from 32044 to 32524.
        /// </summary>
        internal static string dem() {
            return b.ak.e.GetString(b.ak.h, 32044, 370);
        }
        /// <summary>
        /// Starts at 44806, where `dnb` (44776 to 44806) ends.
        /// </summary>
        internal static string den() {
            return b.ak.e.GetString(b.ak.h, 44806, 38);
        }
        internal static string deo() {
            return b.ak.e.GetString(b.ak.h, 23072, 130);
        }
        internal static string dep() {
            return b.ak.e.GetString(b.ak.h, 19996, 50);
        }
        /// <summary>
        /// Its start, 18858, is also where `dou` (18704 to 18858) ends.
        /// </summary>
        internal static string deq() {
            // This range (18858 to 18882) ends on the same byte as `dcx`. Moving either end would
            // split the text they share.
            return b.ak.e.GetString(b.ak.h, 18858, 24);
        }
        internal static string der() {
            return b.ak.e.GetString(b.ak.h, 61314, 32);
        }
        /// <summary>
        /// Reads 38128 to 38136. `djf` starts at 38216.
        /// </summary>
        internal static string des() {
            return b.ak.e.GetString(b.ak.h, 38128, 8);
        }
        /// <summary>
        /// Reads 11774 to 11782, directly after the last byte of `ddc`.
        /// </summary>
        internal static string det() {
            return b.ak.e.GetString(b.ak.h, 11774, 8);
        }
        /// <summary>
        /// Starts at 68504, the end of `dcm`'s range, and reads to 68514. `dmr` starts six bytes
        /// later at 68520.
        /// </summary>
        internal static string deu() {
            return b.ak.e.GetString(b.ak.h, 68504, 10);
        }
        internal static string dev() {
            return b.ak.e.GetString(b.ak.h, 47726, 12);
        }
        /// <summary>
        /// Reads 47634 to 47652. `dev` starts at 47726.
        /// </summary>
        internal static string dew() {
            return b.ak.e.GetString(b.ak.h, 47634, 18);
        }
        /// <summary>
        /// Starts at 51838, where `dqv` (51792 to 51838) ends.
        /// </summary>
        internal static string dex() {
            return b.ak.e.GetString(b.ak.h, 51838, 12);
        }
        /// <summary>
        /// Ends at 51560, the start of `dku`, so `dey` and `dku` lie back to back.
        /// </summary>
        internal static string dey() {
            return b.ak.e.GetString(b.ak.h, 51550, 10);
        }
        /// <summary>
        /// Bytes 37304 to 37314 lie inside `dng` (37252 to 37340), so `dng` returns this text as
        /// part of its own.
        /// </summary>
        internal static string dez() {
            return b.ak.e.GetString(b.ak.h, 37304, 10);
        }
        /// <summary>
        /// Ends at 51154, the first byte of `dkv`.
        /// </summary>
        internal static string dfa() {
            return b.ak.e.GetString(b.ak.h, 50996, 158);
        }
        /// <summary>
        /// Reads 882 to 904, in the low part of `h`.
        /// </summary>
        internal static string dfb() {
            return b.ak.e.GetString(b.ak.h, 882, 22);
        }
        internal static string dfc() {
            return b.ak.e.GetString(b.ak.h, 74886, 40);
        }
        internal static string dfd() {
            return b.ak.e.GetString(b.ak.h, 52966, 34);
        }
        internal static string dfe() {
            return b.ak.e.GetString(b.ak.h, 52350, 24);
        }
        /// <summary>
        /// Reads 306 bytes, from 65126 to 65432, the same length as `ddo`.
        /// </summary>
        internal static string dff() {
            return b.ak.e.GetString(b.ak.h, 65126, 306);
        }
        internal static string dfg() {
            return b.ak.e.GetString(b.ak.h, 79490, 106);
        }
        internal static string dfh() {
            return b.ak.e.GetString(b.ak.h, 56518, 74);
        }
        /// <summary>
        /// Starts at 67964, where `dkb` ends, and ends at 68114, where `dox` starts. So `dkb`,
        /// `dfi` and `dox` cover 67914 to 68198 with no gap.
        /// </summary>
        internal static string dfi() {
            return b.ak.e.GetString(b.ak.h, 67964, 150);
        }
        /// <summary>
        /// Reads 182 bytes, from 80076 to 80258. `dfm` ends at 80032.
        /// </summary>
        internal static string dfj() {
            return b.ak.e.GetString(b.ak.h, 80076, 182);
        }
        internal static string dfk() {
            return b.ak.e.GetString(b.ak.h, 62250, 14);
        }
        internal static string dfl() {
            return b.ak.e.GetString(b.ak.h, 80972, 22);
        }
        internal static string dfm() {
            return b.ak.e.GetString(b.ak.h, 79876, 156);
        }
        /// <summary>
        /// Starts at 3288, where `dns` ends, and ends at 3390, where `dql` and `dqq` start. `dmd`
        /// (3286 to 3292) straddles its first boundary.
        /// </summary>
        internal static string dfn() {
            return b.ak.e.GetString(b.ak.h, 3288, 102);
        }
        internal static string dfo() {
            return b.ak.e.GetString(b.ak.h, 74552, 160);
        }
        internal static string dfp() {
            return b.ak.e.GetString(b.ak.h, 16228, 28);
        }
        internal static string dfq() {
            return b.ak.e.GetString(b.ak.h, 70018, 12);
        }
        /// <summary>
        /// Lies wholly inside `dgk` (28736 to 28936), starting 18 bytes into it.
        /// </summary>
        internal static string dfr() {
            return b.ak.e.GetString(b.ak.h, 28754, 22);
        }
        internal static string dfs() {
            return b.ak.e.GetString(b.ak.h, 95444, 28);
        }
        internal static string dft() {
            return b.ak.e.GetString(b.ak.h, 69778, 18);
        }
        internal static string dfu() {
            return b.ak.e.GetString(b.ak.h, 94278, 20);
        }
        /// <summary>
        /// Starts at 93684, where `dnu` ends.
        /// </summary>
        internal static string dfv() {
            return b.ak.e.GetString(b.ak.h, 93684, 26);
        }
        /// <summary>
        /// Reads 156 bytes, from 69358 to 69514.
        /// </summary>
        internal static string dfw() {
            return b.ak.e.GetString(b.ak.h, 69358, 156);
        }
        /// <summary>
        /// Reads 190 bytes, from 65842 to 66032. `dbq` and `dcl` start at 66394.
        /// </summary>
        internal static string dfx() {
            return b.ak.e.GetString(b.ak.h, 65842, 190);
        }
        /// <summary>
        /// Ends at 61670, where `dnl` begins.
        /// </summary>
        internal static string dfy() {
            return b.ak.e.GetString(b.ak.h, 61590, 80);
        }
        /// <summary>
        /// Ends at 59956, the start of `dbv`.
        /// </summary>
        internal static string dfz() {
            return b.ak.e.GetString(b.ak.h, 59780, 176);
        }
        /// <summary>
        /// Reads 53192 to 53288. `dgj` starts at 53324.
        /// </summary>
        internal static string dga() {
            return b.ak.e.GetString(b.ak.h, 53192, 96);
        }
        internal static string dgb() {
            return b.ak.e.GetString(b.ak.h, 51330, 78);
        }
        /// <summary>
        /// Reads 218 bytes, from 49462 to 49680.
        /// </summary>
        internal static string dgc() {
            return b.ak.e.GetString(b.ak.h, 49462, 218);
        }
        internal static string dgd() {
            return b.ak.e.GetString(b.ak.h, 45480, 92);
        }
        internal static string dge() {
            return b.ak.e.GetString(b.ak.h, 66820, 76);
        }
        /// <summary>
        /// Reads 214 bytes, from 42656 to 42870.
        /// </summary>
        internal static string dgf() {
            return b.ak.e.GetString(b.ak.h, 42656, 214);
        }
        /// <summary>
        /// Reads 252 bytes, from 38446 to 38698. `djn` starts at 39290.
        /// </summary>
        internal static string dgg() {
            return b.ak.e.GetString(b.ak.h, 38446, 252);
        }
        internal static string dgh() {
            return b.ak.e.GetString(b.ak.h, 33646, 48);
        }
        /// <summary>
        /// Begins at 32448, the end of `dbb`, and runs to 32524. `doo` starts at 32546.
        /// </summary>
        internal static string dgi() {
            return b.ak.e.GetString(b.ak.h, 32448, 76);
        }
        internal static string dgj() {
            return b.ak.e.GetString(b.ak.h, 53324, 76);
        }
        internal static string dgk() {
            // This 200-byte range takes in the bytes of `dfr` and `dhk` at 28754. An edit there
            // shows up in all three.
            return b.ak.e.GetString(b.ak.h, 28736, 200);
        }
        internal static string dgl() {
            return b.ak.e.GetString(b.ak.h, 24332, 76);
        }
        internal static string dgm() {
            return b.ak.e.GetString(b.ak.h, 22136, 66);
        }
        internal static string dgn() {
            return b.ak.e.GetString(b.ak.h, 20646, 190);
        }
        internal static string dgo() {
            // At 886 bytes this is the longest entry here, spanning 16080 to 16966. It starts
            // exactly where `dlw` ends, and it contains `dfp` (16228 to 16256).
            return b.ak.e.GetString(b.ak.h, 16080, 886);
        }
        /// <summary>
        /// Reads 96974 to 97050.
        /// </summary>
        internal static string dgp() {
            return b.ak.e.GetString(b.ak.h, 96974, 76);
        }
        /// <summary>
        /// Ends at 37252, where `dng` starts.
        /// </summary>
        internal static string dgq() {
            return b.ak.e.GetString(b.ak.h, 37238, 14);
        }
        /// <summary>
        /// Reads 484 bytes, from 94766 to 95250, the same length as `dgt`. With `dgo`, these are
        /// the three longest reads here.
        /// </summary>
        internal static string dgr() {
            return b.ak.e.GetString(b.ak.h, 94766, 484);
        }
        internal static string dgs() {
            return b.ak.e.GetString(b.ak.h, 84762, 66);
        }
        /// <summary>
        /// Reads 484 bytes, from 83344 to 83828. `dko` starts at 84082.
        /// </summary>
        internal static string dgt() {
            return b.ak.e.GetString(b.ak.h, 83344, 484);
        }
        internal static string dgu() {
            return b.ak.e.GetString(b.ak.h, 73766, 110);
        }
        internal static string dgv() {
            return b.ak.e.GetString(b.ak.h, 71790, 72);
        }
        /// <summary>
        /// Reads 69922 to 69982. `dfq` starts at 70018.
        /// </summary>
        internal static string dgw() {
            return b.ak.e.GetString(b.ak.h, 69922, 60);
        }
        /// <summary>
        /// Reads 176 bytes, from 86380 to 86556. `dqr` ends at 86316.
        /// </summary>
        internal static string dgx() {
            return b.ak.e.GetString(b.ak.h, 86380, 176);
        }
        internal static string dgy() {
            return b.ak.e.GetString(b.ak.h, 34272, 18);
        }
        /// <summary>
        /// Reads 11066 to 11168, starting ten bytes after `dkk` ends at 11056.
        /// </summary>
        internal static string fah() {
            return b.ak.e.GetString(b.ak.h, 11066, 102);
        }
        /// <summary>
        /// Starts at 21194, where `dpt` ends.
        /// </summary>
        internal static string dgz() {
            return b.ak.e.GetString(b.ak.h, 21194, 76);
        }
        internal static string dha() {
            return b.ak.e.GetString(b.ak.h, 91676, 50);
        }
        internal static string dhb() {
            return b.ak.e.GetString(b.ak.h, 90644, 26);
        }
        /// <summary>
        /// Starts at 90306, the end of `dnw` (90100 to 90306).
        /// </summary>
        internal static string dhc() {
            return b.ak.e.GetString(b.ak.h, 90306, 36);
        }
        internal static string dhd() {
            return b.ak.e.GetString(b.ak.h, 88790, 78);
        }
        /// <summary>
        /// Its end, 3082, is where `dns` starts.
        /// </summary>
        internal static string dhe() {
            // `dhe` (24 bytes) and `dhn` (14 bytes) both start at 3058. The shorter one is a
            // prefix of the longer.
            return b.ak.e.GetString(b.ak.h, 3058, 24);
        }
        internal static string dhf() {
            // `dhf` covers 2690 to 2784, and `dhl` (2694 to 2702) lies inside it. A start inside
            // another entry only decodes as intended if it falls on a character boundary of `e`.
            return b.ak.e.GetString(b.ak.h, 2690, 94);
        }
        /// <summary>
        /// Starts at 716, where `dlm` (680 to 716) ends.
        /// </summary>
        internal static string dhg() {
            return b.ak.e.GetString(b.ak.h, 716, 36);
        }
        internal static string dhh() {
            return b.ak.e.GetString(b.ak.h, 46152, 20);
        }
        /// <summary>
        /// Reads 98982 to 99062, the highest end of any entry in this class, so this call needs `h`
        /// to hold at least 99,062 bytes.
        /// </summary>
        internal static string dhi() {
            return b.ak.e.GetString(b.ak.h, 98982, 80);
        }
        internal static string dhj() {
            // `dhj` (24 bytes) and `dhx` (42 bytes) share the start 5884. `dhj` is the leading
            // part of `dhx`.
            return b.ak.e.GetString(b.ak.h, 5884, 24);
        }
        internal static string dhk() {
            // These are the first 10 of the 22 bytes `dfr` reads at 28754.
            return b.ak.e.GetString(b.ak.h, 28754, 10);
        }
        internal static string dhl() {
            // This starts 4 bytes into `dhf`'s range and reads 8 bytes. It reuses text that `dhf`
            // also returns.
            return b.ak.e.GetString(b.ak.h, 2694, 8);
        }
        internal static string dhm() {
            return b.ak.e.GetString(b.ak.h, 21448, 10);
        }
        internal static string dhn() {
            // These are the first 14 of the bytes `dhe` reads at 3058.
            return b.ak.e.GetString(b.ak.h, 3058, 14);
        }
        internal static string dho() {
            return b.ak.e.GetString(b.ak.h, 11458, 76);
        }
        internal static string dhp() {
            return b.ak.e.GetString(b.ak.h, 10274, 28);
        }
        internal static string dhq() {
            return b.ak.e.GetString(b.ak.h, 9610, 36);
        }
        /// <summary>
        /// Ends at 8990, the first byte of `dlv`.
        /// </summary>
        internal static string dhr() {
            return b.ak.e.GetString(b.ak.h, 8972, 18);
        }
        internal static string dhs() {
            return b.ak.e.GetString(b.ak.h, 40574, 26);
        }
        internal static string dht() {
            return b.ak.e.GetString(b.ak.h, 8586, 22);
        }
        internal static string dhu() {
            return b.ak.e.GetString(b.ak.h, 7914, 24);
        }
        internal static string dhv() {
            return b.ak.e.GetString(b.ak.h, 7502, 30);
        }
        /// <summary>
        /// Ends at 6728, where `dne` starts.
        /// </summary>
        internal static string dhw() {
            return b.ak.e.GetString(b.ak.h, 6708, 20);
        }
        internal static string dhx() {
            // This shares its start with `dhj` and runs 18 bytes further.
            return b.ak.e.GetString(b.ak.h, 5884, 42);
        }
        internal static string dhy() {
            return b.ak.e.GetString(b.ak.h, 33436, 70);
        }
        internal static string dhz() {
            return b.ak.e.GetString(b.ak.h, 3778, 14);
        }
        internal static string dia() {
            // `dia` (14 bytes) and `dib` (24 bytes) share the offset 12904.
            return b.ak.e.GetString(b.ak.h, 12904, 14);
        }
        /// <summary>
        /// Reads ten bytes more than `dia` from the same start, ending at 12928.
        /// </summary>
        internal static string dib() {
            return b.ak.e.GetString(b.ak.h, 12904, 24);
        }
        internal static string dic() {
            return b.ak.e.GetString(b.ak.h, 13480, 18);
        }
        internal static string did() {
            return b.ak.e.GetString(b.ak.h, 8890, 8);
        }
        /// <summary>
        /// Ends at 23562, where `dbh` begins.
        /// </summary>
        internal static string fai() {
            return b.ak.e.GetString(b.ak.h, 23544, 18);
        }
        internal static string die() {
            return b.ak.e.GetString(b.ak.h, 23318, 34);
        }
        internal static string dif() {
            return b.ak.e.GetString(b.ak.h, 22002, 22);
        }
        internal static string dig() {
            return b.ak.e.GetString(b.ak.h, 21532, 22);
        }
        internal static string dih() {
            // `dih` covers 12564 to 12584, and `dii` covers 12570 to 12584. Both end on the same
            // byte, so `dii` is the tail of `dih`.
            return b.ak.e.GetString(b.ak.h, 12564, 20);
        }
        internal static string dii() {
            return b.ak.e.GetString(b.ak.h, 12570, 14);
        }
        internal static string dij() {
            return b.ak.e.GetString(b.ak.h, 21042, 36);
        }
        internal static string dik() {
            // `dik` (14324 to 14358) ends on the same byte as `div` (14312 to 14358). It is the
            // last 34 of `div`'s 46 bytes.
            return b.ak.e.GetString(b.ak.h, 14324, 34);
        }
        internal static string dil() {
            return b.ak.e.GetString(b.ak.h, 46618, 22);
        }
        internal static string dim() {
            return b.ak.e.GetString(b.ak.h, 19024, 28);
        }
        internal static string din() {
            return b.ak.e.GetString(b.ak.h, 42444, 32);
        }
        /// <summary>
        /// Starts at 45410, where `dji` ends, so `dji` and `dio` cover 45362 to 45444 with no gap.
        /// </summary>
        internal static string dio() {
            return b.ak.e.GetString(b.ak.h, 45410, 34);
        }
        internal static string dip() {
            return b.ak.e.GetString(b.ak.h, 17810, 30);
        }
        internal static string diq() {
            return b.ak.e.GetString(b.ak.h, 17082, 28);
        }
        internal static string dir() {
            return b.ak.e.GetString(b.ak.h, 60598, 32);
        }
        internal static string dis() {
            return b.ak.e.GetString(b.ak.h, 15602, 28);
        }
        internal static string dit() {
            return b.ak.e.GetString(b.ak.h, 15222, 30);
        }
        internal static string diu() {
            return b.ak.e.GetString(b.ak.h, 14640, 24);
        }
        internal static string div() {
            // This contains `dik`'s whole range. The two share their final 34 bytes.
            return b.ak.e.GetString(b.ak.h, 14312, 46);
        }
        internal static string diw() {
            return b.ak.e.GetString(b.ak.h, 60684, 52);
        }
        internal static string dix() {
            return b.ak.e.GetString(b.ak.h, 34600, 32);
        }
        internal static string diy() {
            return b.ak.e.GetString(b.ak.h, 33796, 66);
        }
        internal static string diz() {
            return b.ak.e.GetString(b.ak.h, 56992, 78);
        }
        /// <summary>
        /// Reads 236 bytes, from 29932 to 30168.
        /// </summary>
        internal static string dja() {
            return b.ak.e.GetString(b.ak.h, 29932, 236);
        }
        /// <summary>
        /// Ends at 25056, where `faj` begins.
        /// </summary>
        internal static string djb() {
            return b.ak.e.GetString(b.ak.h, 25012, 44);
        }
        internal static string djc() {
            return b.ak.e.GetString(b.ak.h, 36300, 18);
        }
        /// <summary>
        /// It lies inside `dkr` (242 to 270).
        /// </summary>
        internal static string djd() {
            // This is one of the two 2-byte entries (the other is `djt`). With a two-byte encoding
            // each would give a single character.
            return b.ak.e.GetString(b.ak.h, 256, 2);
        }
        internal static string dje() {
            return b.ak.e.GetString(b.ak.h, 36696, 8);
        }
        internal static string djf() {
            return b.ak.e.GetString(b.ak.h, 38216, 70);
        }
        /// <summary>
        /// Ends at 55130, where `dbx` begins.
        /// </summary>
        internal static string djg() {
            return b.ak.e.GetString(b.ak.h, 55084, 46);
        }
        internal static string djh() {
            return b.ak.e.GetString(b.ak.h, 48346, 60);
        }
        internal static string dji() {
            // `dji` (48 bytes) and `djp` (32 bytes) both start at 45362, so `djp` is a prefix of
            // `dji`.
            return b.ak.e.GetString(b.ak.h, 45362, 48);
        }
        internal static string djj() {
            return b.ak.e.GetString(b.ak.h, 71180, 40);
        }
        internal static string djk() {
            return b.ak.e.GetString(b.ak.h, 67430, 48);
        }
        internal static string djl() {
            // `djl` (40 bytes) and `djq` (32 bytes) share the start 41222.
            return b.ak.e.GetString(b.ak.h, 41222, 40);
        }
        internal static string djm() {
            return b.ak.e.GetString(b.ak.h, 40224, 50);
        }
        internal static string djn() {
            // `djn` (42 bytes) and `djr` (34 bytes) share the start 39290.
            return b.ak.e.GetString(b.ak.h, 39290, 42);
        }
        internal static string djo() {
            return b.ak.e.GetString(b.ak.h, 54340, 72);
        }
        internal static string djp() {
            // These are the first 32 bytes of `dji`'s range.
            return b.ak.e.GetString(b.ak.h, 45362, 32);
        }
        internal static string djq() {
            // These are the first 32 bytes of `djl`'s range.
            return b.ak.e.GetString(b.ak.h, 41222, 32);
        }
        internal static string djr() {
            // These are the first 34 bytes of `djn`'s range.
            return b.ak.e.GetString(b.ak.h, 39290, 34);
        }
        /// <summary>
        /// Ends at 56992, where `diz` begins.
        /// </summary>
        internal static string djs() {
            return b.ak.e.GetString(b.ak.h, 56918, 74);
        }
        internal static string djt() {
            // This reads only 2 bytes, at 68.
            return b.ak.e.GetString(b.ak.h, 68, 2);
        }
        /// <summary>
        /// Ends at 62798, where `dbu` begins.
        /// </summary>
        internal static string dju() {
            return b.ak.e.GetString(b.ak.h, 62742, 56);
        }
        internal static string djv() {
            return b.ak.e.GetString(b.ak.h, 47382, 4);
        }
        internal static string djw() {
            return b.ak.e.GetString(b.ak.h, 61448, 36);
        }
        internal static string djx() {
            return b.ak.e.GetString(b.ak.h, 66514, 140);
        }
        internal static string djy() {
            return b.ak.e.GetString(b.ak.h, 7880, 28);
        }
        /// <summary>
        /// Covers 70066 to 70118 and sits between `dcw` and `dmq`, all three back to back.
        /// </summary>
        internal static string djz() {
            return b.ak.e.GetString(b.ak.h, 70066, 52);
        }
        internal static string dka() {
            return b.ak.e.GetString(b.ak.h, 69180, 48);
        }
        /// <summary>
        /// Ends at 67964, where `dfi` begins.
        /// </summary>
        internal static string dkb() {
            return b.ak.e.GetString(b.ak.h, 67914, 50);
        }
        internal static string dkc() {
            return b.ak.e.GetString(b.ak.h, 75588, 28);
        }
        internal static string dkd() {
            return b.ak.e.GetString(b.ak.h, 70708, 18);
        }
        internal static string dke() {
            return b.ak.e.GetString(b.ak.h, 75108, 42);
        }
        internal static string dkf() {
            return b.ak.e.GetString(b.ak.h, 4040, 34);
        }
        internal static string dkg() {
            return b.ak.e.GetString(b.ak.h, 73400, 32);
        }
        internal static string dkh() {
            return b.ak.e.GetString(b.ak.h, 72714, 32);
        }
        internal static string dki() {
            return b.ak.e.GetString(b.ak.h, 72426, 32);
        }
        /// <summary>
        /// Begins at 71754, where `doe` ends, and ends at 71790, where `dgv` begins.
        /// </summary>
        internal static string dkj() {
            return b.ak.e.GetString(b.ak.h, 71754, 36);
        }
        internal static string dkk() {
            return b.ak.e.GetString(b.ak.h, 11038, 18);
        }
        internal static string dkl() {
            return b.ak.e.GetString(b.ak.h, 79464, 20);
        }
        internal static string dkm() {
            return b.ak.e.GetString(b.ak.h, 74416, 20);
        }
        internal static string dkn() {
            return b.ak.e.GetString(b.ak.h, 62698, 28);
        }
        /// <summary>
        /// Ends at 84096, where `dqt` begins.
        /// </summary>
        internal static string dko() {
            return b.ak.e.GetString(b.ak.h, 84082, 14);
        }
        internal static string dkp() {
            return b.ak.e.GetString(b.ak.h, 14108, 20);
        }
        internal static string dkq() {
            return b.ak.e.GetString(b.ak.h, 83102, 20);
        }
        /// <summary>
        /// Covers 242 to 270, so it contains `djd` (256 to 258), 14 bytes in.
        /// </summary>
        internal static string dkr() {
            return b.ak.e.GetString(b.ak.h, 242, 28);
        }
        internal static string dks() {
            return b.ak.e.GetString(b.ak.h, 84964, 28);
        }
        internal static string dkt() {
            return b.ak.e.GetString(b.ak.h, 84532, 22);
        }
        internal static string dku() {
            return b.ak.e.GetString(b.ak.h, 51560, 68);
        }
        internal static string dkv() {
            return b.ak.e.GetString(b.ak.h, 51154, 52);
        }
        internal static string dkw() {
            // This lies inside `dcr`'s range and ends with it, at byte 69686.
            return b.ak.e.GetString(b.ak.h, 69682, 4);
        }
        /// <summary>
        /// Bytes 3114 to 3126 lie inside `dns` (3082 to 3288).
        /// </summary>
        internal static string dkx() {
            return b.ak.e.GetString(b.ak.h, 3114, 12);
        }
        internal static string dky() {
            return b.ak.e.GetString(b.ak.h, 47444, 26);
        }
        internal static string dkz() {
            return b.ak.e.GetString(b.ak.h, 17554, 42);
        }
        internal static string dla() {
            return b.ak.e.GetString(b.ak.h, 85650, 54);
        }
        /// <summary>
        /// Bytes 2380 to 2390 lie inside `dmb` (2178 to 2516), so the text of `dmb` includes this
        /// one.
        /// </summary>
        internal static string dlb() {
            return b.ak.e.GetString(b.ak.h, 2380, 10);
        }
        internal static string dlc() {
            return b.ak.e.GetString(b.ak.h, 25350, 24);
        }
        internal static string dld() {
            return b.ak.e.GetString(b.ak.h, 1972, 24);
        }
        internal static string dle() {
            return b.ak.e.GetString(b.ak.h, 92608, 34);
        }
        internal static string dlf() {
            return b.ak.e.GetString(b.ak.h, 91760, 22);
        }
        internal static string dlg() {
            return b.ak.e.GetString(b.ak.h, 5000, 18);
        }
        internal static string dlh() {
            return b.ak.e.GetString(b.ak.h, 4536, 12);
        }
        internal static string dli() {
            return b.ak.e.GetString(b.ak.h, 4074, 20);
        }
        internal static string dlj() {
            return b.ak.e.GetString(b.ak.h, 3604, 28);
        }
        internal static string dlk() {
            return b.ak.e.GetString(b.ak.h, 34478, 36);
        }
        /// <summary>
        /// Ends at 1538, the first byte of `dms`.
        /// </summary>
        internal static string dll() {
            return b.ak.e.GetString(b.ak.h, 1498, 40);
        }
        /// <summary>
        /// Ends at 716, where `dhg` starts.
        /// </summary>
        internal static string dlm() {
            return b.ak.e.GetString(b.ak.h, 680, 36);
        }
        /// <summary>
        /// Starts at byte 0, the lowest offset used here.
        /// </summary>
        internal static string dln() {
            return b.ak.e.GetString(b.ak.h, 0, 24);
        }
        internal static string dlo() {
            return b.ak.e.GetString(b.ak.h, 30240, 42);
        }
        internal static string dlp() {
            return b.ak.e.GetString(b.ak.h, 97624, 22);
        }
        internal static string dlq() {
            return b.ak.e.GetString(b.ak.h, 96888, 40);
        }
        internal static string dlr() {
            return b.ak.e.GetString(b.ak.h, 27668, 20);
        }
        internal static string dls() {
            return b.ak.e.GetString(b.ak.h, 95890, 16);
        }
        internal static string dlt() {
            return b.ak.e.GetString(b.ak.h, 95322, 28);
        }
        internal static string dlu() {
            return b.ak.e.GetString(b.ak.h, 26136, 24);
        }
        internal static string dlv() {
            return b.ak.e.GetString(b.ak.h, 8990, 98);
        }
        internal static string dlw() {
            // This ends at 16080, exactly where `dgo` begins. The two ranges touch but do not
            // overlap.
            return b.ak.e.GetString(b.ak.h, 15770, 310);
        }
        internal static string dlx() {
            return b.ak.e.GetString(b.ak.h, 9980, 48);
        }
        internal static string dly() {
            return b.ak.e.GetString(b.ak.h, 9250, 124);
        }
        internal static string dlz() {
            return b.ak.e.GetString(b.ak.h, 6124, 158);
        }
        internal static string dma() {
            return b.ak.e.GetString(b.ak.h, 2832, 18);
        }
        /// <summary>
        /// Reads 338 bytes, from 2178 to 2516, which takes in `dlb` at 2380.
        /// </summary>
        internal static string dmb() {
            return b.ak.e.GetString(b.ak.h, 2178, 338);
        }
        internal static string dmc() {
            return b.ak.e.GetString(b.ak.h, 93736, 148);
        }
        /// <summary>
        /// Covers 3286 to 3292. Its first two bytes are the last two of `dns`, which ends at 3288,
        /// and its last four are the first four of `dfn`, which starts there. An edit near 3288 to
        /// either neighbour changes this text too.
        /// </summary>
        internal static string dmd() {
            return b.ak.e.GetString(b.ak.h, 3286, 6);
        }
        internal static string dme() {
            return b.ak.e.GetString(b.ak.h, 90842, 144);
        }
        internal static string dmf() {
            return b.ak.e.GetString(b.ak.h, 87044, 322);
        }
        internal static string dmg() {
            return b.ak.e.GetString(b.ak.h, 80716, 154);
        }
        internal static string dmh() {
            // This range (31664 to 31676) lies inside `doz` (31662 to 31696).
            return b.ak.e.GetString(b.ak.h, 31664, 12);
        }
        internal static string dmi() {
            return b.ak.e.GetString(b.ak.h, 49156, 24);
        }
        internal static string dmj() {
            // Three entries start at 34184: `dmj` reads 30 bytes, `dnf` 32 and `dnj` 40. Each
            // shorter one is a prefix of the next.
            return b.ak.e.GetString(b.ak.h, 34184, 30);
        }
        internal static string dmk() {
            return b.ak.e.GetString(b.ak.h, 76104, 68);
        }
        internal static string dml() {
            return b.ak.e.GetString(b.ak.h, 75300, 14);
        }
        internal static string dmm() {
            return b.ak.e.GetString(b.ak.h, 75014, 76);
        }
        internal static string dmn() {
            return b.ak.e.GetString(b.ak.h, 73300, 12);
        }
        internal static string dmo() {
            return b.ak.e.GetString(b.ak.h, 73052, 68);
        }
        internal static string dmp() {
            return b.ak.e.GetString(b.ak.h, 72026, 70);
        }
        internal static string dmq() {
            return b.ak.e.GetString(b.ak.h, 70118, 80);
        }
        /// <summary>
        /// Starts at 68520, six bytes after `deu` ends.
        /// </summary>
        internal static string dmr() {
            return b.ak.e.GetString(b.ak.h, 68520, 126);
        }
        /// <summary>
        /// Reads 130 bytes, from 1538 to 1668, starting where `dll` ends. Both `dej` (at 1644) and
        /// `dec` (at 1662) fall inside it.
        /// </summary>
        internal static string dms() {
            return b.ak.e.GetString(b.ak.h, 1538, 130);
        }
        internal static string dmt() {
            return b.ak.e.GetString(b.ak.h, 63592, 166);
        }
        internal static string dmu() {
            return b.ak.e.GetString(b.ak.h, 59480, 124);
        }
        internal static string dmv() {
            return b.ak.e.GetString(b.ak.h, 28080, 148);
        }
        internal static string dmw() {
            return b.ak.e.GetString(b.ak.h, 54830, 140);
        }
        internal static string dmx() {
            return b.ak.e.GetString(b.ak.h, 51952, 98);
        }
        internal static string dmy() {
            return b.ak.e.GetString(b.ak.h, 49932, 98);
        }
        internal static string dmz() {
            return b.ak.e.GetString(b.ak.h, 48134, 94);
        }
        internal static string dna() {
            return b.ak.e.GetString(b.ak.h, 46448, 94);
        }
        internal static string dnb() {
            return b.ak.e.GetString(b.ak.h, 44776, 30);
        }
        /// <summary>
        /// Ends at 44806, where `den` begins.
        /// </summary>
        internal static string dnc() {
            return b.ak.e.GetString(b.ak.h, 44272, 118);
        }
        internal static string dnd() {
            return b.ak.e.GetString(b.ak.h, 41954, 98);
        }
        internal static string dne() {
            return b.ak.e.GetString(b.ak.h, 6728, 114);
        }
        internal static string dnf() {
            // This is the middle of the three entries at 34184, two bytes longer than `dmj`.
            return b.ak.e.GetString(b.ak.h, 34184, 32);
        }
        /// <summary>
        /// Starts at 37252, where `dgq` ends, and contains `dez` (37304 to 37314).
        /// </summary>
        internal static string dng() {
            return b.ak.e.GetString(b.ak.h, 37252, 88);
        }
        internal static string dnh() {
            return b.ak.e.GetString(b.ak.h, 35338, 42);
        }
        internal static string dni() {
            // `dni` (28 bytes) and `doa` (26 bytes) share the start 34788.
            return b.ak.e.GetString(b.ak.h, 34788, 28);
        }
        internal static string dnj() {
            // This is the longest of the three entries at 34184. The first 30 and 32 bytes are
            // also `dmj`'s and `dnf`'s text.
            return b.ak.e.GetString(b.ak.h, 34184, 40);
        }
        internal static string dnk() {
            return b.ak.e.GetString(b.ak.h, 33162, 122);
        }
        /// <summary>
        /// Reads 276 bytes, from 61670, where `dfy` ends, to 61946.
        /// </summary>
        internal static string dnl() {
            return b.ak.e.GetString(b.ak.h, 61670, 276);
        }
        internal static string dnm() {
            return b.ak.e.GetString(b.ak.h, 23930, 288);
        }
        internal static string dnn() {
            return b.ak.e.GetString(b.ak.h, 82360, 146);
        }
        internal static string dno() {
            return b.ak.e.GetString(b.ak.h, 14144, 102);
        }
        internal static string dnp() {
            return b.ak.e.GetString(b.ak.h, 12490, 70);
        }
        internal static string dnq() {
            return b.ak.e.GetString(b.ak.h, 10626, 122);
        }
        internal static string dnr() {
            return b.ak.e.GetString(b.ak.h, 8180, 220);
        }
        /// <summary>
        /// Reads 206 bytes, from 3082 to 3288. `dhe` bounds it on the left and `dfn` on the right,
        /// and it contains `dkx`.
        /// </summary>
        internal static string dns() {
            return b.ak.e.GetString(b.ak.h, 3082, 206);
        }
        /// <summary>
        /// Ends at 98244. `dqf` and `dhi` read further into `h`, so this is not the highest range.
        /// </summary>
        internal static string dnt() {
            return b.ak.e.GetString(b.ak.h, 98066, 178);
        }
        /// <summary>
        /// Ends at 93684, where `dfv` begins.
        /// </summary>
        internal static string dnu() {
            return b.ak.e.GetString(b.ak.h, 93566, 118);
        }
        internal static string dnv() {
            return b.ak.e.GetString(b.ak.h, 91528, 76);
        }
        /// <summary>
        /// Ends at 90306, where `dhc` begins.
        /// </summary>
        internal static string dnw() {
            return b.ak.e.GetString(b.ak.h, 90100, 206);
        }
        /// <summary>
        /// Ends at 85184, where `dqs` begins.
        /// </summary>
        internal static string dnx() {
            return b.ak.e.GetString(b.ak.h, 85130, 54);
        }
        internal static string dny() {
            return b.ak.e.GetString(b.ak.h, 84284, 52);
        }
        /// <summary>
        /// Reads 83296 to 83338, ending six bytes before `dgt` starts.
        /// </summary>
        internal static string dnz() {
            return b.ak.e.GetString(b.ak.h, 83296, 42);
        }
        internal static string doa() {
            // These are the first 26 of `dni`'s 28 bytes.
            return b.ak.e.GetString(b.ak.h, 34788, 26);
        }
        internal static string dob() {
            return b.ak.e.GetString(b.ak.h, 81716, 326);
        }
        internal static string doc() {
            return b.ak.e.GetString(b.ak.h, 75338, 158);
        }
        /// <summary>
        /// Covers 4774 to 4812 and contains `ddd` (4790 to 4802).
        /// </summary>
        internal static string dod() {
            return b.ak.e.GetString(b.ak.h, 4774, 38);
        }
        /// <summary>
        /// Ends at 71754, where `dkj` begins.
        /// </summary>
        internal static string doe() {
            return b.ak.e.GetString(b.ak.h, 71626, 128);
        }
        /// <summary>
        /// Starts at 68680, where `dcn` ends, and runs 274 bytes to 68954.
        /// </summary>
        internal static string dof() {
            return b.ak.e.GetString(b.ak.h, 68680, 274);
        }
        internal static string dog() {
            return b.ak.e.GetString(b.ak.h, 63124, 286);
        }
        internal static string doh() {
            return b.ak.e.GetString(b.ak.h, 87472, 204);
        }
        internal static string doi() {
            return b.ak.e.GetString(b.ak.h, 53550, 70);
        }
        internal static string doj() {
            return b.ak.e.GetString(b.ak.h, 52124, 212);
        }
        internal static string dok() {
            return b.ak.e.GetString(b.ak.h, 47892, 224);
        }
        internal static string dol() {
            return b.ak.e.GetString(b.ak.h, 44104, 110);
        }
        /// <summary>
        /// Reads 324 bytes, from 70732 to 71056.
        /// </summary>
        internal static string dom() {
            return b.ak.e.GetString(b.ak.h, 70732, 324);
        }
        internal static string don() {
            return b.ak.e.GetString(b.ak.h, 64186, 156);
        }
        internal static string doo() {
            return b.ak.e.GetString(b.ak.h, 32546, 12);
        }
        internal static string dop() {
            return b.ak.e.GetString(b.ak.h, 60388, 198);
        }
        internal static string doq() {
            return b.ak.e.GetString(b.ak.h, 27468, 60);
        }
        internal static string dor() {
            return b.ak.e.GetString(b.ak.h, 26128, 8);
        }
        internal static string dos() {
            return b.ak.e.GetString(b.ak.h, 25900, 140);
        }
        internal static string dot() {
            return b.ak.e.GetString(b.ak.h, 22642, 170);
        }
        /// <summary>
        /// Ends at 18858, where `deq` starts, so the ranges of `dou`, `deq` and `dcx` run on
        /// without a gap to 18882.
        /// </summary>
        internal static string dou() {
            return b.ak.e.GetString(b.ak.h, 18704, 154);
        }
        internal static string dov() {
            return b.ak.e.GetString(b.ak.h, 14894, 158);
        }
        internal static string dow() {
            return b.ak.e.GetString(b.ak.h, 12300, 156);
        }
        /// <summary>
        /// Starts at 68114, where `dfi` ends.
        /// </summary>
        internal static string dox() {
            return b.ak.e.GetString(b.ak.h, 68114, 84);
        }
        internal static string doy() {
            return b.ak.e.GetString(b.ak.h, 31978, 26);
        }
        internal static string doz() {
            // This range contains `dmh` (31664 to 31676). Its bytes from offset 2 onward overlap
            // that entry.
            return b.ak.e.GetString(b.ak.h, 31662, 34);
        }
        internal static string dpa() {
            return b.ak.e.GetString(b.ak.h, 30622, 88);
        }
        internal static string dpb() {
            return b.ak.e.GetString(b.ak.h, 28480, 54);
        }
        /// <summary>
        /// Reads 97744 to 97828.
        /// </summary>
        internal static string dpc() {
            return b.ak.e.GetString(b.ak.h, 97744, 84);
        }
        /// <summary>
        /// Starts at 25056, where `djb` ends.
        /// </summary>
        internal static string faj() {
            return b.ak.e.GetString(b.ak.h, 25056, 24);
        }
        internal static string dpd() {
            return b.ak.e.GetString(b.ak.h, 23700, 182);
        }
        /// <summary>
        /// Starts at 19508, where `dqe` ends.
        /// </summary>
        internal static string dpe() {
            return b.ak.e.GetString(b.ak.h, 19508, 142);
        }
        internal static string dpf() {
            return b.ak.e.GetString(b.ak.h, 1174, 14);
        }
        internal static string dpg() {
            return b.ak.e.GetString(b.ak.h, 40388, 156);
        }
        internal static string dph() {
            return b.ak.e.GetString(b.ak.h, 37076, 156);
        }
        internal static string dpi() {
            return b.ak.e.GetString(b.ak.h, 82328, 22);
        }
        internal static string dpj() {
            return b.ak.e.GetString(b.ak.h, 42402, 20);
        }
        internal static string dpk() {
            return b.ak.e.GetString(b.ak.h, 76256, 24);
        }
        internal static string dpl() {
            return b.ak.e.GetString(b.ak.h, 41694, 22);
        }
        internal static string dpm() {
            return b.ak.e.GetString(b.ak.h, 4880, 14);
        }
        internal static string dpn() {
            return b.ak.e.GetString(b.ak.h, 41154, 6);
        }
        internal static string dpo() {
            return b.ak.e.GetString(b.ak.h, 18664, 4);
        }
        internal static string dpp() {
            return b.ak.e.GetString(b.ak.h, 75232, 6);
        }
        internal static string dpq() {
            return b.ak.e.GetString(b.ak.h, 40622, 6);
        }
        internal static string dpr() {
            // `dpr` (38 bytes) and `dps` (26 bytes) both start at 44538.
            return b.ak.e.GetString(b.ak.h, 44538, 38);
        }
        internal static string dps() {
            // These are the first 26 bytes of `dpr`'s range.
            return b.ak.e.GetString(b.ak.h, 44538, 26);
        }
        /// <summary>
        /// Ends at 21194, where `dgz` begins.
        /// </summary>
        internal static string dpt() {
            return b.ak.e.GetString(b.ak.h, 21158, 36);
        }
        internal static string dpu() {
            return b.ak.e.GetString(b.ak.h, 47236, 62);
        }
        internal static string dpv() {
            return b.ak.e.GetString(b.ak.h, 50386, 32);
        }
        internal static string dpw() {
            return b.ak.e.GetString(b.ak.h, 49260, 38);
        }
        internal static string dpx() {
            return b.ak.e.GetString(b.ak.h, 48620, 94);
        }
        internal static string dpy() {
            return b.ak.e.GetString(b.ak.h, 55810, 30);
        }
        internal static string dpz() {
            return b.ak.e.GetString(b.ak.h, 55422, 44);
        }
        internal static string dqa() {
            return b.ak.e.GetString(b.ak.h, 76662, 32);
        }
        internal static string dqb() {
            return b.ak.e.GetString(b.ak.h, 15512, 14);
        }
        internal static string dqc() {
            return b.ak.e.GetString(b.ak.h, 53750, 12);
        }
        internal static string dqd() {
            return b.ak.e.GetString(b.ak.h, 88666, 84);
        }
        /// <summary>
        /// Ends at 19508, the start of `dpe`.
        /// </summary>
        internal static string dqe() {
            return b.ak.e.GetString(b.ak.h, 19462, 46);
        }
        /// <summary>
        /// Reads 98668 to 98716, past the end of `dnt` at 98244 and before `dhi` starts at 98982.
        /// </summary>
        internal static string dqf() {
            return b.ak.e.GetString(b.ak.h, 98668, 48);
        }
        internal static string dqg() {
            return b.ak.e.GetString(b.ak.h, 77662, 38);
        }
        internal static string dqh() {
            return b.ak.e.GetString(b.ak.h, 97254, 38);
        }
        internal static string fak() {
            return b.ak.e.GetString(b.ak.h, 79230, 70);
        }
        internal static string dqi() {
            return b.ak.e.GetString(b.ak.h, 4416, 42);
        }
        internal static string dqj() {
            return b.ak.e.GetString(b.ak.h, 85862, 42);
        }
        internal static string dqk() {
            // `dqk` (32 bytes) and `dqp` (26 bytes) share the start 78238.
            return b.ak.e.GetString(b.ak.h, 78238, 32);
        }
        /// <summary>
        /// Both of these entries start at 3390, where `dfn` ends.
        /// </summary>
        internal static string dql() {
            // `dql` (32 bytes) and `dqq` (26 bytes) share the start 3390.
            return b.ak.e.GetString(b.ak.h, 3390, 32);
        }
        internal static string dqm() {
            return b.ak.e.GetString(b.ak.h, 22900, 82);
        }
        internal static string dqn() {
            return b.ak.e.GetString(b.ak.h, 10808, 30);
        }
        internal static string dqo() {
            return b.ak.e.GetString(b.ak.h, 39680, 36);
        }
        internal static string dqp() {
            // These are the first 26 bytes of `dqk`'s range.
            return b.ak.e.GetString(b.ak.h, 78238, 26);
        }
        internal static string dqq() {
            // These are the first 26 bytes of `dql`'s range.
            return b.ak.e.GetString(b.ak.h, 3390, 26);
        }
        internal static string dqr() {
            return b.ak.e.GetString(b.ak.h, 86240, 76);
        }
        /// <summary>
        /// Starts at 85184, where `dnx` ends.
        /// </summary>
        internal static string dqs() {
            return b.ak.e.GetString(b.ak.h, 85184, 74);
        }
        /// <summary>
        /// Starts at 84096, where `dko` ends.
        /// </summary>
        internal static string dqt() {
            return b.ak.e.GetString(b.ak.h, 84096, 82);
        }
        internal static string dqu() {
            return b.ak.e.GetString(b.ak.h, 93174, 76);
        }
        /// <summary>
        /// Ends at 51838, where `dex` begins.
        /// </summary>
        internal static string dqv() {
            return b.ak.e.GetString(b.ak.h, 51792, 46);
        }
        internal static string dqw() {
            return b.ak.e.GetString(b.ak.h, 90540, 62);
        }
        internal static string dqx() {
            return b.ak.e.GetString(b.ak.h, 96684, 40);
        }
        internal static string dqy() {
            return b.ak.e.GetString(b.ak.h, 40744, 42);
        }
        /// <summary>
        /// Ends at 18144. `dda` starts at 18206.
        /// </summary>
        internal static string dqz() {
            return b.ak.e.GetString(b.ak.h, 18104, 40);
        }
        /// <summary>
        /// Reads 17506 to 17538. `dkz` starts 16 bytes later at 17554.
        /// </summary>
        internal static string dra() {
            return b.ak.e.GetString(b.ak.h, 17506, 32);
        }
    }
}
