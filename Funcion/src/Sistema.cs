using System;
using System.IO;
namespace Funcion
{
	/// <summary>Facts about the running program that the screens need to find their files.</summary>
	public class Sistema
	{
		/// <summary>The program's folder; with conBarra, ending in the path separator.</summary>
		public string AppPath(bool conBarra)
		{
			string carpeta = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
			return conBarra ? carpeta + Path.DirectorySeparatorChar : carpeta;
		}
	}
}
