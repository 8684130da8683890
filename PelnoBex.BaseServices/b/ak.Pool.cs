/*
 * Provides a long run of parameterless static string accessors on the partial class ak. Each
 * accessor decodes a zero-length span of the shared byte array h with the shared Encoding e. Data
 * goes from those two static fields through Encoding.GetString(h, 0, 0) to the caller, with no
 * caching, locking or per-call state. No accessor reads any byte of h, so once both fields are
 * set, a call returns an empty string under any built-in encoding, whichever encoding e holds. The
 * only order the code needs is that e and h are both assigned before the first accessor runs;
 * until then each call throws instead of returning.
 */
namespace b
{
    using System.Text;

    internal partial class ak
    {
        /// <summary>
        /// The pool itself: the bytes every accessor reads and the encoding that turns them into
        /// text. Neither is part of the sources, so both stay unassigned and every accessor fails.
        /// </summary>
        private static Encoding e;

        /// <summary>
        /// This field has no initializer, so as a static reference field it holds null until
        /// something assigns it. Any array, including a zero-length one, fits the range the
        /// accessors pass, because index 0 plus count 0 is 0, and that never exceeds Length.
        /// </summary>
        private static byte[] h;

        // The accessors below are called but their positions are not in the sources: each reads
        // an empty span at 0.
        internal static string bfw()
        {
            // The receiver e is evaluated, then h is loaded, then GetString is called with index 0
            // and count 0. If e is null, the invocation throws NullReferenceException. If e is set
            // but h is null, GetString throws ArgumentNullException. With both set, zero bytes are
            // decoded and a built-in encoding returns an empty string.
            return e.GetString(h, 0, 0);
        }

        internal static string bfy()
        {
            // No exception handler wraps the call, so whatever exception the null receiver or
            // GetString raises reaches the caller of bfy unchanged.
            return e.GetString(h, 0, 0);
        }

        internal static string bga()
        {
            // Nothing is cached between calls. Each call rereads both static fields, so a
            // reassignment of e or h takes effect on the very next call to bga or to any sibling
            // accessor.
            return e.GetString(h, 0, 0);
        }

        internal static string bgx()
        {
            // The bytes stored in h never affect the result, because count is 0. Replacing h with
            // a 1-byte array or a 1,000-byte array gives the same empty string. Only replacing h
            // with null changes the outcome, to an ArgumentNullException.
            return e.GetString(h, 0, 0);
        }

        internal static string bjw()
        {
            // The decoder reads no bytes, so a multi-byte encoding such as UTF-8 meets no
            // truncated sequence here. The content of h therefore cannot trigger a decoder
            // fallback or its exception.
            return e.GetString(h, 0, 0);
        }

        internal static string bjx()
        {
            // Reading a static reference field is atomic in .NET, so a concurrent writer cannot
            // leave this call with a torn reference. If e and h are replaced one after the other,
            // however, the call may see the new value of one field and the old value of the other.
            return e.GetString(h, 0, 0);
        }

        internal static string bkb()
        {
            // With both fields set, bkb() == bkc() is true, and so is bkb().Length == 0, so a
            // caller cannot tell accessors apart by the string they return.
            return e.GetString(h, 0, 0);
        }

        internal static string bkc()
        {
            // GetString rejects a negative index or count and an index plus count beyond h.Length.
            // Here both values are 0, so the check passes for any h.Length from 0 upward, and no
            // ArgumentOutOfRangeException can come from this call.
            return e.GetString(h, 0, 0);
        }

        internal static string bkd()
        {
            // With e set to a built-in encoding and h non-null, string.IsNullOrEmpty(bkd()) is
            // true, because GetString returns a string object rather than null and that string
            // holds zero characters.
            return e.GetString(h, 0, 0);
        }

        internal static string bke()
        {
            // The method is static, so callers invoke it as ak.bke() with no instance. It is
            // internal, so only code in the same assembly can reach it.
            return e.GetString(h, 0, 0);
        }

        internal static string bkh()
        {
            // Concatenation gains nothing from the result. For example, bkh() + bkh() + "x" gives
            // "x", since each call contributes zero characters when both fields are set.
            return e.GetString(h, 0, 0);
        }

        internal static string bmj()
        {
            // If e holds a custom Encoding subclass, the result is whatever that subclass's
            // GetString override returns for a zero count. Only the built-in encodings are known
            // to return an empty string here.
            return e.GetString(h, 0, 0);
        }

        internal static string bmu()
        {
            // Assignment must come before use. If h is assigned before e, a call in the gap throws
            // NullReferenceException. If e is assigned first, a call in the gap throws
            // ArgumentNullException from GetString.
            return e.GetString(h, 0, 0);
        }

        internal static string bmv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string bmw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string bmx()
        {
            // Trace with e set to Encoding.UTF8 and h a 16-byte array: index 0 and count 0 pass
            // the range check (0 + 0 ≤ 16), the decoder reads nothing, and bmx returns a string of
            // length 0.
            return e.GetString(h, 0, 0);
        }

        internal static string bmz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string bna()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string bnb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string bnc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string bpr()
        {
            // Trace with e set to Encoding.Unicode and h an empty array: the range check compares
            // 0 + 0 with Length 0 and passes, so bpr returns an empty string instead of throwing.
            return e.GetString(h, 0, 0);
        }

        internal static string crx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string csz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string cty()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string cvb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string dav()
        {
            // Trace with e set and h null: the call on e goes through, then GetString rejects the
            // null array with ArgumentNullException before its range check, so dav never returns a
            // value.
            return e.GetString(h, 0, 0);
        }

        internal static string ebk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebq()
        {
            // Trace with e null: the invocation on e throws NullReferenceException before
            // GetString runs. A null h therefore produces no ArgumentNullException in this case,
            // even when both fields are null.
            return e.GetString(h, 0, 0);
        }

        internal static string ebr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebs()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebt()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebv()
        {
            // ebv writes no field and changes no state. Calling it any number of times, in any
            // order relative to its siblings, has no effect beyond the returned string or the
            // thrown exception.
            return e.GetString(h, 0, 0);
        }

        internal static string ebw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eby()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ebz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eca()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ece()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecf()
        {
            // Every accessor in this class has the same body. A change to the shared expression
            // must be repeated in each method, or results would depend on which accessor a caller
            // happens to use.
            return e.GetString(h, 0, 0);
        }

        internal static string ecg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ech()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eci()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eck()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eco()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecp()
        {
            // The index argument is a byte offset into h, not a character offset. With count 0 the
            // difference has no effect, since no byte at or after h[0] is read.
            return e.GetString(h, 0, 0);
        }

        internal static string ecq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecs()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ect()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ecz()
        {
            // The result depends only on whether e and h are null and on e's runtime type, never
            // on the length or contents of h. At any given moment, ecz therefore returns the same
            // value as every sibling.
            return e.GetString(h, 0, 0);
        }

        internal static string eda()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ede()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eds()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edt()
        {
            // Trace with e and h set, then e reset to null: a call before the reset returns an
            // empty string, and a call after it throws NullReferenceException. The result always
            // follows the fields as they stand when the call is made.
            return e.GetString(h, 0, 0);
        }

        internal static string edu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string edz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eea()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eeb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eec()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eed()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eee()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eef()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eeg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eeh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eei()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eej()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eek()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eel()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eem()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string een()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eeo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eep()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eeq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eer()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ees()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eet()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eeu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eev()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eew()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eex()
        {
            // Encoding.GetString keeps no state between calls, unlike a Decoder object. Calls
            // interleaved across threads therefore each decode their own empty span and each get
            // an empty string.
            return e.GetString(h, 0, 0);
        }

        internal static string eey()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eez()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efa()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efe()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eff()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efr()
        {
            // Every accessor raises the same exception types from the same expression. When one
            // fails, only the stack trace shows which accessor was called.
            return e.GetString(h, 0, 0);
        }

        internal static string efs()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eft()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string efz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ega()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ege()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egl()
        {
            // With no bytes decoded, there is no preamble to strip or misread. Even with
            // Encoding.UTF8 or Encoding.Unicode in e, the result of egl has length 0.
            return e.GetString(h, 0, 0);
        }

        internal static string egm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ego()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egs()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egt()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string egz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eha()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehe()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehf()
        {
            // A caller that passes the result on as a format string gets an empty string back. For
            // example, string.Format(ehf()) yields "" when both fields are set.
            return e.GetString(h, 0, 0);
        }

        internal static string ehg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eho()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehs()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eht()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ehz()
        {
            // Nothing in the accessor reads h.Length. The only bound check is inside GetString,
            // and with index 0 and count 0 it passes for every non-null array.
            return e.GetString(h, 0, 0);
        }

        internal static string eia()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eib()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eic()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eid()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eie()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eif()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eig()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eih()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eii()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eij()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eik()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eil()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eim()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ein()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eio()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eip()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eiq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eir()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eis()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eit()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eiu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eiv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eiw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eix()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eiy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eiz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eja()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eje()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eji()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejs()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejt()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eju()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ejz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eka()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eke()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekh()
        {
            // The return value never depends on earlier calls. A first call and a thousandth call
            // to ekh return equal strings as long as e and h are unchanged and non-null.
            return e.GetString(h, 0, 0);
        }

        internal static string eki()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eko()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eks()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekt()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eku()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eky()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ekz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ela()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eld()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ele()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eli()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ell()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eln()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string els()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elt()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ely()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string elz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ema()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eme()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eml()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emp()
        {
            // The code does not synchronize around e and h. A caller that needs a stable result
            // across several accessor calls must make sure the fields are not reassigned
            // meanwhile.
            return e.GetString(h, 0, 0);
        }

        internal static string emq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ems()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emt()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string emz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ena()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string end()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ene()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eng()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eni()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eno()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ens()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ent()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string env()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eny()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string enz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoa()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eob()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eod()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoe()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eof()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eog()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eok()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eol()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eom()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eon()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eop()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eor()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eos()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eot()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eou()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eov()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eow()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eox()
        {
            // Trace with e set to Encoding.ASCII and h a 3-byte array: the range 0..0 is inside
            // 0..3, no byte is mapped to a character, and eoz returns an empty string.
            return e.GetString(h, 0, 0);
        }

        internal static string eoy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eoz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epa()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epe()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eph()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eps()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ept()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string epz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqa()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqe()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eql()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqs()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqt()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string equ()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eqz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string era()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ere()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erf()
        {
            // The accessor takes no arguments, so it has no input of its own to validate. Its only
            // preconditions are that e is non-null and that h is non-null.
            return e.GetString(h, 0, 0);
        }

        internal static string erg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eri()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ern()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ero()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string err()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ers()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ert()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eru()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ery()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string erz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esa()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ese()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eso()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ess()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string est()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string esz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eta()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ete()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eth()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eti()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etn()
        {
            // When e and h are set, a caller's check such as if (etn().Length > 0) is false under
            // a built-in encoding, so any branch guarded by a non-empty result is skipped.
            return e.GetString(h, 0, 0);
        }

        internal static string eto()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ets()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ett()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string ety()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string etz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eua()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eub()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eud()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eue()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eug()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eui()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eul()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eum()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eun()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eup()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eur()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eus()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eut()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eux()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string euz()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eva()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evb()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evc()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evd()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string eve()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evf()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evg()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evh()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evi()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evj()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evk()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evl()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evm()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evn()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evo()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evp()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evr()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evs()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evt()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evu()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evw()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evx()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evy()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string evz()
        {
            return e.GetString(h, 0, 0);
        }

        /// <summary>
        /// ezv uses the same zero-length read as the accessors before it. With both fields set it
        /// returns an empty string, and with either field null it throws as described for bfw.
        /// </summary>
        internal static string ezv()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string fap()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string faq()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string far()
        {
            return e.GetString(h, 0, 0);
        }

        internal static string fas()
        {
            return e.GetString(h, 0, 0);
        }

        /// <summary>
        /// The name uses letters outside ASCII, which C# allows in identifiers. Callers must use
        /// exactly the same characters to bind to this accessor, whose body matches every other one
        /// in the class.
        /// </summary>
        internal static string ªя()
        {
            return e.GetString(h, 0, 0);
        }
    }
}
