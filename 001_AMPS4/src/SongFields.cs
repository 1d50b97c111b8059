namespace AMPS4
{
	/// <summary>The library columns ("#" + the field's key) that a play updates in the song's row.</summary>
	public enum SongFields
	{
		SHOW = FieldKeyValue.ShowForGroup,
		DATE_LAST_PLAYED = FieldKeyValue.LastPlayed,
		DATE_LAST_PLAYED_2 = FieldKeyValue.SongLastPlayed,
		DATE_SHOW = FieldKeyValue.LastMarked,
		PLAY_HISTORY = FieldKeyValue.TotalPlays,
	}
}
