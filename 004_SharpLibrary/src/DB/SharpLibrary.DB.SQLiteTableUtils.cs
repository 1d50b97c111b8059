namespace SharpLibrary.DB
{
	/// <summary>
	/// Named by `using static` lines in part 001's dictionary forms, which use none of its members.
	/// </summary>
	public static class SQLiteTableUtils
	{
	}
}
