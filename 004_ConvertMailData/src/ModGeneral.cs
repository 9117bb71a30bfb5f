/*
 * Checks whether files and folders exist, keeps a persistent message counter on disk, builds an
 * MD5 hex digest of a string and launches a file or program. GetMsgNum2 keeps its counter in a
 * main file and a backup file inside the given folder. Both file names end in g_DataFileExtension.
 * FileExists is the check that GetMsgNum2 and ModZip use before they touch a file.
 */
using System;
using System.Data;
using System.Text;
using System.IO;
using System.Diagnostics;
using Microsoft.VisualBasic;
using System.Security.Cryptography;

namespace ConvertMailData
{
	internal static partial class ModGeneral
	{
		/// <summary>
		/// Ending for the counter file names in GetMsgNum2; with ".ste" the main file is MsgNum.ste
		/// and the backup is MsgNumback.ste.
		/// </summary>
		static public string g_DataFileExtension = ".ste";

		//ファイルの存在チェック
		static public bool FileExists(string FileFullPath)
		{
			//ファイルのフルパス
			FileInfo fl = new FileInfo(FileFullPath);

			// FileInfo.Exists is false for a missing path and also for a path that names a
			// directory.
			return fl.Exists;
		}

		//フォルダの存在チェック
		static public bool FolderExists(string FolderPath)
		{
			//フォルダのパス
			DirectoryInfo dr = new DirectoryInfo(FolderPath);

			// DirectoryInfo.Exists is false when the path names a file rather than a folder.
			return dr.Exists;
		}

		//GetMsgNum2
		static public string GetMsgNum2(string DefaultFolder)
		{
			string GetMsgNum2 = "";

			try
			{
				string FilePath = DefaultFolder + @"\MsgNum" + g_DataFileExtension;
				string FilePathB = DefaultFolder + @"\MsgNumback" + g_DataFileExtension;
				string TempStr = "";
				string TempStrB = null;

				if(FileExists(FilePath))
				{
					StreamReader objReader = new StreamReader(FilePath);
					// Only the first line is read; an empty file gives null, which the
					// IsNullOrEmpty test below treats the same as a missing file.
					TempStr = objReader.ReadLine();
					TempStr = Strings.Trim(TempStr);
					objReader.Close();
				}

				if(FileExists(FilePathB))
				{
					StreamReader objReader = new StreamReader(FilePathB);
					TempStrB = objReader.ReadLine();
					objReader.Close();
					TempStrB = Strings.Trim(TempStrB);
				}

				long TempNO = 0;
				long TempNObak = 0;
				// A value counts only when IsDigit accepts it; otherwise it stays 0.
				if(!string.IsNullOrEmpty(TempStr))
				{
					if(IsDigit(TempStr))
					{
						TempNO = Convert.ToInt64(TempStr);
					}
				}
				if(!string.IsNullOrEmpty(TempStrB))
				{
					if(IsDigit(TempStrB))
					{
						TempNObak = Convert.ToInt64(TempStrB);
					}
				}

				// Taking the larger of the two lets the backup restore the counter if the main
				// file is lost or reset; e.g. main "7" and backup "9" give 10, written to both
				// files.
				if (TempNObak > TempNO) TempNO = TempNObak;
				//もし小于0
				if (TempNO < 0)
				{
					TempNO = 0;
				}

				// checked makes an increment past long.MaxValue throw, so the catch returns "0"
				// and neither file changes.
				long TempNO2 = checked(TempNO + 1);
				StreamWriter objWriter = new StreamWriter(FilePath, false);
				objWriter.Write(Convert.ToString(TempNO2));
				objWriter.Close();

				objWriter = new StreamWriter(FilePathB, false);
				objWriter.Write(Convert.ToString(TempNO2));
				objWriter.Close();

				GetMsgNum2 = Convert.ToString(TempNO2);
			}
			catch (Exception ex)
			{
				// Any failure shows a message box and returns "0"; a real counter is always 1 or
				// more, so "0" marks the failure.
				Interaction.MsgBox(ex.Message.ToString(), MsgBoxStyle.Critical, "modMail-GetMSGNum");
				GetMsgNum2 = "0";
			}
			return GetMsgNum2;
		}

		//获取字符串的MD5值
		static public string DigestStrToHexStr(string SourceString)
		{
			byte B;
			byte[] bytesToHash = Encoding.Default.GetBytes(SourceString);
			byte[] ret;
			string DigestStrToHexStr = null;
			MD5CryptoServiceProvider oMD5;
			oMD5 = new MD5CryptoServiceProvider();
			ret = oMD5.TransformFinalBlock(bytesToHash, 0, bytesToHash.Length);
			// oMD5.Hash is filled only after TransformFinalBlock, so the order matters; each byte
			// becomes two lowercase hex digits, e.g. 0x0A gives "0a" through PadLeft, for 32
			// characters in all.
			foreach (byte ForEachB in oMD5.Hash)
			{
				B = ForEachB;
				DigestStrToHexStr += Convert.ToString(B, 16).PadLeft(2, Convert.ToChar("0"));
			}
			oMD5.Clear();
			return DigestStrToHexStr;
		}

		//FileExecute
		static public void FileExecute(string FileName, string para = "")
		{
			try
			{
				System.Diagnostics.Process myProcess = new System.Diagnostics.Process();
				myProcess.StartInfo.FileName = FileName;
				myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal;
				// Arguments are set only when para is not blank.
				if(Strings.Trim(para) != "")
				{
					myProcess.StartInfo.Arguments = para; //参数
				}
				myProcess.Start();
			}
			catch(Exception ex)
			{
				
			}
		}

	}
}
