/// <summary>
/// Holds three static string-to-int lookup tables that start as null, so any code reading them must
/// assign them first.
/// </summary>
internal class StringIndexes {
    internal static System.Collections.Generic.Dictionary<string, int> NameIds = (System.Collections.Generic.Dictionary<string, int>) null;
    internal static System.Collections.Generic.Dictionary<string, int> TypeIds = (System.Collections.Generic.Dictionary<string, int>) null;
    internal static System.Collections.Generic.Dictionary<string, int> MemberIds = (System.Collections.Generic.Dictionary<string, int>) null;
}
