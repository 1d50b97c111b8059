namespace BELVEDOR
{
	/// <summary>
	/// One Track element of a library file, read by DoLoadLibrary before the grid is cleared.
	/// </summary>
	internal class LibraryTrack
	{
		/// <summary>Grid row: bank*100 + section*10 + track.</summary>
		public int Row;

		public string Name;

		public string Graphic;

		public string FullPath;

		public string Comment;

		public bool LoopTrack;

		/// <summary>Seconds.</summary>
		public int Length;

		public int Volume;

		public int Speed;

		public int Pitch;
	}
}
