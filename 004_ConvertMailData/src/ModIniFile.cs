/*
 * Reads or writes one section/key value in an INI file through IniFile. The optional file-name and
 * default arguments are turned into strings first. Any exception is turned into null for a read
 * and false for a write.
 */
using System;
using System.Data;
using System.Text;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;
using System.Security.Cryptography;

namespace ConvertMailData
{
	internal static class ModIniFile
	{
		static public string ReadINI(ref string psAppName, ref string psKeyName, [Optional][DefaultParameterValue(null)] ref object pvsDefault, [Optional][DefaultParameterValue(null)] ref object pvsFileName)
		{
			string ReadINI = null;
			try
			{
				// Convert.ToString on a null object gives "", so an omitted file name becomes an
				// empty path.
				string FilePath = Convert.ToString(pvsFileName);
				IniFile objINI = new IniFile(FilePath);
				string sSection = psAppName;
				string sKeyName = psKeyName;
				string sDefault = Convert.ToString(pvsDefault);
				string READINI = objINI.GetString(sSection, sKeyName, sDefault);
				ReadINI = READINI;
				objINI = null;
			}
			catch (Exception ex)
			{
				// Null here lets callers tell a failed read apart from a returned value.
				ReadINI = null;
			}
			return ReadINI;
		}

		//设置指定节点项目+值
		static public bool WriteINI(ref string psAppName, ref string psKeyName, ref string psValue, [Optional][DefaultParameterValue(null)] ref object pvsFileName)
		{
			bool WriteINI = false;
			try
			{
				WriteINI = false;
				string sSection = psAppName;
				string sKeyName = psKeyName;
				string FilePath = Convert.ToString(pvsFileName);

				IniFile objINI = new IniFile(FilePath);
				objINI.WriteString(sSection, sKeyName, psValue);
				// True only after WriteString returns without throwing.
				WriteINI = true;
				objINI = null;
			}
			catch (Exception ex)
			{
				WriteINI = false;
			}
		
			return WriteINI;
		}
	}
}
