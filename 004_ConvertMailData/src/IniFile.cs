using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace ConvertMailData
{
	/// <summary>
	/// Reads and writes one INI file the way the Windows profile API does (as 011's IniFile.vb):
	/// section and key names match without regard to case, a missing file, section or key gives
	/// the default, and a write replaces the key in place, adds it at the end of its section, or
	/// adds the section at the end.
	/// </summary>
	internal class IniFile
	{
		private string m_sFileName;

		public IniFile(string sFileName)
		{
			m_sFileName = sFileName;
		}

		public string GetString(string sSection, string sKey, string sDefault)
		{
			List<string> l_Lines = ReadLines();
			int l_Pos = FindKey(l_Lines, sSection, sKey);
			if (l_Pos < 0) return sDefault;
			string sValue = l_Lines[l_Pos].Substring(l_Lines[l_Pos].IndexOf('=') + 1).Trim();
			// As the profile API does, one pair of surrounding quotes is dropped.
			if (sValue.Length >= 2 && ((sValue.StartsWith("\"") && sValue.EndsWith("\"")) || (sValue.StartsWith("'") && sValue.EndsWith("'"))))
				sValue = sValue.Substring(1, sValue.Length - 2);
			return sValue;
		}

		public void WriteString(string sSection, string sKey, string sValue)
		{
			List<string> l_Lines = ReadLines();
			int l_Pos = FindKey(l_Lines, sSection, sKey);
			if (l_Pos >= 0)
			{
				l_Lines[l_Pos] = sKey + "=" + sValue;
			}
			else
			{
				int l_Start = FindSection(l_Lines, sSection);
				if (l_Start < 0)
				{
					l_Lines.Add("[" + sSection + "]");
					l_Lines.Add(sKey + "=" + sValue);
				}
				else
				{
					// After the section's last non-blank line.
					l_Pos = l_Start;
					for (l_Start = l_Start + 1; l_Start < l_Lines.Count; l_Start++)
					{
						if (l_Lines[l_Start].Trim().StartsWith("[")) break;
						if (l_Lines[l_Start].Trim() != "") l_Pos = l_Start;
					}
					l_Lines.Insert(l_Pos + 1, sKey + "=" + sValue);
				}
			}
			File.WriteAllLines(m_sFileName, l_Lines.ToArray(), Encoding.Default);
		}

		private List<string> ReadLines()
		{
			if (!File.Exists(m_sFileName)) return new List<string>();
			return new List<string>(File.ReadAllLines(m_sFileName, Encoding.Default));
		}

		private int FindSection(List<string> l_Lines, string sSection)
		{
			for (int l_Pos = 0; l_Pos < l_Lines.Count; l_Pos++)
			{
				if (string.Compare(l_Lines[l_Pos].Trim(), "[" + sSection.Trim() + "]", true) == 0) return l_Pos;
			}
			return -1;
		}

		private int FindKey(List<string> l_Lines, string sSection, string sKey)
		{
			int l_Pos = FindSection(l_Lines, sSection);
			if (l_Pos < 0) return -1;
			for (l_Pos = l_Pos + 1; l_Pos < l_Lines.Count; l_Pos++)
			{
				string sLine = l_Lines[l_Pos].Trim();
				if (sLine.StartsWith("[")) break;
				if (sLine.IndexOf('=') > 0 && string.Compare(sLine.Substring(0, sLine.IndexOf('=')).Trim(), sKey.Trim(), true) == 0) return l_Pos;
			}
			return -1;
		}
	}
}
