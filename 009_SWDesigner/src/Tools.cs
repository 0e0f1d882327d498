using System;
using System.IO;

namespace SWDesigner
{
	/// <summary>
	/// Some useful functions that can be used throughout the application
	/// </summary>
	public class Tools
	{
		/// <summary>
		/// Replace all invalid filename characters from the given string, so you can use it as a filename
		/// </summary>
		/// <param name="name">string to filter</param>
		/// <returns>valid filename</returns>
		public static string FixFileName(string name)
		{
			// replace invalid characters from the name, so we can use the filename
			string str = name;
			int last;
			// Removes one offending character per pass until none remain. "a<b>c" gives "abc"; an
			// all-invalid or empty name gives "". Backslash is added because under Mono with
			// MONO_IOMAP it separates folders too.
			char[] invalid = (new string(Path.GetInvalidFileNameChars()) + "\\").ToCharArray();
			while((last = str.IndexOfAny(invalid)) != -1)
			{
				str = str.Remove(last, 1);
			}
			return str;
		}
	}
}
