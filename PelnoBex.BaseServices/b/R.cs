namespace PelnoBex.BaseServices
{
    /// <summary>
    /// The string pool b.ak under the name the rest of the assembly calls it by: R adds nothing,
    /// every R.xyz() is b.ak.xyz().
    /// </summary>
    internal class R : global::b.ak
    {
    }
}
