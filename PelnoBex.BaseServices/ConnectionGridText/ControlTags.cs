/*
 * Returns fixed pieces of text by decoding slices of one shared byte buffer. Each getter passes a
 * hard-coded byte offset and byte count to TextEncoding.GetString over Bytes and returns the
 * result. The two static fields are the only state, and both must be assigned before any getter is
 * called. Nothing is cached, so every call decodes again, and a later change to either field
 * changes every result from then on. Many getters read overlapping, nested or touching ranges of
 * the same buffer, so changing the bytes behind one text can silently change others.
 */
using System.Text;

namespace ConnectionGridText
{
	internal sealed partial class ControlTags
	{
		/// <summary>
		/// Shared buffer that every getter slices. Its length must reach the highest offset plus
		/// count used, which is 99186 + 22 = 99208 bytes for GetText324; a shorter buffer makes
		/// that getter throw ArgumentOutOfRangeException. A null buffer makes GetString throw
		/// ArgumentNullException. The field is not readonly, so reassigning it redirects every
		/// getter at once.
		/// </summary>
		internal static byte[] Bytes;

		/// <summary>
		/// Decoder applied to every slice; while it is null, any getter throws
		/// NullReferenceException. The counts below are bytes, not characters, so how many
		/// characters a slice yields depends on this encoding. A count that splits a multi-byte
		/// character is handled by the encoding's own fallback rules.
		/// </summary>
		internal static Encoding TextEncoding;

		/// <summary>
		/// Reads the 30 bytes from 72652 up to, but not including, 72682. GetText002 decodes only
		/// the first 18 of these same bytes, so moving this start or changing these bytes affects
		/// both getters.
		/// </summary>
		internal static string GetText001()
		{
			return TextEncoding.GetString(Bytes, 72652, 30);
		}

		/// <summary>
		/// Uses the same start as GetText001 but stops at 72670, 12 bytes sooner, so its bytes are
		/// the head of that range.
		/// </summary>
		internal static string GetText002()
		{
			return TextEncoding.GetString(Bytes, 72652, 18);
		}

		/// <summary>
		/// Range 86076..86092 ends where GetText361 begins, and GetText361 ends at 86136, where
		/// GetText126 starts. The three getters therefore read one unbroken run of 16 + 44 + 18 =
		/// 78 bytes, and resizing any of them shifts what the neighbours decode.
		/// </summary>
		internal static string GetText003()
		{
			return TextEncoding.GetString(Bytes, 86076, 16);
		}

		internal static string GetText004()
		{
			return TextEncoding.GetString(Bytes, 85762, 46);
		}

		internal static string GetText005()
		{
			return TextEncoding.GetString(Bytes, 75724, 36);
		}

		/// <summary>
		/// Reads 40720..40744. GetText008 starts 4 bytes earlier, at 40716, and its 28 bytes end at
		/// the same byte, so this slice is the tail of that one.
		/// </summary>
		internal static string GetText006()
		{
			return TextEncoding.GetString(Bytes, 40720, 24);
		}

		internal static string GetText007()
		{
			return TextEncoding.GetString(Bytes, 81452, 40);
		}

		internal static string GetText008()
		{
			return TextEncoding.GetString(Bytes, 40716, 28);
		}

		internal static string GetText009()
		{
			return TextEncoding.GetString(Bytes, 87922, 44);
		}

		internal static string GetText010()
		{
			return TextEncoding.GetString(Bytes, 36300, 12);
		}

		/// <summary>
		/// Reads 12 bytes at 48116. GetText013 reads 18 bytes from the same offset, so these 12
		/// bytes are its head.
		/// </summary>
		internal static string GetText011()
		{
			return TextEncoding.GetString(Bytes, 48116, 12);
		}

		/// <summary>
		/// Reads 6 bytes at 42120. GetText014 reads 20 bytes from the same start and ends at 42140,
		/// which is exactly where GetText238 begins.
		/// </summary>
		internal static string GetText012()
		{
			return TextEncoding.GetString(Bytes, 42120, 6);
		}

		internal static string GetText013()
		{
			return TextEncoding.GetString(Bytes, 48116, 18);
		}

		internal static string GetText014()
		{
			return TextEncoding.GetString(Bytes, 42120, 20);
		}

		internal static string GetText015()
		{
			return TextEncoding.GetString(Bytes, 41784, 10);
		}

		internal static string GetText016()
		{
			return TextEncoding.GetString(Bytes, 6258, 4);
		}

		internal static string GetText017()
		{
			return TextEncoding.GetString(Bytes, 47220, 16);
		}

		internal static string GetText018()
		{
			return TextEncoding.GetString(Bytes, 34916, 18);
		}

		internal static string GetText019()
		{
			return TextEncoding.GetString(Bytes, 71252, 18);
		}

		internal static string GetText020()
		{
			return TextEncoding.GetString(Bytes, 72972, 32);
		}

		internal static string GetText021()
		{
			return TextEncoding.GetString(Bytes, 96396, 40);
		}

		internal static string GetText022()
		{
			return TextEncoding.GetString(Bytes, 95550, 20);
		}

		internal static string GetText023()
		{
			return TextEncoding.GetString(Bytes, 94702, 32);
		}

		internal static string GetText024()
		{
			return TextEncoding.GetString(Bytes, 93710, 26);
		}

		internal static string GetText025()
		{
			return TextEncoding.GetString(Bytes, 77000, 12);
		}

		internal static string GetText026()
		{
			return TextEncoding.GetString(Bytes, 93136, 30);
		}

		internal static string GetText027()
		{
			return TextEncoding.GetString(Bytes, 40088, 12);
		}

		internal static string GetText028()
		{
			return TextEncoding.GetString(Bytes, 92854, 24);
		}

		internal static string GetText029()
		{
			return TextEncoding.GetString(Bytes, 72316, 12);
		}

		internal static string GetText030()
		{
			return TextEncoding.GetString(Bytes, 92446, 120);
		}

		internal static string GetText031()
		{
			return TextEncoding.GetString(Bytes, 75182, 30);
		}

		internal static string GetText032()
		{
			return TextEncoding.GetString(Bytes, 19400, 2);
		}

		internal static string GetText033()
		{
			return TextEncoding.GetString(Bytes, 89626, 32);
		}

		internal static string GetText034()
		{
			return TextEncoding.GetString(Bytes, 92, 2);
		}

		internal static string GetText035()
		{
			return TextEncoding.GetString(Bytes, 96110, 32);
		}

		internal static string GetText036()
		{
			return TextEncoding.GetString(Bytes, 98716, 30);
		}

		internal static string GetText037()
		{
			return TextEncoding.GetString(Bytes, 25698, 16);
		}

		/// <summary>
		/// Reads 98..106. GetText052 decodes only the first 2 of these bytes, and GetText214 starts
		/// at 106, right after this range ends.
		/// </summary>
		internal static string GetText038()
		{
			return TextEncoding.GetString(Bytes, 98, 8);
		}

		internal static string GetText039()
		{
			return TextEncoding.GetString(Bytes, 4652, 64);
		}

		internal static string GetText040()
		{
			return TextEncoding.GetString(Bytes, 3422, 82);
		}

		internal static string GetText041()
		{
			return TextEncoding.GetString(Bytes, 1740, 18);
		}

		internal static string GetText042()
		{
			return TextEncoding.GetString(Bytes, 1262, 26);
		}

		internal static string GetText043()
		{
			return TextEncoding.GetString(Bytes, 83920, 34);
		}

		/// <summary>
		/// Reads 16 bytes at 7440. GetText048 (18 bytes) and GetText236 (26 bytes) share this
		/// start. GetText049 starts at 7394, and its 72 bytes end at 7466, the same end as
		/// GetText236, so all four ranges overlap.
		/// </summary>
		internal static string GetText044()
		{
			return TextEncoding.GetString(Bytes, 7440, 16);
		}

		internal static string GetText045()
		{
			return TextEncoding.GetString(Bytes, 43030, 24);
		}

		internal static string GetText046()
		{
			return TextEncoding.GetString(Bytes, 42422, 22);
		}

		internal static string GetText047()
		{
			return TextEncoding.GetString(Bytes, 5356, 22);
		}

		internal static string GetText048()
		{
			return TextEncoding.GetString(Bytes, 7440, 18);
		}

		internal static string GetText049()
		{
			return TextEncoding.GetString(Bytes, 7394, 72);
		}

		internal static string GetText050()
		{
			return TextEncoding.GetString(Bytes, 5652, 10);
		}

		internal static string GetText051()
		{
			return TextEncoding.GetString(Bytes, 99168, 18);
		}

		internal static string GetText052()
		{
			return TextEncoding.GetString(Bytes, 98, 2);
		}

		/// <summary>
		/// The 2 bytes at 502..504 lie inside a small nest of reads around 498..504. GetText057
		/// reads 498..500, GetText092 reads 498..502, GetText072 reads 500..504 and GetText118
		/// reads all 6 bytes from 498.
		/// </summary>
		internal static string GetText053()
		{
			return TextEncoding.GetString(Bytes, 502, 2);
		}

		internal static string GetText054()
		{
			return TextEncoding.GetString(Bytes, 15696, 6);
		}

		internal static string GetText055()
		{
			return TextEncoding.GetString(Bytes, 194, 2);
		}

		internal static string GetText056()
		{
			return TextEncoding.GetString(Bytes, 15630, 6);
		}

		internal static string GetText057()
		{
			return TextEncoding.GetString(Bytes, 498, 2);
		}

		internal static string GetText058()
		{
			return TextEncoding.GetString(Bytes, 15442, 6);
		}

		/// <summary>
		/// Reads 4676..4678, which lies inside GetText039's range 4652..4716. GetText081
		/// (4688..4694) lies inside that same range.
		/// </summary>
		internal static string GetText059()
		{
			return TextEncoding.GetString(Bytes, 4676, 2);
		}

		internal static string GetText060()
		{
			return TextEncoding.GetString(Bytes, 15336, 6);
		}

		/// <summary>
		/// Reads 4720..4722. GetText080 (4718, 4 bytes) and GetText090 (4716, 6 bytes) end at the
		/// same byte, and GetText090 starts at 4716, exactly where GetText039 ends.
		/// </summary>
		internal static string GetText061()
		{
			return TextEncoding.GetString(Bytes, 4720, 2);
		}

		internal static string GetText062()
		{
			return TextEncoding.GetString(Bytes, 8174, 6);
		}

		/// <summary>
		/// Reads the last two bytes of GetText173's range, which runs from 4548 to 4548 + 34 =
		/// 4582.
		/// </summary>
		internal static string GetText063()
		{
			return TextEncoding.GetString(Bytes, 4580, 2);
		}

		/// <summary>
		/// Reads 9950..9954. GetText082 (9948, 4 bytes) and GetText109 (9948, 6 bytes) start two
		/// bytes earlier, and GetText109 ends at the same 9954.
		/// </summary>
		internal static string GetText064()
		{
			return TextEncoding.GetString(Bytes, 9950, 4);
		}

		internal static string GetText065()
		{
			return TextEncoding.GetString(Bytes, 6672, 2);
		}

		internal static string GetText066()
		{
			return TextEncoding.GetString(Bytes, 9614, 6);
		}

		internal static string GetText067()
		{
			return TextEncoding.GetString(Bytes, 6644, 2);
		}

		/// <summary>
		/// Reads 8964..8966, the tail of GetText117's 6-byte range from 8960. GetText078 reads the
		/// first 4 bytes of that same range.
		/// </summary>
		internal static string GetText068()
		{
			return TextEncoding.GetString(Bytes, 8964, 2);
		}

		internal static string GetText069()
		{
			return TextEncoding.GetString(Bytes, 14636, 4);
		}

		/// <summary>
		/// Reads 8584..8586, the tail of GetText119's 6-byte range from 8580. GetText084 reads the
		/// first 4 bytes of that range.
		/// </summary>
		internal static string GetText070()
		{
			return TextEncoding.GetString(Bytes, 8584, 2);
		}

		internal static string GetText071()
		{
			return TextEncoding.GetString(Bytes, 6672, 4);
		}

		/// <summary>
		/// Reads 4 bytes at 6672, and GetText065 reads the first 2 of them. The same pattern, a
		/// longer read from the same offset as a shorter one, recurs in GetText073 and GetText066,
		/// GetText077 and GetText067, GetText112 and GetText074, GetText116 and GetText089,
		/// GetText099 and GetText096, and GetText120 and GetText097.
		/// </summary>
		internal static string GetText072()
		{
			return TextEncoding.GetString(Bytes, 500, 4);
		}

		internal static string GetText073()
		{
			return TextEncoding.GetString(Bytes, 9614, 4);
		}

		internal static string GetText074()
		{
			return TextEncoding.GetString(Bytes, 9604, 4);
		}

		internal static string GetText075()
		{
			return TextEncoding.GetString(Bytes, 14358, 6);
		}

		internal static string GetText076()
		{
			return TextEncoding.GetString(Bytes, 14128, 4);
		}

		internal static string GetText077()
		{
			return TextEncoding.GetString(Bytes, 6644, 4);
		}

		internal static string GetText078()
		{
			return TextEncoding.GetString(Bytes, 8960, 4);
		}

		/// <summary>
		/// Reads 1210..1214, which ends where GetText114 (1208, 6 bytes) ends. GetText094 reads
		/// 1208..1212, so the two 4-byte slices share two bytes.
		/// </summary>
		internal static string GetText079()
		{
			return TextEncoding.GetString(Bytes, 1210, 4);
		}

		internal static string GetText080()
		{
			return TextEncoding.GetString(Bytes, 4718, 4);
		}

		internal static string GetText081()
		{
			return TextEncoding.GetString(Bytes, 4688, 6);
		}

		internal static string GetText082()
		{
			return TextEncoding.GetString(Bytes, 9948, 4);
		}

		internal static string GetText083()
		{
			return TextEncoding.GetString(Bytes, 13594, 6);
		}

		internal static string GetText084()
		{
			return TextEncoding.GetString(Bytes, 8580, 4);
		}

		internal static string GetText085()
		{
			return TextEncoding.GetString(Bytes, 13214, 4);
		}

		internal static string GetText086()
		{
			return TextEncoding.GetString(Bytes, 13112, 6);
		}

		/// <summary>
		/// Reads 4 bytes at 10360. GetText107 reads 6 bytes from the same offset, so this result
		/// covers only its first 4 bytes.
		/// </summary>
		internal static string GetText087()
		{
			return TextEncoding.GetString(Bytes, 10360, 4);
		}

		internal static string GetText088()
		{
			return TextEncoding.GetString(Bytes, 12942, 4);
		}

		internal static string GetText089()
		{
			return TextEncoding.GetString(Bytes, 9088, 4);
		}

		internal static string GetText090()
		{
			return TextEncoding.GetString(Bytes, 4716, 6);
		}

		internal static string GetText091()
		{
			return TextEncoding.GetString(Bytes, 12860, 6);
		}

		internal static string GetText092()
		{
			return TextEncoding.GetString(Bytes, 498, 4);
		}

		internal static string GetText093()
		{
			return TextEncoding.GetString(Bytes, 12560, 4);
		}

		internal static string GetText094()
		{
			return TextEncoding.GetString(Bytes, 1208, 4);
		}

		internal static string GetText095()
		{
			return TextEncoding.GetString(Bytes, 11938, 4);
		}

		internal static string GetText096()
		{
			return TextEncoding.GetString(Bytes, 11168, 4);
		}

		internal static string GetText097()
		{
			return TextEncoding.GetString(Bytes, 8448, 4);
		}

		internal static string GetText098()
		{
			return TextEncoding.GetString(Bytes, 11234, 6);
		}

		internal static string GetText099()
		{
			return TextEncoding.GetString(Bytes, 11168, 6);
		}

		internal static string GetText100()
		{
			return TextEncoding.GetString(Bytes, 11062, 4);
		}

		internal static string GetText101()
		{
			return TextEncoding.GetString(Bytes, 11032, 6);
		}

		internal static string GetText102()
		{
			return TextEncoding.GetString(Bytes, 10942, 4);
		}

		internal static string GetText103()
		{
			return TextEncoding.GetString(Bytes, 10844, 6);
		}

		internal static string GetText104()
		{
			return TextEncoding.GetString(Bytes, 10622, 4);
		}

		internal static string GetText105()
		{
			return TextEncoding.GetString(Bytes, 10518, 6);
		}

		internal static string GetText106()
		{
			return TextEncoding.GetString(Bytes, 10410, 4);
		}

		internal static string GetText107()
		{
			return TextEncoding.GetString(Bytes, 10360, 6);
		}

		internal static string GetText108()
		{
			return TextEncoding.GetString(Bytes, 10028, 4);
		}

		internal static string GetText109()
		{
			return TextEncoding.GetString(Bytes, 9948, 6);
		}

		internal static string GetText110()
		{
			return TextEncoding.GetString(Bytes, 9756, 6);
		}

		internal static string GetText111()
		{
			return TextEncoding.GetString(Bytes, 9662, 6);
		}

		internal static string GetText112()
		{
			return TextEncoding.GetString(Bytes, 9604, 6);
		}

		internal static string GetText113()
		{
			return TextEncoding.GetString(Bytes, 9512, 6);
		}

		internal static string GetText114()
		{
			return TextEncoding.GetString(Bytes, 1208, 6);
		}

		internal static string GetText115()
		{
			return TextEncoding.GetString(Bytes, 9246, 4);
		}

		internal static string GetText116()
		{
			return TextEncoding.GetString(Bytes, 9088, 6);
		}

		internal static string GetText117()
		{
			return TextEncoding.GetString(Bytes, 8960, 6);
		}

		internal static string GetText118()
		{
			return TextEncoding.GetString(Bytes, 498, 6);
		}

		internal static string GetText119()
		{
			return TextEncoding.GetString(Bytes, 8580, 6);
		}

		internal static string GetText120()
		{
			return TextEncoding.GetString(Bytes, 8448, 6);
		}

		internal static string GetText121()
		{
			return TextEncoding.GetString(Bytes, 8100, 6);
		}

		internal static string GetText122()
		{
			return TextEncoding.GetString(Bytes, 7908, 6);
		}

		/// <summary>
		/// Reads 58268..58298, a 30-byte slice that none of the neighbouring getters shares.
		/// </summary>
		internal static string GetText123()
		{
			return TextEncoding.GetString(Bytes, 58268, 30);
		}

		internal static string GetText124()
		{
			return TextEncoding.GetString(Bytes, 57482, 22);
		}

		internal static string GetText125()
		{
			return TextEncoding.GetString(Bytes, 60858, 66);
		}

		internal static string GetText126()
		{
			return TextEncoding.GetString(Bytes, 86136, 18);
		}

		/// <summary>
		/// Reads 58540..58560, starting where both GetText301 (58530, 10 bytes) and GetText320
		/// (58524, 16 bytes) end. GetText319 reads from the same 58524 but stops two bytes short,
		/// at 58538.
		/// </summary>
		internal static string GetText127()
		{
			return TextEncoding.GetString(Bytes, 58540, 20);
		}

		/// <summary>
		/// Reads 3428..3430, which lies inside GetText040's range of 3422 + 82 = 3504.
		/// </summary>
		internal static string GetText128()
		{
			return TextEncoding.GetString(Bytes, 3428, 2);
		}

		internal static string GetText129()
		{
			return TextEncoding.GetString(Bytes, 25496, 32);
		}

		internal static string GetText130()
		{
			return TextEncoding.GetString(Bytes, 21048, 30);
		}

		internal static string GetText131()
		{
			return TextEncoding.GetString(Bytes, 2930, 34);
		}

		internal static string GetText132()
		{
			return TextEncoding.GetString(Bytes, 9916, 32);
		}

		internal static string GetText133()
		{
			return TextEncoding.GetString(Bytes, 9494, 12);
		}

		internal static string GetText134()
		{
			return TextEncoding.GetString(Bytes, 21012, 30);
		}

		internal static string GetText135()
		{
			return TextEncoding.GetString(Bytes, 22254, 42);
		}

		internal static string GetText136()
		{
			return TextEncoding.GetString(Bytes, 25080, 8);
		}

		/// <summary>
		/// Reads 2 bytes at 25010, directly after GetText199's range of 24960 + 50.
		/// </summary>
		internal static string GetText137()
		{
			return TextEncoding.GetString(Bytes, 25010, 2);
		}

		internal static string GetText138()
		{
			return TextEncoding.GetString(Bytes, 87732, 40);
		}

		internal static string GetText139()
		{
			return TextEncoding.GetString(Bytes, 15228, 10);
		}

		internal static string GetText140()
		{
			return TextEncoding.GetString(Bytes, 18612, 14);
		}

		internal static string GetText141()
		{
			return TextEncoding.GetString(Bytes, 23408, 2);
		}

		/// <summary>
		/// Reads 30 bytes at 39072. GetText188 reads 38 bytes from the same offset, so these are
		/// its first 30 bytes.
		/// </summary>
		internal static string GetText142()
		{
			return TextEncoding.GetString(Bytes, 39072, 30);
		}

		/// <summary>
		/// Reads 176 bytes, 22322..22498. GetText135 ends 26 bytes before this start, at 22254 + 42
		/// = 22296.
		/// </summary>
		internal static string GetText143()
		{
			return TextEncoding.GetString(Bytes, 22322, 176);
		}

		internal static string GetText144()
		{
			return TextEncoding.GetString(Bytes, 17014, 42);
		}

		/// <summary>
		/// Reads 168 bytes ending at 28228 + 168 = 28396, which is exactly where GetText224 starts.
		/// </summary>
		internal static string GetText145()
		{
			return TextEncoding.GetString(Bytes, 28228, 168);
		}

		internal static string GetText146()
		{
			return TextEncoding.GetString(Bytes, 15342, 34);
		}

		internal static string GetText147()
		{
			return TextEncoding.GetString(Bytes, 34224, 34);
		}

		internal static string GetText148()
		{
			return TextEncoding.GetString(Bytes, 14664, 34);
		}

		internal static string GetText149()
		{
			return TextEncoding.GetString(Bytes, 14266, 46);
		}

		internal static string GetText150()
		{
			return TextEncoding.GetString(Bytes, 13438, 42);
		}

		internal static string GetText151()
		{
			return TextEncoding.GetString(Bytes, 66718, 42);
		}

		internal static string GetText152()
		{
			return TextEncoding.GetString(Bytes, 62372, 44);
		}

		/// <summary>
		/// Reads 58 bytes ending at 10564 + 58 = 10622, the start of GetText104's 4-byte read.
		/// </summary>
		internal static string GetText153()
		{
			return TextEncoding.GetString(Bytes, 10564, 58);
		}

		internal static string GetText154()
		{
			return TextEncoding.GetString(Bytes, 9524, 44);
		}

		internal static string GetText155()
		{
			return TextEncoding.GetString(Bytes, 34762, 26);
		}

		internal static string GetText156()
		{
			return TextEncoding.GetString(Bytes, 8634, 44);
		}

		internal static string GetText157()
		{
			return TextEncoding.GetString(Bytes, 7634, 44);
		}

		internal static string GetText158()
		{
			return TextEncoding.GetString(Bytes, 33398, 34);
		}

		internal static string GetText159()
		{
			return TextEncoding.GetString(Bytes, 6520, 98);
		}

		/// <summary>
		/// Reads 38116..38136. GetText239 and GetText240 both end at 38116, and GetText411 starts
		/// at 38136 and ends at 38190, where GetText235 starts. This forms one contiguous chain of
		/// reads.
		/// </summary>
		internal static string GetText160()
		{
			return TextEncoding.GetString(Bytes, 38116, 20);
		}

		internal static string GetText161()
		{
			return TextEncoding.GetString(Bytes, 2018, 28);
		}

		internal static string GetText162()
		{
			return TextEncoding.GetString(Bytes, 7948, 28);
		}

		internal static string GetText163()
		{
			return TextEncoding.GetString(Bytes, 13814, 30);
		}

		internal static string GetText164()
		{
			return TextEncoding.GetString(Bytes, 9132, 34);
		}

		internal static string GetText165()
		{
			return TextEncoding.GetString(Bytes, 9828, 42);
		}

		/// <summary>
		/// Reads 28 bytes from 1442, the middle one of three reads from that start. GetText387
		/// reads 20 bytes and GetText381 reads 38; GetText381 ends at 1480, where GetText208
		/// begins.
		/// </summary>
		internal static string GetText166()
		{
			return TextEncoding.GetString(Bytes, 1442, 28);
		}

		internal static string GetText167()
		{
			return TextEncoding.GetString(Bytes, 60736, 30);
		}

		internal static string GetText168()
		{
			return TextEncoding.GetString(Bytes, 11372, 50);
		}

		internal static string GetText169()
		{
			return TextEncoding.GetString(Bytes, 9390, 34);
		}

		internal static string GetText170()
		{
			return TextEncoding.GetString(Bytes, 7192, 34);
		}

		internal static string GetText171()
		{
			return TextEncoding.GetString(Bytes, 6090, 34);
		}

		internal static string GetText172()
		{
			return TextEncoding.GetString(Bytes, 5568, 34);
		}

		internal static string GetText173()
		{
			return TextEncoding.GetString(Bytes, 4548, 34);
		}

		internal static string GetText174()
		{
			return TextEncoding.GetString(Bytes, 4018, 22);
		}

		/// <summary>
		/// Reads 24 bytes at 2800. GetText342 reads 32 bytes from the same offset, so this range is
		/// its head.
		/// </summary>
		internal static string GetText175()
		{
			return TextEncoding.GetString(Bytes, 2800, 24);
		}

		internal static string GetText176()
		{
			return TextEncoding.GetString(Bytes, 2128, 36);
		}

		internal static string GetText177()
		{
			return TextEncoding.GetString(Bytes, 10970, 32);
		}

		internal static string GetText178()
		{
			return TextEncoding.GetString(Bytes, 828, 48);
		}

		internal static string GetText179()
		{
			return TextEncoding.GetString(Bytes, 34568, 32);
		}

		internal static string GetText180()
		{
			return TextEncoding.GetString(Bytes, 31628, 34);
		}

		/// <summary>
		/// Reads 28942..28990. GetText421 starts 6 bytes earlier, at 28936, and ends at the same
		/// byte.
		/// </summary>
		internal static string GetText181()
		{
			return TextEncoding.GetString(Bytes, 28942, 48);
		}

		internal static string GetText182()
		{
			return TextEncoding.GetString(Bytes, 26420, 34);
		}

		internal static string GetText183()
		{
			return TextEncoding.GetString(Bytes, 25420, 36);
		}

		internal static string GetText184()
		{
			return TextEncoding.GetString(Bytes, 23888, 42);
		}

		internal static string GetText185()
		{
			return TextEncoding.GetString(Bytes, 21838, 54);
		}

		internal static string GetText186()
		{
			return TextEncoding.GetString(Bytes, 19818, 52);
		}

		internal static string GetText187()
		{
			return TextEncoding.GetString(Bytes, 30282, 32);
		}

		internal static string GetText188()
		{
			return TextEncoding.GetString(Bytes, 39072, 38);
		}

		/// <summary>
		/// Reads 30 bytes at 89626, while GetText033 reads 32 from there. GetText357 (89600, 26
		/// bytes) ends exactly at 89626.
		/// </summary>
		internal static string GetText189()
		{
			return TextEncoding.GetString(Bytes, 89626, 30);
		}

		internal static string GetText190()
		{
			return TextEncoding.GetString(Bytes, 37716, 56);
		}

		internal static string GetText191()
		{
			return TextEncoding.GetString(Bytes, 36434, 36);
		}

		/// <summary>
		/// Reads 26 bytes at 17764. GetText270 reads 32 bytes from the same start.
		/// </summary>
		internal static string GetText192()
		{
			return TextEncoding.GetString(Bytes, 17764, 26);
		}

		internal static string GetText193()
		{
			return TextEncoding.GetString(Bytes, 35220, 18);
		}

		internal static string GetText194()
		{
			return TextEncoding.GetString(Bytes, 312, 2);
		}

		/// <summary>
		/// Reads 2 bytes at 302, directly after GetText280's range of 298 + 4 = 302.
		/// </summary>
		internal static string GetText195()
		{
			return TextEncoding.GetString(Bytes, 302, 2);
		}

		internal static string GetText196()
		{
			return TextEncoding.GetString(Bytes, 1566, 2);
		}

		internal static string GetText197()
		{
			return TextEncoding.GetString(Bytes, 76754, 20);
		}

		/// <summary>
		/// Reads 25456..25496, which sits exactly between GetText183 (ending at 25456) and
		/// GetText129 (starting at 25496). Together the three cover 25420..25528 without gaps.
		/// </summary>
		internal static string GetText198()
		{
			return TextEncoding.GetString(Bytes, 25456, 40);
		}

		internal static string GetText199()
		{
			return TextEncoding.GetString(Bytes, 24960, 50);
		}

		internal static string GetText200()
		{
			return TextEncoding.GetString(Bytes, 54776, 22);
		}

		/// <summary>
		/// Reads 22 bytes at 15572. GetText203 reads 30 bytes from the same offset.
		/// </summary>
		internal static string GetText201()
		{
			return TextEncoding.GetString(Bytes, 15572, 22);
		}

		internal static string GetText202()
		{
			return TextEncoding.GetString(Bytes, 55066, 18);
		}

		internal static string GetText203()
		{
			return TextEncoding.GetString(Bytes, 15572, 30);
		}

		internal static string GetText204()
		{
			return TextEncoding.GetString(Bytes, 20348, 42);
		}

		internal static string GetText205()
		{
			return TextEncoding.GetString(Bytes, 78772, 22);
		}

		/// <summary>
		/// Reads 78492..78520. GetText215 starts at 78506 and ends at the same 78520, so it decodes
		/// this slice's last 14 bytes.
		/// </summary>
		internal static string GetText206()
		{
			return TextEncoding.GetString(Bytes, 78492, 28);
		}

		internal static string GetText207()
		{
			return TextEncoding.GetString(Bytes, 1832, 14);
		}

		internal static string GetText208()
		{
			return TextEncoding.GetString(Bytes, 1480, 18);
		}

		internal static string GetText209()
		{
			return TextEncoding.GetString(Bytes, 1156, 18);
		}

		internal static string GetText210()
		{
			return TextEncoding.GetString(Bytes, 82, 8);
		}

		internal static string GetText211()
		{
			return TextEncoding.GetString(Bytes, 77996, 16);
		}

		/// <summary>
		/// Reads 410..420, ending exactly where GetText376 starts its 12 bytes.
		/// </summary>
		internal static string GetText212()
		{
			return TextEncoding.GetString(Bytes, 410, 10);
		}

		/// <summary>
		/// Reads 280..290, beginning where GetText377's range of 270 + 10 ends.
		/// </summary>
		internal static string GetText213()
		{
			return TextEncoding.GetString(Bytes, 280, 10);
		}

		internal static string GetText214()
		{
			return TextEncoding.GetString(Bytes, 106, 6);
		}

		internal static string GetText215()
		{
			return TextEncoding.GetString(Bytes, 78506, 14);
		}

		internal static string GetText216()
		{
			return TextEncoding.GetString(Bytes, 25876, 18);
		}

		internal static string GetText217()
		{
			return TextEncoding.GetString(Bytes, 26160, 14);
		}

		internal static string GetText218()
		{
			return TextEncoding.GetString(Bytes, 27602, 66);
		}

		internal static string GetText219()
		{
			return TextEncoding.GetString(Bytes, 91024, 28);
		}

		internal static string GetText220()
		{
			return TextEncoding.GetString(Bytes, 90478, 26);
		}

		internal static string GetText221()
		{
			return TextEncoding.GetString(Bytes, 68954, 26);
		}

		internal static string GetText222()
		{
			return TextEncoding.GetString(Bytes, 29414, 18);
		}

		internal static string GetText223()
		{
			return TextEncoding.GetString(Bytes, 29022, 22);
		}

		internal static string GetText224()
		{
			return TextEncoding.GetString(Bytes, 28396, 26);
		}

		internal static string GetText225()
		{
			return TextEncoding.GetString(Bytes, 28534, 146);
		}

		internal static string GetText226()
		{
			return TextEncoding.GetString(Bytes, 77076, 18);
		}

		/// <summary>
		/// Reads 10000..10010. GetText228 continues from 10010 to 10028, and GetText108 from 10028
		/// to 10032, giving a 32-byte chain.
		/// </summary>
		internal static string GetText227()
		{
			return TextEncoding.GetString(Bytes, 10000, 10);
		}

		internal static string GetText228()
		{
			return TextEncoding.GetString(Bytes, 10010, 18);
		}

		internal static string GetText229()
		{
			return TextEncoding.GetString(Bytes, 39332, 116);
		}

		internal static string GetText230()
		{
			return TextEncoding.GetString(Bytes, 36704, 172);
		}

		/// <summary>
		/// Reads 92 bytes from 25592, directly after GetText294's range of 25566 + 26.
		/// </summary>
		internal static string GetText231()
		{
			return TextEncoding.GetString(Bytes, 25592, 92);
		}

		internal static string GetText232()
		{
			return TextEncoding.GetString(Bytes, 96, 2);
		}

		internal static string GetText233()
		{
			return TextEncoding.GetString(Bytes, 31504, 62);
		}

		internal static string GetText234()
		{
			return TextEncoding.GetString(Bytes, 29762, 16);
		}

		internal static string GetText235()
		{
			return TextEncoding.GetString(Bytes, 38190, 26);
		}

		internal static string GetText236()
		{
			return TextEncoding.GetString(Bytes, 7440, 26);
		}

		internal static string GetText237()
		{
			return TextEncoding.GetString(Bytes, 35300, 38);
		}

		internal static string GetText238()
		{
			return TextEncoding.GetString(Bytes, 42140, 44);
		}

		internal static string GetText239()
		{
			return TextEncoding.GetString(Bytes, 38086, 30);
		}

		/// <summary>
		/// Reads 38082 + 34 = 38116, the same end as GetText239 (38086 + 30), so that getter
		/// decodes this slice's last 30 bytes.
		/// </summary>
		internal static string GetText240()
		{
			return TextEncoding.GetString(Bytes, 38082, 34);
		}

		internal static string GetText241()
		{
			return TextEncoding.GetString(Bytes, 46334, 20);
		}

		internal static string GetText242()
		{
			return TextEncoding.GetString(Bytes, 45780, 34);
		}

		internal static string GetText243()
		{
			return TextEncoding.GetString(Bytes, 45132, 22);
		}

		internal static string GetText244()
		{
			return TextEncoding.GetString(Bytes, 4040, 16);
		}

		internal static string GetText245()
		{
			return TextEncoding.GetString(Bytes, 50636, 20);
		}

		internal static string GetText246()
		{
			return TextEncoding.GetString(Bytes, 50442, 32);
		}

		/// <summary>
		/// Reads 49348..49406. GetText394 continues to 49434, and GetText396 continues from there,
		/// so the three getters touch end to end.
		/// </summary>
		internal static string GetText247()
		{
			return TextEncoding.GetString(Bytes, 49348, 58);
		}

		internal static string GetText248()
		{
			return TextEncoding.GetString(Bytes, 2576, 12);
		}

		internal static string GetText249()
		{
			return TextEncoding.GetString(Bytes, 5698, 14);
		}

		internal static string GetText250()
		{
			return TextEncoding.GetString(Bytes, 22246, 8);
		}

		internal static string GetText251()
		{
			return TextEncoding.GetString(Bytes, 51862, 60);
		}

		internal static string GetText252()
		{
			return TextEncoding.GetString(Bytes, 64798, 24);
		}

		internal static string GetText253()
		{
			return TextEncoding.GetString(Bytes, 10736, 4);
		}

		/// <summary>
		/// Reads 4 bytes at 62416, right where GetText152's range of 62372 + 44 ends.
		/// </summary>
		internal static string GetText254()
		{
			return TextEncoding.GetString(Bytes, 62416, 4);
		}

		internal static string GetText255()
		{
			return TextEncoding.GetString(Bytes, 54184, 106);
		}

		internal static string GetText256()
		{
			return TextEncoding.GetString(Bytes, 46964, 12);
		}

		internal static string GetText257()
		{
			return TextEncoding.GetString(Bytes, 5960, 6);
		}

		/// <summary>
		/// Reads 14 bytes at 61032, and GetText303 reads 16 from the same start. GetText266 (61018,
		/// 14 bytes) ends exactly at 61032.
		/// </summary>
		internal static string GetText258()
		{
			return TextEncoding.GetString(Bytes, 61032, 14);
		}

		internal static string GetText259()
		{
			return TextEncoding.GetString(Bytes, 66332, 10);
		}

		internal static string GetText260()
		{
			return TextEncoding.GetString(Bytes, 768, 6);
		}

		/// <summary>
		/// Reads 62346..62356. GetText265 starts 10 bytes earlier, at 62336, and ends at the same
		/// 62356.
		/// </summary>
		internal static string GetText261()
		{
			return TextEncoding.GetString(Bytes, 62346, 10);
		}

		internal static string GetText262()
		{
			return TextEncoding.GetString(Bytes, 58340, 14);
		}

		internal static string GetText263()
		{
			return TextEncoding.GetString(Bytes, 63868, 8);
		}

		internal static string GetText264()
		{
			return TextEncoding.GetString(Bytes, 62726, 16);
		}

		internal static string GetText265()
		{
			return TextEncoding.GetString(Bytes, 62336, 20);
		}

		internal static string GetText266()
		{
			return TextEncoding.GetString(Bytes, 61018, 14);
		}

		/// <summary>
		/// Reads 58334..58354. GetText262 starts at 58340 and ends at the same byte.
		/// </summary>
		internal static string GetText267()
		{
			return TextEncoding.GetString(Bytes, 58334, 20);
		}

		internal static string GetText268()
		{
			return TextEncoding.GetString(Bytes, 1002, 18);
		}

		internal static string GetText269()
		{
			return TextEncoding.GetString(Bytes, 54576, 18);
		}

		internal static string GetText270()
		{
			return TextEncoding.GetString(Bytes, 17764, 32);
		}

		internal static string GetText271()
		{
			return TextEncoding.GetString(Bytes, 382, 6);
		}

		internal static string GetText272()
		{
			return TextEncoding.GetString(Bytes, 60630, 8);
		}

		/// <summary>
		/// Reads 12 bytes at 55024, directly after GetText364's range of 55000 + 24.
		/// </summary>
		internal static string GetText273()
		{
			return TextEncoding.GetString(Bytes, 55024, 12);
		}

		internal static string GetText274()
		{
			return TextEncoding.GetString(Bytes, 66358, 14);
		}

		internal static string GetText275()
		{
			return TextEncoding.GetString(Bytes, 71398, 30);
		}

		internal static string GetText276()
		{
			return TextEncoding.GetString(Bytes, 70378, 14);
		}

		internal static string GetText277()
		{
			return TextEncoding.GetString(Bytes, 80576, 20);
		}

		internal static string GetText278()
		{
			return TextEncoding.GetString(Bytes, 77238, 20);
		}

		internal static string GetText279()
		{
			return TextEncoding.GetString(Bytes, 76694, 26);
		}

		/// <summary>
		/// Reads 298..302. GetText304 reads only the first 2 of these bytes.
		/// </summary>
		internal static string GetText280()
		{
			return TextEncoding.GetString(Bytes, 298, 4);
		}

		internal static string GetText281()
		{
			return TextEncoding.GetString(Bytes, 67618, 24);
		}

		internal static string GetText282()
		{
			return TextEncoding.GetString(Bytes, 24, 2);
		}

		internal static string GetText283()
		{
			return TextEncoding.GetString(Bytes, 67350, 8);
		}

		internal static string GetText284()
		{
			return TextEncoding.GetString(Bytes, 544, 24);
		}

		internal static string GetText285()
		{
			return TextEncoding.GetString(Bytes, 4178, 26);
		}

		/// <summary>
		/// Reads 792..796, inside GetText321's range 774..806. GetText289 (794..796) and GetText291
		/// (804..806) lie in that same range.
		/// </summary>
		internal static string GetText286()
		{
			return TextEncoding.GetString(Bytes, 792, 4);
		}

		/// <summary>
		/// Reads 1310..1314, ending where GetText293 begins.
		/// </summary>
		internal static string GetText287()
		{
			return TextEncoding.GetString(Bytes, 1310, 4);
		}

		internal static string GetText288()
		{
			return TextEncoding.GetString(Bytes, 1684, 24);
		}

		internal static string GetText289()
		{
			return TextEncoding.GetString(Bytes, 794, 2);
		}

		internal static string GetText290()
		{
			return TextEncoding.GetString(Bytes, 55542, 20);
		}

		internal static string GetText291()
		{
			return TextEncoding.GetString(Bytes, 804, 2);
		}

		internal static string GetText292()
		{
			return TextEncoding.GetString(Bytes, 644, 26);
		}

		internal static string GetText293()
		{
			return TextEncoding.GetString(Bytes, 1314, 24);
		}

		internal static string GetText294()
		{
			return TextEncoding.GetString(Bytes, 25566, 26);
		}

		internal static string GetText295()
		{
			return TextEncoding.GetString(Bytes, 4130, 6);
		}

		internal static string GetText296()
		{
			return TextEncoding.GetString(Bytes, 58126, 28);
		}

		internal static string GetText297()
		{
			return TextEncoding.GetString(Bytes, 58872, 12);
		}

		/// <summary>
		/// Reads 58872..58886, the same end as GetText318 (58866, 20 bytes). Likewise, GetText297
		/// and GetText317 both end at 58884.
		/// </summary>
		internal static string GetText298()
		{
			return TextEncoding.GetString(Bytes, 58872, 14);
		}

		internal static string GetText299()
		{
			return TextEncoding.GetString(Bytes, 242, 2);
		}

		internal static string GetText300()
		{
			return TextEncoding.GetString(Bytes, 54030, 8);
		}

		internal static string GetText301()
		{
			return TextEncoding.GetString(Bytes, 58530, 10);
		}

		internal static string GetText302()
		{
			return TextEncoding.GetString(Bytes, 30670, 16);
		}

		internal static string GetText303()
		{
			return TextEncoding.GetString(Bytes, 61032, 16);
		}

		internal static string GetText304()
		{
			return TextEncoding.GetString(Bytes, 298, 2);
		}

		internal static string GetText305()
		{
			return TextEncoding.GetString(Bytes, 14132, 10);
		}

		/// <summary>
		/// Reads 10 bytes at 65114. GetText307 reads 12 bytes from the same offset.
		/// </summary>
		internal static string GetText306()
		{
			return TextEncoding.GetString(Bytes, 65114, 10);
		}

		internal static string GetText307()
		{
			return TextEncoding.GetString(Bytes, 65114, 12);
		}

		internal static string GetText308()
		{
			return TextEncoding.GetString(Bytes, 48334, 10);
		}

		internal static string GetText309()
		{
			return TextEncoding.GetString(Bytes, 64532, 16);
		}

		/// <summary>
		/// Reads 16 bytes at 64168. GetText311 reads 18 bytes from the same start.
		/// </summary>
		internal static string GetText310()
		{
			return TextEncoding.GetString(Bytes, 64168, 16);
		}

		internal static string GetText311()
		{
			return TextEncoding.GetString(Bytes, 64168, 18);
		}

		internal static string GetText312()
		{
			return TextEncoding.GetString(Bytes, 63480, 26);
		}

		internal static string GetText313()
		{
			return TextEncoding.GetString(Bytes, 62172, 22);
		}

		internal static string GetText314()
		{
			return TextEncoding.GetString(Bytes, 5326, 8);
		}

		internal static string GetText315()
		{
			return TextEncoding.GetString(Bytes, 55590, 18);
		}

		internal static string GetText316()
		{
			return TextEncoding.GetString(Bytes, 60648, 36);
		}

		internal static string GetText317()
		{
			return TextEncoding.GetString(Bytes, 58866, 18);
		}

		internal static string GetText318()
		{
			return TextEncoding.GetString(Bytes, 58866, 20);
		}

		internal static string GetText319()
		{
			return TextEncoding.GetString(Bytes, 58524, 14);
		}

		internal static string GetText320()
		{
			return TextEncoding.GetString(Bytes, 58524, 16);
		}

		/// <summary>
		/// Reads 774..806, starting where GetText260 (768, 6 bytes) ends and ending where
		/// GetText323 begins. GetText323 (806, 18 bytes) and GetText322 (814, 10 bytes) both end at
		/// 824.
		/// </summary>
		internal static string GetText321()
		{
			return TextEncoding.GetString(Bytes, 774, 32);
		}

		internal static string GetText322()
		{
			return TextEncoding.GetString(Bytes, 814, 10);
		}

		internal static string GetText323()
		{
			return TextEncoding.GetString(Bytes, 806, 18);
		}

		/// <summary>
		/// Has the highest end of any getter, 99186 + 22 = 99208, so it fails first if Bytes is too
		/// short. It starts where GetText051 (99168, 18 bytes) ends.
		/// </summary>
		internal static string GetText324()
		{
			return TextEncoding.GetString(Bytes, 99186, 22);
		}

		internal static string GetText325()
		{
			return TextEncoding.GetString(Bytes, 65756, 36);
		}

		internal static string GetText326()
		{
			return TextEncoding.GetString(Bytes, 84576, 38);
		}

		/// <summary>
		/// Reads 75268..75300. GetText340 starts at 75238 and ends at the same byte, so this range
		/// is its last 32 bytes.
		/// </summary>
		internal static string GetText327()
		{
			return TextEncoding.GetString(Bytes, 75268, 32);
		}

		internal static string GetText328()
		{
			return TextEncoding.GetString(Bytes, 83048, 32);
		}

		internal static string GetText329()
		{
			return TextEncoding.GetString(Bytes, 37076, 34);
		}

		internal static string GetText330()
		{
			return TextEncoding.GetString(Bytes, 1846, 32);
		}

		internal static string GetText331()
		{
			return TextEncoding.GetString(Bytes, 4870, 130);
		}

		internal static string GetText332()
		{
			return TextEncoding.GetString(Bytes, 7298, 96);
		}

		internal static string GetText333()
		{
			return TextEncoding.GetString(Bytes, 82550, 86);
		}

		internal static string GetText334()
		{
			return TextEncoding.GetString(Bytes, 75502, 40);
		}

		internal static string GetText335()
		{
			return TextEncoding.GetString(Bytes, 74818, 38);
		}

		internal static string GetText336()
		{
			return TextEncoding.GetString(Bytes, 78586, 38);
		}

		internal static string GetText337()
		{
			return TextEncoding.GetString(Bytes, 72888, 38);
		}

		/// <summary>
		/// Reads 38 bytes from 77012, directly after GetText025's range of 77000 + 12.
		/// </summary>
		internal static string GetText338()
		{
			return TextEncoding.GetString(Bytes, 77012, 38);
		}

		internal static string GetText339()
		{
			return TextEncoding.GetString(Bytes, 76172, 70);
		}

		internal static string GetText340()
		{
			return TextEncoding.GetString(Bytes, 75238, 62);
		}

		internal static string GetText341()
		{
			return TextEncoding.GetString(Bytes, 74008, 116);
		}

		internal static string GetText342()
		{
			return TextEncoding.GetString(Bytes, 2800, 32);
		}

		internal static string GetText343()
		{
			return TextEncoding.GetString(Bytes, 85078, 38);
		}

		internal static string GetText344()
		{
			return TextEncoding.GetString(Bytes, 97828, 36);
		}

		internal static string GetText345()
		{
			return TextEncoding.GetString(Bytes, 96852, 26);
		}

		internal static string GetText346()
		{
			return TextEncoding.GetString(Bytes, 96436, 34);
		}

		internal static string GetText347()
		{
			return TextEncoding.GetString(Bytes, 95780, 22);
		}

		internal static string GetText348()
		{
			return TextEncoding.GetString(Bytes, 94740, 26);
		}

		internal static string GetText349()
		{
			return TextEncoding.GetString(Bytes, 93994, 34);
		}

		internal static string GetText350()
		{
			return TextEncoding.GetString(Bytes, 93250, 22);
		}

		/// <summary>
		/// Reads 87706..87732. GetText138 runs on to 87772, and GetText359 runs on from there to
		/// 87794, giving one contiguous run.
		/// </summary>
		internal static string GetText351()
		{
			return TextEncoding.GetString(Bytes, 87706, 26);
		}

		internal static string GetText352()
		{
			return TextEncoding.GetString(Bytes, 92688, 34);
		}

		internal static string GetText353()
		{
			return TextEncoding.GetString(Bytes, 91808, 22);
		}

		internal static string GetText354()
		{
			return TextEncoding.GetString(Bytes, 91232, 26);
		}

		internal static string GetText355()
		{
			return TextEncoding.GetString(Bytes, 79650, 34);
		}

		internal static string GetText356()
		{
			return TextEncoding.GetString(Bytes, 84704, 22);
		}

		internal static string GetText357()
		{
			return TextEncoding.GetString(Bytes, 89600, 26);
		}

		internal static string GetText358()
		{
			return TextEncoding.GetString(Bytes, 88510, 34);
		}

		internal static string GetText359()
		{
			return TextEncoding.GetString(Bytes, 87772, 22);
		}

		internal static string GetText360()
		{
			return TextEncoding.GetString(Bytes, 86570, 30);
		}

		internal static string GetText361()
		{
			return TextEncoding.GetString(Bytes, 86092, 44);
		}

		internal static string GetText362()
		{
			return TextEncoding.GetString(Bytes, 85492, 24);
		}

		/// <summary>
		/// GetText363 to GetText366 each read 24 bytes, and GetText367 to GetText371 each read 46,
		/// but from different offsets. Equal counts say nothing about whether the decoded texts
		/// match.
		/// </summary>
		internal static string GetText363()
		{
			return TextEncoding.GetString(Bytes, 57318, 24);
		}

		internal static string GetText364()
		{
			return TextEncoding.GetString(Bytes, 55000, 24);
		}

		internal static string GetText365()
		{
			return TextEncoding.GetString(Bytes, 52056, 24);
		}

		internal static string GetText366()
		{
			return TextEncoding.GetString(Bytes, 49126, 24);
		}

		internal static string GetText367()
		{
			return TextEncoding.GetString(Bytes, 57772, 46);
		}

		internal static string GetText368()
		{
			return TextEncoding.GetString(Bytes, 56652, 46);
		}

		internal static string GetText369()
		{
			return TextEncoding.GetString(Bytes, 54594, 46);
		}

		internal static string GetText370()
		{
			return TextEncoding.GetString(Bytes, 51628, 46);
		}

		internal static string GetText371()
		{
			return TextEncoding.GetString(Bytes, 48714, 46);
		}

		internal static string GetText372()
		{
			return TextEncoding.GetString(Bytes, 91284, 34);
		}

		internal static string GetText373()
		{
			return TextEncoding.GetString(Bytes, 46838, 42);
		}

		internal static string GetText374()
		{
			return TextEncoding.GetString(Bytes, 4298, 56);
		}

		internal static string GetText375()
		{
			return TextEncoding.GetString(Bytes, 52738, 32);
		}

		internal static string GetText376()
		{
			return TextEncoding.GetString(Bytes, 420, 12);
		}

		internal static string GetText377()
		{
			return TextEncoding.GetString(Bytes, 270, 10);
		}

		internal static string GetText378()
		{
			return TextEncoding.GetString(Bytes, 93026, 28);
		}

		internal static string GetText379()
		{
			return TextEncoding.GetString(Bytes, 98448, 44);
		}

		internal static string GetText380()
		{
			return TextEncoding.GetString(Bytes, 97210, 44);
		}

		/// <summary>
		/// Reads 1442..1480, the longest of the three reads that start at 1442.
		/// </summary>
		internal static string GetText381()
		{
			return TextEncoding.GetString(Bytes, 1442, 38);
		}

		internal static string GetText382()
		{
			return TextEncoding.GetString(Bytes, 94370, 38);
		}

		internal static string GetText383()
		{
			return TextEncoding.GetString(Bytes, 61354, 34);
		}

		internal static string GetText384()
		{
			return TextEncoding.GetString(Bytes, 62652, 34);
		}

		internal static string GetText385()
		{
			return TextEncoding.GetString(Bytes, 62194, 28);
		}

		internal static string GetText386()
		{
			return TextEncoding.GetString(Bytes, 61420, 28);
		}

		internal static string GetText387()
		{
			return TextEncoding.GetString(Bytes, 1442, 20);
		}

		internal static string GetText388()
		{
			return TextEncoding.GetString(Bytes, 60360, 28);
		}

		internal static string GetText389()
		{
			return TextEncoding.GetString(Bytes, 59370, 32);
		}

		internal static string GetText390()
		{
			return TextEncoding.GetString(Bytes, 58664, 42);
		}

		internal static string GetText391()
		{
			return TextEncoding.GetString(Bytes, 56380, 40);
		}

		internal static string GetText392()
		{
			return TextEncoding.GetString(Bytes, 58154, 28);
		}

		internal static string GetText393()
		{
			return TextEncoding.GetString(Bytes, 55964, 40);
		}

		internal static string GetText394()
		{
			return TextEncoding.GetString(Bytes, 49406, 28);
		}

		internal static string GetText395()
		{
			return TextEncoding.GetString(Bytes, 53510, 40);
		}

		internal static string GetText396()
		{
			return TextEncoding.GetString(Bytes, 49434, 28);
		}

		internal static string GetText397()
		{
			return TextEncoding.GetString(Bytes, 50580, 40);
		}

		internal static string GetText398()
		{
			return TextEncoding.GetString(Bytes, 49746, 28);
		}

		internal static string GetText399()
		{
			return TextEncoding.GetString(Bytes, 47790, 40);
		}

		internal static string GetText400()
		{
			return TextEncoding.GetString(Bytes, 47312, 46);
		}

		internal static string GetText401()
		{
			return TextEncoding.GetString(Bytes, 46176, 42);
		}

		internal static string GetText402()
		{
			return TextEncoding.GetString(Bytes, 45288, 34);
		}

		internal static string GetText403()
		{
			return TextEncoding.GetString(Bytes, 41868, 30);
		}

		internal static string GetText404()
		{
			return TextEncoding.GetString(Bytes, 44488, 50);
		}

		internal static string GetText405()
		{
			return TextEncoding.GetString(Bytes, 43404, 42);
		}

		internal static string GetText406()
		{
			return TextEncoding.GetString(Bytes, 42614, 42);
		}

		internal static string GetText407()
		{
			return TextEncoding.GetString(Bytes, 41822, 46);
		}

		internal static string GetText408()
		{
			return TextEncoding.GetString(Bytes, 41262, 36);
		}

		internal static string GetText409()
		{
			return TextEncoding.GetString(Bytes, 40350, 38);
		}

		internal static string GetText410()
		{
			return TextEncoding.GetString(Bytes, 39592, 62);
		}

		internal static string GetText411()
		{
			return TextEncoding.GetString(Bytes, 38136, 54);
		}

		internal static string GetText412()
		{
			return TextEncoding.GetString(Bytes, 37022, 54);
		}

		internal static string GetText413()
		{
			return TextEncoding.GetString(Bytes, 35918, 46);
		}

		internal static string GetText414()
		{
			return TextEncoding.GetString(Bytes, 31134, 36);
		}

		/// <summary>
		/// Reads 34562..34600. GetText179 starts at 34568 and ends at the same byte.
		/// </summary>
		internal static string GetText415()
		{
			return TextEncoding.GetString(Bytes, 34562, 38);
		}

		internal static string GetText416()
		{
			return TextEncoding.GetString(Bytes, 33598, 48);
		}

		internal static string GetText417()
		{
			return TextEncoding.GetString(Bytes, 27798, 38);
		}

		/// <summary>
		/// Reads 31622..31662. GetText180 starts at 31628 and ends at the same byte.
		/// </summary>
		internal static string GetText418()
		{
			return TextEncoding.GetString(Bytes, 31622, 40);
		}

		internal static string GetText419()
		{
			return TextEncoding.GetString(Bytes, 30562, 36);
		}

		internal static string GetText420()
		{
			return TextEncoding.GetString(Bytes, 29586, 32);
		}

		/// <summary>
		/// Reads 28936..28990, which fully contains GetText181's range of 28942..28990.
		/// </summary>
		internal static string GetText421()
		{
			return TextEncoding.GetString(Bytes, 28936, 54);
		}
	}
}
