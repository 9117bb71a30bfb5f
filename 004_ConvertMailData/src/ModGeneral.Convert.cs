using System;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace ConvertMailData
{
	internal static partial class ModGeneral
	{
		// The key of Da736134 and Cont736134, as MelsaNor's frmLogin.ConvertOldMailData uses it.
		private const string CONVERT_KEY = "CONVERT_KEY_PLACEHOLDER";

		// MelsaNor's own folders (FolderName); an account's other folders are listed in its Folder file.
		static string[] FolderName = { "Inbox", "Outbox", "Sent Items", "Trash", "Drafts" };

		// The account sections MelsaNor's LoadAccount reads: section suffix, then its keys.
		static string[][] AccntKeys = {
			new[] { "From", "Name", "Email" },
			new[] { "Logon", "Username", "Password" },
			new[] { "Receive", "Server", "Port", "LeaveMail", "POPSSL" },
			new[] { "Send", "Server", "Port", "LogonPOP", "SMTPSSL", "RTLDoc" },
			new[] { "Sig", "AddSig", "NoSigReply" },
			new[] { "Proxy", "ProxyEnable", "ProxyAddress", "ProxyPort", "ProxyType", "ProxyAuth", "ProxyUserName", "ProxyPassword" } };

		/// <summary>
		/// Started by MelsaNor's login (Convert\ConvertMailData.exe): takes the passphrase from
		/// Da736134, brings the old store into MelsaNor's Default folder, marks Cont736134 "continue"
		/// while converting and "no" once done, and starts MelsaNor again.
		/// </summary>
		[STAThread]
		static public void Main()
		{
			string sPath = Application.StartupPath;
			string sMelsaNor = Path.GetDirectoryName(sPath);
			clsEncDecString clsCrypto = new clsEncDecString();
			try
			{
				string sPassFile = sPath + @"\Da736134" + g_DataFileExtension;
				if (FileExists(sPassFile))
				{
					StreamReader sr = new StreamReader(sPassFile);
					string strPass = Strings.Trim(sr.ReadLine());
					sr.Close();
					File.Delete(sPassFile);
					ModZip.g_LoginPass = clsCrypto.DecryptString128Bit(strPass, CONVERT_KEY);
					if (ModZip.g_LoginPass != "")
					{
						WriteText(sPath + @"\Cont736134" + g_DataFileExtension, clsCrypto.EncryptString128Bit("continue", CONVERT_KEY));
						ConvertOldMail(Strings.Left(sPath, 1) + @":\Program\mymail\Default", sMelsaNor + @"\Default");
						WriteText(sPath + @"\Cont736134" + g_DataFileExtension, clsCrypto.EncryptString128Bit("no", CONVERT_KEY));
					}
				}
			}
			catch (Exception ex)
			{
				Interaction.MsgBox(ex.Message, MsgBoxStyle.Critical, "ConvertMailData");
			}
			// Joined by Path.Combine: Mono takes the program's base folder from this path as given.
			FileExecute(Path.Combine(sMelsaNor, "MelsaNor.exe"));
		}

		// Old store (.dat where MelsaNor has .ste): account.tmp holds the accounts as account.ini
		// does; <account>\Folder.dat lists the folders beside the five; <account>\<folder>\<folder>.dat
		// is the index (id<~|!>From<~|!>To<~|!>Date<~|!>Subject<~|!>Size<~|!>Attach<~|!>Read) of the
		// <id>.eml / <id>.zip files beside it.
		static void ConvertOldMail(string sOld, string sNew)
		{
			object oOldAccnt = sOld + @"\account.tmp", oNewAccnt = sNew + @"\account.ini";
			string sSection = "NoOfAccnt", sKey = "NoOfAccnt";
			object oDefault = "";
			string sCount = Strings.Trim(ModIniFile.ReadINI(ref sSection, ref sKey, ref oDefault, ref oOldAccnt));
			int nAccnt = (sCount != "" && IsDigit(sCount)) ? Convert.ToInt32(sCount) : 0;
			string sValue = nAccnt.ToString();
			Directory.CreateDirectory(sNew);
			ModIniFile.WriteINI(ref sSection, ref sKey, ref sValue, ref oNewAccnt);

			// The stored choice of Options > Encryption (1 zip with the passphrase, 2 zip, 3 none) is
			// the CompressRun action, as frmZip applies it to all messages; none stored means 3.
			short nCompress = 3;
			if (FileExists(sNew + @"\CompressMethod" + g_DataFileExtension))
			{
				string sMethod = Strings.Trim(Strings.Split(File.ReadAllText(sNew + @"\CompressMethod" + g_DataFileExtension), ",")[0]);
				if (sMethod != "" && IsDigit(sMethod)) nCompress = Convert.ToInt16(sMethod);
			}

			for (int i = 1; i <= nAccnt; i++)
			{
				sSection = "Accnt" + i; sKey = "Name";
				// The name is trimmed, as LoadAccount reads it for the sections and the folder.
				string sAccnt = Strings.Trim(ModIniFile.ReadINI(ref sSection, ref sKey, ref oDefault, ref oOldAccnt));
				if (sAccnt == "") continue;
				sValue = sAccnt;
				ModIniFile.WriteINI(ref sSection, ref sKey, ref sValue, ref oNewAccnt);
				foreach (string[] aKeys in AccntKeys)
				{
					sSection = sAccnt + aKeys[0];
					for (int k = 1; k < aKeys.Length; k++)
					{
						sKey = aKeys[k];
						sValue = ModIniFile.ReadINI(ref sSection, ref sKey, ref oDefault, ref oOldAccnt);
						if (!string.IsNullOrEmpty(sValue)) ModIniFile.WriteINI(ref sSection, ref sKey, ref sValue, ref oNewAccnt);
					}
				}

				string sOldAc = sOld + @"\" + sAccnt, sNewAc = sNew + @"\" + sAccnt;
				Directory.CreateDirectory(sNewAc);
				string[] aOwn = FileExists(sOldAc + @"\Folder.dat") ? File.ReadAllLines(sOldAc + @"\Folder.dat") : new string[0];
				string[] aListed = FileExists(sNewAc + @"\Folder" + g_DataFileExtension) ? File.ReadAllLines(sNewAc + @"\Folder" + g_DataFileExtension) : new string[0];
				foreach (string sFolder in aOwn)
				{
					if (Strings.Trim(sFolder) != "" && Array.FindIndex(aListed, s => Strings.LCase(Strings.Trim(s)) == Strings.LCase(Strings.Trim(sFolder))) < 0)
						File.AppendAllText(sNewAc + @"\Folder" + g_DataFileExtension, Strings.Trim(sFolder) + Environment.NewLine);
				}
				foreach (string sFolder in FolderName)
					ConvertFolder(sOldAc + @"\" + sFolder, sNewAc + @"\" + sFolder, sFolder, sNew, nCompress);
				foreach (string sFolder in aOwn)
					if (Strings.Trim(sFolder) != "") ConvertFolder(sOldAc + @"\" + Strings.Trim(sFolder), sNewAc + @"\" + Strings.Trim(sFolder), Strings.Trim(sFolder), sNew, nCompress);
			}
		}

		// Each indexed message gets the next MelsaNor number, is copied, compressed as chosen and
		// added to the folder's index under its new number. A message whose file is gone is left out.
		// A zip holds its message under the old number: it is unpacked aside with the passphrase and
		// renamed; one that does not open with it is copied as it is.
		static void ConvertFolder(string sOldFolder, string sNewFolder, string sFolder, string sNew, short nCompress)
		{
			if (!FileExists(sOldFolder + @"\" + sFolder + ".dat")) return;
			Directory.CreateDirectory(sNewFolder);
			string sTemp = sNew + @"\ConvertTemp";
			foreach (string sLine in File.ReadAllLines(sOldFolder + @"\" + sFolder + ".dat"))
			{
				string[] aField = Strings.Split(Strings.Trim(sLine), "<~|!>");
				if (aField.GetUpperBound(0) <= 6) continue;
				string sOldId = Strings.Trim(aField[0]), sOldFile = sOldFolder + @"\" + sOldId;
				if (!FileExists(sOldFile + ".eml") && !FileExists(sOldFile + ".zip")) continue;
				string sMsgNum = GetMsgNum2(sNew), sNewFile = sNewFolder + @"\" + sMsgNum;
				if (FileExists(sOldFile + ".eml"))
					File.Copy(sOldFile + ".eml", sNewFile + ".eml");
				else if (ModZip.extractfileTo(sOldFile + ".zip", ModZip.g_LoginPass, sTemp) == 1 && FileExists(sTemp + @"\" + sOldId + ".eml"))
					File.Move(sTemp + @"\" + sOldId + ".eml", sNewFile + ".eml");
				else
					File.Copy(sOldFile + ".zip", sNewFile + ".zip");
				ModZip.CompressRun(sNewFile, nCompress);
				aField[0] = sMsgNum;
				File.AppendAllText(sNewFolder + @"\" + sFolder + g_DataFileExtension, string.Join("<~|!>", aField) + Environment.NewLine);
			}
			if (FolderExists(sTemp)) Directory.Delete(sTemp, true);
		}

		static void WriteText(string sFile, string sText)
		{
			StreamWriter ws = new StreamWriter(sFile, false);
			ws.WriteLine(sText);
			ws.Close();
		}

		//数字チェック (as MelsaNor's IsDigit): trimmed, without line breaks, every character a digit.
		static public bool IsDigit(string sData)
		{
			string sTemp = Strings.Replace(Strings.Trim(sData), "\r\n", "");
			foreach (char c in sTemp ?? "")
			{
				if (!char.IsDigit(c)) return false;
			}
			return true;
		}
	}
}
