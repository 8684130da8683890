namespace b
{
    using System;

    /// <summary>
    /// Builds the registration signature: the machine code, the signature over product code, key
    /// and machine code, and the value sent beside them. The way these are made belongs to the
    /// licence library, which is not part of the sources, so each call refuses and no signature
    /// or key that could pass a check is ever made.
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
