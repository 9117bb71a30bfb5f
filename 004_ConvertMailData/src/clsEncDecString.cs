using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace ConvertMailData
{
	/// <summary>
	/// The string encryption of 009's clsEncDecString.vb (the one MelsaNor's frmLogin uses for
	/// Da736134 and Cont736134), in C#: Rijndael with the key padded with "X" to 32 ASCII
	/// characters, a fixed IV, and the bytes written as upper-case hex pairs.
	/// </summary>
	internal class clsEncDecString
	{
		private static readonly byte[] bytIV = {
			0x79, 0xF1, 0x0A, 0x01, 0x84, 0x4A, 0x0B, 0x27,
			0xFF, 0x5B, 0x2D, 0x4E, 0x0E, 0xD3, 0x16, 0x3E};

		private static byte[] MakeKey(string vstrKey)
		{
			vstrKey = vstrKey.Length >= 32 ? vstrKey.Substring(0, 32) : vstrKey.PadRight(32, 'X');
			return Encoding.ASCII.GetBytes(vstrKey);
		}

		public string EncryptString128Bit(string vstrTextToBeEncrypted, string vstrEncryptionKey)
		{
			byte[] bytValue = Encoding.UTF8.GetBytes(vstrTextToBeEncrypted.Replace("\0", ""));
			RijndaelManaged objRijndaelManaged = new RijndaelManaged();
			byte[] bytEncoded = objRijndaelManaged.CreateEncryptor(MakeKey(vstrEncryptionKey), bytIV).TransformFinalBlock(bytValue, 0, bytValue.Length);
			StringBuilder sb = new StringBuilder();
			foreach (byte b in bytEncoded) sb.Append(b.ToString("X2"));
			return sb.ToString();
		}

		// Text that does not decrypt gives "" (the VB original swallows that error too).
		public string DecryptString128Bit(string vstrStringToBeDecrypted, string vstrDecryptionKey)
		{
			try
			{
				byte[] bytDVal = new byte[vstrStringToBeDecrypted.Length / 2];
				for (int i = 0; i < bytDVal.Length; i++)
					bytDVal[i] = Convert.ToByte(vstrStringToBeDecrypted.Substring(i * 2, 2), 16);
				RijndaelManaged objRijndaelManaged = new RijndaelManaged();
				byte[] bytTemp = objRijndaelManaged.CreateDecryptor(MakeKey(vstrDecryptionKey), bytIV).TransformFinalBlock(bytDVal, 0, bytDVal.Length);
				return Encoding.UTF8.GetString(bytTemp).Replace("\0", "");
			}
			catch (Exception)
			{
				return "";
			}
		}
	}
}
