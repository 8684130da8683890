using System;
using System.Drawing;
using System.Data;
using System.IO;
using System.Resources;
using System.Security.Cryptography;
using System.Text;

namespace Cyralor.Framework.Cryptography
{
    public class SecurityUtils
    {

        public static String DecryptConnectionString(String ConnectionString, String FullPath, String KeyFileName, String IVFileName)
        {

            byte[] stageKey;
            byte[] stageIV;

            int[] iKeyArr;
            int[] iIVArr;

            ResourceManager resources = new System.Resources.ResourceManager(typeof(MainForm));
            Bitmap bmpImage = (Bitmap)resources.GetObject("CatImage1.Image");

            MemoryStream stmImage = new MemoryStream();
           
            // Save the bitmap into a memory stream
            bmpImage.Save(stmImage, System.Drawing.Imaging.ImageFormat.Gif);

            // Get the unencrypted Key/IV values
            GetPrivateKeyIV(out iKeyArr, out iIVArr);

            // Create first stage key and IV arrays
            byte[] imageBytes = stmImage.GetBuffer();
            stageKey = new byte[iKeyArr.Length];
            stageIV = new byte[iIVArr.Length];

            for (int nPos = 0; nPos < iKeyArr.Length; nPos++) { stageKey.SetValue(imageBytes[iKeyArr[nPos]], nPos); }
            for (int nPos = 0; nPos < iIVArr.Length; nPos++) { stageIV.SetValue(imageBytes[iIVArr[nPos]], nPos); }

            // Decrypt the connection string (first level)
            string finalConnectionString = DecryptString(ConnectionString, stageKey, stageIV);

            // Read the second stage bits
            byte[] stageTwoKey = ReadKeyFile(FullPath, KeyFileName);
            byte[] stageTwoIV = ReadIVFile(FullPath, IVFileName);

            // Decrypt the connection string (second level)
            finalConnectionString = DecryptString(finalConnectionString, stageTwoKey, stageTwoIV);

            return finalConnectionString;
        }

        private static String DecryptString(String InputText, byte[] bKey, byte[] bIv)
        {

            // Declare the RijndaelManaged object used to encrypt the string
            RijndaelManaged RijndaelCipher = new RijndaelManaged();

            // Convert the encrypted text string to a byte array
            byte[] EncryptedData = Convert.FromBase64String(InputText);

            // Create an Rijndael decryptor object
            ICryptoTransform Decryptor = RijndaelCipher.CreateDecryptor(bKey, bIv);

            // Create the crypto stream object, passing the constructor
            // the Rijndael decryptor object
            MemoryStream msDecrypt = new MemoryStream(EncryptedData);
            CryptoStream csDecrypt = new CryptoStream(msDecrypt, Decryptor, CryptoStreamMode.Read);

            byte[] DecryptedData = new byte[EncryptedData.Length];

            // Read the data out of the crypto stream
            int DecryptedCount = csDecrypt.Read(DecryptedData, 0, DecryptedData.Length);

            msDecrypt.Close();
            csDecrypt.Close();

            return Encoding.Unicode.GetString(DecryptedData, 0, DecryptedCount);
        }

        private static byte[] ReadKeyFile(String FullPath, String KeyFileName)
        {

            String KeyFilePath = Path.Combine(FullPath, KeyFileName);
            byte[] nKey = new byte[32];

            try
            {
                FileStream fsKey = new FileStream(KeyFilePath, FileMode.Open, FileAccess.Read);
                fsKey.Read(nKey, 0, 32);
                fsKey.Close();
            }
            catch
            {
                return null;
            }

            return nKey;
        }

        private static byte[] ReadIVFile(String FullPath, String IVFileName)
        {

            String IVFilePath = Path.Combine(FullPath, IVFileName);
            byte[] nIV = new byte[16];

            try
            {
                FileStream fsIV = new FileStream(IVFilePath, FileMode.Open, FileAccess.Read);
                fsIV.Read(nIV, 0, 16);
                fsIV.Close();
            }
            catch
            {
                return null;
            }

            return nIV;
        }

        private static void GetPrivateKeyIV(out int[] iKeyArr, out int[] iIVArr)
        {
            // Placeholder positions; supply the real key/IV positions from secure configuration
            iKeyArr = new int[32];
            iIVArr = new int[16];
        }


    }
}
