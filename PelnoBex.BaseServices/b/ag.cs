namespace b
{
    using System;

    /// <summary>
    /// Builds the registration signature: the machine code, the signature over product code, key
    /// and machine code, and the value sent beside them. How they are made is not part of the
    /// sources, so each call refuses and no signature or key that could pass a check is made.
    /// </summary>
    internal sealed class ag
    {
        internal static string bdb()
        {
            throw new NotSupportedException("The registration signature is not available.");
        }

        internal static string bcy(string source)
        {
            throw new NotSupportedException("The registration signature is not available.");
        }

        internal static string ezu()
        {
            throw new NotSupportedException("The registration signature is not available.");
        }
    }
}
