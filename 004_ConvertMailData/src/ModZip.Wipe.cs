using System;

namespace ConvertMailData
{
	internal static partial class ModZip
	{
		//粉碎文件 (as MelsaNor's STWipe): True only when the file was there and is gone afterwards.
		static public bool STWipe(string filename)
		{
			try
			{
				if (!ModGeneral.FileExists(filename)) return false;
				CSWipe1.Class1 objWipe = new CSWipe1.Class1();
				return objWipe.Wipe(filename) && !ModGeneral.FileExists(filename);
			}
			catch (Exception)
			{
				return false;
			}
		}
	}
}
