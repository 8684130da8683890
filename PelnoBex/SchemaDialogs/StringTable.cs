/*
 * Masks bytes in place by XOR with the executing assembly's public key, so applying it twice
 * restores the input and the same array is returned.
 */
namespace SchemaDialogs {
    internal sealed partial class StringTable {
        internal static byte[] ApplyKeyMask(byte[] data) {
            byte[] key = System.Reflection.Assembly.GetExecutingAssembly().GetName().GetPublicKey();
            byte keyLength = (byte) key.Length;
            for (int i = 0; i < data.Length; i++) {
                // The key index is i with keyLength's bits cleared, truncated to one byte:
                // keyLength 0xA0 and i 0x25 give key[0x05].
                data[i] = (byte) (data[i] ^ key[(int) ((byte) (~keyLength & i))]);
            }
            return data;
        }
    }
}
