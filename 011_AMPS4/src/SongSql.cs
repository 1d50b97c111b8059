namespace AMPS4
{
    /// <summary>
    /// The library's song query: every Songs column and the current group's SongGroup values, one
    /// row a song. Callers add the where clause: SongSQLA + SongSQLB + " where songs.ID=5".
    /// </summary>
    public static class SongSql
    {
        public const string SongSQLA = "select Songs.*, SongGroup.PitchAdjustment, SongGroup.SpeedAdjustment, " +
            "SongGroup.Show, SongGroup.LastPlayed, SongGroup.LastMarked, SongGroup.TotalPlays, SongGroup.BPM";

        public static string SongSQLB
        {
            get
            {
                return " from Songs left join SongGroup on (Songs.ID=SongGroup.SongID and SongGroup.GroupID=" +
                    AppState.GroupID.ToString() + ")";
            }
        }
    }
}
