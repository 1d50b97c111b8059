using System;
using Microsoft.VisualBasic;

namespace WeltaRel
{
	public class clsFile
	{
		
		private string _Name; // File name with extension; duh!
		private string _Path; // Full path to the folder containing the media file.
		private string _ext; // Extension (not .Name) for quickly identifying file type.
		private string _Created; // Date formatted for being shown in the Library.
		private string _Modified; // Date formatted for being shown in the Library.

		private string _Size; // Overly verbose file-size string displayed in the Library.
		private bool _Found; // Used later to verifiy if a file is not found during validation scans.

		private DateTime _dtModified; // Used later to verify modification changes.
		private DateTime _dtCreated; // Date Created/Modified and FileSize will be used later in detecting modified files.
		private long _Bytes;
		private long _index; // Used for fetching a specific object from a collection.

		public string Path
		{
			get	{	return _Path;		}
			set	{	_Path = value;	}
		}

		public string Name
		{
			get
			{
				return _Name;
			}
			set
			{
				_Name = value;
			}
		}

		public string ext
		{
			get
			{
				return _ext;
			}
			set
			{
				_ext = value;
			}
		}
		
		public string Created
		{
			get
			{
				return _Created;
			}
			set
			{
				_Created = value;
			}
		}
			
		public string Modified
		{
			get
			{
				return _Modified;
			}
			set
			{
				_Modified = value;
			}
		}

	    string sTimeFormat = "yyyy-MM-dd  HH:mm:ss";

		public string Size
		{
			get
			{
				return _Size;
			}
			set
			{
				_Size = value;
			}
		}
		public long Bytes
		{
			get
			{
				return _Bytes;
			}
			set
			{
				_Bytes = value;
			}
		}

		public long Index
		{
			get
			{
				return _index;
			}
			set
			{
				_index = value;
			}
		}

		public DateTime dtCreated
		{
			get
			{
				return _dtCreated;
			}
			set
			{
				_dtCreated = value;
			}
		}

		public DateTime dtModified
		{
			get
			{
				return _dtModified;
			}
			set
			{
				_dtModified = value;
			}
		}

		public bool Found
		{
			get
			{
				return _Found;
			}
			set
			{
				_Found = value;
			}
		}

		public int Valid
		{
			get
			{
				// Found maps to 0 and not found to 1, so the Valid column counts upward as "bad";
				// the purge removes rows where Valid > 0.
				return (_Found) ? 0 : 1;
			}
		}

		public string FullPath
		{
			get
			{
				// Avoids a doubled separator when Path is a drive root such as "C:\", which
				// DirectoryName returns with its trailing backslash.
				if (Path.EndsWith(@"\")){
					return Path + Name;
				}else{
					return Path + @"\" + Name;
				}
			}
		}

		public int ModTimeCheck(DateTime dtTest)
		{
			// Returns 1 when the times differ, so the results of several checks can be summed into
			// a change count.
			return (dtTest == _dtModified) ? 0 : 1;
		}

		/// <summary>
		/// Fills both the raw DateTime values and their display strings; the display strings are
		/// derived here, so they only match when GetFSO is the setter.
		/// </summary>
		public void GetFSO(System.IO.FileInfo FI)
		{
			_Path = FI.DirectoryName;
			Name = FI.Name;
			_ext = FI.Extension;
			_dtCreated = FI.CreationTime;
			_dtModified = FI.LastWriteTime;
			_Bytes = FI.Length;
			// With "yyyy-MM-dd  HH:mm:ss", a file written at 9:05:03 PM on the 7th of March 2021
			// shows as "2021-03-07  21:05:03", with two spaces kept in the middle.
			_Created = Strings.Format(_dtCreated, sTimeFormat);
			_Modified = Strings.Format(_dtModified, sTimeFormat);
		}
	}
}
