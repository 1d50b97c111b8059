namespace AMPS4
{
	/// <summary>
	/// File info (btnFileInfo) of any file: 001's frmFileInspect, which checks, measures and trims
	/// an MP3 file and any other file alike; ReadFile takes the file named in myPath.
	/// </summary>
	public class frmFI_any : frmFileInspect
	{
		public string myPath;

		public frmFI_any() : base(null)
		{
		}

		public void ReadFile()
		{
			_fullPath = myPath;
		}
	}

	/// <summary>File info of an MP3 file: frmFileInspect's MP3 path (mp3gain) serves it.</summary>
	public class frmFI_mp3 : frmFI_any
	{
	}
}
