/*
 * Creates and unpacks zip archives with EACompression's ZipArchive. CompressRun combines these
 * helpers to turn a mail file between a plain .eml and a .zip of the same base name beside it.
 * That .zip is either encrypted with g_LoginPass or has no password. Every helper builds its own
 * ZipArchive with EACompLibKey and UTF-8 entry names. Results come back as a bool, or as short
 * codes: 1 extracted, 2 password needed, 3 wrong password, 4 other error.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;
using System.Security.Cryptography;
using EACompression;

namespace ConvertMailData
{
	internal static partial class ModZip
	{
		private const string EACompLibKey = "YOUR-EACOMPRESSION-LICENSE-KEY";

		/// <summary>
		/// Shared password that CompressRun uses both to encrypt and to extract.
		/// </summary>
		static public string g_LoginPass;

		//压缩
		static public bool zipfile(string strFilePath, string strPassword)
		{
		  try
		  {
			ZipArchive objZip = new ZipArchive(EACompLibKey);
			//ファイル名のMojiCodeをUTF-8に变换
			objZip.FileNameCharset = "utf-8";

			//EMLファイル名
			string EMLfileName;
			//获取路径
			string TmpFolderPath = Path.GetDirectoryName(strFilePath);

			//获取文件名(不含有扩展名)
			EMLfileName = Path.GetFileNameWithoutExtension(strFilePath);
			// The archive gets the same folder and base name as the source, e.g. C:\m\a.eml
			// becomes C:\m\a.zip.
			objZip.Create(TmpFolderPath + @"\" + EMLfileName + ".zip",true);
			objZip.AddFile(strFilePath, "", strPassword);
			objZip = null;
				// Success is judged only by whether the archive file exists afterwards.
				if (ModGeneral.FileExists(TmpFolderPath + @"\" + EMLfileName + ".zip")) return true; else
				{
					return false;
				}
		  }
		  catch (Exception ex)
		  {

				return false;
		  }
		}

		//压缩到指定的文件夹
		static public bool zipfileTo(string strFilePath, string strPassword, string DstFilePath)
		{
            try
			{
				ZipArchive objZip = new ZipArchive(EACompLibKey);
				//ファイル名のMojiCodeをUTF-8に变换
				objZip.FileNameCharset = "utf-8";

				//EMLファイル名
				string EMLfileName;
				//获取路径
				string TmpFolderPath = Path.GetDirectoryName(strFilePath);

				//获取文件名(不含有扩展名)
				EMLfileName = Path.GetFileNameWithoutExtension(strFilePath);
				// Unlike zipfile, the archive path is taken whole from DstFilePath.
				objZip.Create(DstFilePath, true);
				objZip.AddFile(strFilePath, "", strPassword);
				objZip = null;
				if (ModGeneral.FileExists(DstFilePath)) return true; else
				{
					return false;
				}
			}
			catch (Exception ex)
			{
				return false;
			}
		}

		//解压缩
		static public short extractfile(string strFilePath, string password)
		{
			short extractfile = 0; //返回值
			try
			{
				ZipArchive objZip = new ZipArchive(EACompLibKey);
				string OutPath; //置出フォルダ

				//获取要解压缩到的目标文件夹
				OutPath = System.IO.Path.GetDirectoryName(strFilePath);
				//ファイル名のMojiCodeをUTF-8に变换
				objZip.FileNameCharset = "utf-8";

				//装载文件
				objZip.Load(strFilePath);
				int i;
				//计算压缩文件个数
				ZipFile[] multiFile = null;
				multiFile = objZip.Files;
				i = multiFile.Length;
				// Only the first entry's Encrypted flag is checked; ExtractAll then extracts
				// everything into the archive's own folder and returns.
				foreach (ZipFile fileSub in multiFile)
				{
					//文件有加密的情况
					if (fileSub.Encrypted == true)
					{
						//如果没提供解压缩密码
						if (password == "")
						{
						// Code 2 means the archive is encrypted but no password was given, so
						// nothing is extracted.
						return 2;
						}
						else
						{
							//解压缩文件
							objZip.ExtractAll(OutPath, password);
							return 1;
						}
					}
					else
					{
						objZip.ExtractAll(OutPath, ""); //解压缩文件 
						return 1;
					} //'文件没加密的情况
				}
			}
			catch (EACompression.InvalidZipPasswordException ex) //解压缩密码错误
			{
				return 3; 
			}
			catch (Exception ex)
			{
			    Interaction.MsgBox(ex.Message, MsgBoxStyle.Critical, "ExtractZip");
				return 4;
			}
			
      // Reached only when the archive has no entries, giving 0.
      return extractfile;
		}

		//解压缩指定的文件2
		static public short extractfileTo(string strFilePath, string password, string DestFolderPath)
		{
			short extractfileTo = 0; //返回值
			try
			{
				ZipArchive objZip = new ZipArchive(EACompLibKey);

				//ファイル名のMojiCodeをUTF-8に变换
				objZip.FileNameCharset = "utf-8";

				//装载文件
				objZip.Load(strFilePath);
				int i;
				//计算压缩文件个数
				ZipFile[] multiFile = null;
				multiFile = objZip.Files;
				i = multiFile.Length;
				// Uses the same first-entry test and the same codes as extractfile, but extracts
				// into DestFolderPath.
				foreach (ZipFile fileSub in multiFile)
				{
					//文件有加密的情况
					if (fileSub.Encrypted == true)
					{
						//如果没提供解压缩密码
						if (password == "")
						{
							return 2;
						}
						else
						{
							//解压缩文件
							objZip.ExtractAll(DestFolderPath, password);
							return 1; //解压缩成功
						}
					}
					else
					{
						objZip.ExtractAll(DestFolderPath, ""); //解压缩文件 
						  return 1;  //解压缩成功
					} // '文件没加密的情况
				}
		   }
			catch (EACompression.InvalidZipPasswordException ex) //解压缩密码错误
			{
				return 3; 
			}
			catch (Exception ex)
			{
				Interaction.MsgBox(ex.Message, MsgBoxStyle.Critical, "ExtractZip");
				return 4;
			}
			
      return extractfileTo;
		}


		//判断文件是不是加密压缩
		static public bool IsZipEncrypt(string strFilePath)
		{
			try
			{
				int i;
				ZipArchive objZip = new ZipArchive(EACompLibKey);

				//ファイル名のMojiCodeをUTF-8に变换
				objZip.FileNameCharset = "utf-8";

				//装载文件
				objZip.Load(strFilePath);

				ZipFile[] multiFile = null;
				multiFile = objZip.Files;
				i = multiFile.Length;
				// Only the first entry decides; an empty archive, or any error while loading,
				// falls through to false.
				foreach (ZipFile fileSub in multiFile)
				{
					//文件有加密的情况
					if (fileSub.Encrypted == true)
					{
						objZip = null;
						return true;
					}
					else
					{
					objZip = null;
					return false; //文件没加密的情况
					}
				}
			}
			catch (EACompression.InvalidZipPasswordException ex) //解压缩密码错误
			{

			}
			catch (Exception ex)
			{

			}
			return false;
		}

		//压缩和解压缩
		static public object CompressRun(string FilePathNoExt, short ActionFlag)
		{
			//ActionFlag 1 需要压缩 2 需要解压缩 3 只解压缩
		    string tempFilePath;

			try
			{
				// ActionFlag 1 makes a .zip encrypted with g_LoginPass, 2 makes a .zip with no
				// password, and 3 only extracts.
				switch(ActionFlag)
				{
					case 1:
						// An existing .eml is zipped with the password and then wiped with STWipe.
						// Failing that, an unencrypted .zip is extracted, wiped and zipped again
						// with the password. An encrypted .zip is left as it is.
						tempFilePath = FilePathNoExt + ".eml";

						//如果eml文件存在，压缩
						if(ModGeneral.FileExists(tempFilePath))
						{
							//压缩
							if (zipfile(tempFilePath, g_LoginPass))
							{
								//粉碎eml文件
								STWipe(tempFilePath);
							}
						}
						//如果扩展名为zip的文件存在
						else if(ModGeneral.FileExists(FilePathNoExt + ".zip")) 
						{
							//如果没有密码
							if (IsZipEncrypt(FilePathNoExt + ".zip") == false)
							{
								//解压zip文件，解压缩成功
								if (extractfile(FilePathNoExt + ".zip", "") == 1)
								{
									//如果eml文件存在
									if (ModGeneral.FileExists(tempFilePath))
									{
										//粉碎zip
										STWipe(FilePathNoExt + ".zip");
										//压缩
										if (zipfile(tempFilePath, g_LoginPass))
										{
											//删除eml
											STWipe(tempFilePath);
										}
									}
								}
								else
								{
									//Zip密码不正确
								}
							}
						}
						break;
					// Mirrors case 1 in reverse, and deletes files with File.Delete instead of
					// STWipe.
					case 2:
						tempFilePath = FilePathNoExt + ".eml";

						// An existing .eml is zipped without a password. Failing that, an
						// encrypted .zip is opened with g_LoginPass and zipped again in the clear.
						if(ModGeneral.FileExists(tempFilePath))
						{
							//压缩
							if(zipfile(tempFilePath, "")) System.IO.File.Delete(tempFilePath);
						}
						else if(ModGeneral.FileExists(FilePathNoExt + ".zip")) //如果扩展名为zip的文件存在
						{
							//如果有密码
							if (IsZipEncrypt(FilePathNoExt + ".zip") == true)
							{
								//解压zip文件，解压缩成功
								if (extractfile(FilePathNoExt + ".zip", g_LoginPass) == 1)
								{
									//如果eml文件存在
									if (ModGeneral.FileExists(tempFilePath))
									{
										//删除zip
										System.IO.File.Delete(FilePathNoExt + ".zip");
										//压缩
										if (zipfile(tempFilePath, ""))
										{
											//删除eml
											System.IO.File.Delete(tempFilePath);
										}
									}
								}
								else
								{
								//Zipﾊﾟｽﾜｰﾄﾞが正しくない
								}
							}
						}
						break;
					case 3:
						//eml文件不存在
						tempFilePath = FilePathNoExt + ".eml";
						// Runs only when no .eml exists; the .zip is deleted only if extraction
						// returns 1, because the Delete below is the body of that if.
						if(ModGeneral.FileExists(tempFilePath) == false)
						{
							//zip文件存在
							if(ModGeneral.FileExists(FilePathNoExt + ".zip"))
							{
								//解压zip文件，解压缩成功
								if(extractfile(FilePathNoExt + ".zip", g_LoginPass) == 1)

								System.IO.File.Delete(FilePathNoExt + ".zip");
							}
						}
						break;
					default:
						break;
				}
			}
			catch(Exception ex)
			{
				
			}
			// Null is returned on every path and exceptions are discarded, so callers cannot learn
			// the outcome.
			return null;
		}
	}
}
