/*
 * Walks a folder tree recursively, adding every file to f_count and every folder to d_count in
 * shared static fields that are never reset here.
 */
using System;
using System.IO;

namespace WeltaRel
{
	static class modTraverse
	{			
		/// <summary>
		/// While set, the next call also counts its starting folder once and then clears it.
		/// </summary>
		public static bool First;
		public static int f_count;
		public static int d_count;

		public static void Traverse(string path)
		{
            DirectoryInfo dr;

			// Substring(1) drops the drive letter, so "D:\RECYCLER" is skipped on any drive.
			if (path.Substring(1).Equals(@":\RECYCLER") | path.Substring(1).Equals(@":\System Volume Information") | path.Substring(1).Equals(@":\$RECYCLE.BIN"))
			{
				return;
			}
			if (! path.EndsWith(@"\"))
			{
				path = path + @"\";
			}

            try{
			    dr = new DirectoryInfo(path);
			}catch{
				return;
			}

			try
			{
				if (First)
				{
					First = false;
					d_count = d_count + 1; // add in the first root folder.
				}

                FileInfo[] lstFiles;
				try
				{
					 lstFiles = dr.GetFiles();
				}
				catch (Exception)
				{
                    // A folder whose files can't be listed ends that call, so its subfolders are
                    // neither counted nor visited.
                    return;
				}

				foreach (FileInfo fi in lstFiles)
				{
					f_count = f_count + 1; // update number of files found.
				}

				try
				{
					DirectoryInfo[] getDirectories = dr.GetDirectories();
				}
                catch (Exception)
				{
					return;
				}

                DirectoryInfo[] directories = dr.GetDirectories();
				foreach (DirectoryInfo endDr in directories)
				{
					// Each subfolder is counted before its own traversal, so a tree of root and
					// two subfolders with First set gives d_count 3.
					d_count = d_count + 1; 
                    Traverse(endDr.FullName);
				}
			}
			catch (Exception)
			{
			}
		}
	}
}
