/*
 * Stores and reads scanned media files in the MyMedia table of an Access database through
 * PooledConnection, either with one-off ExecuteUpdate statements or with a connection from MakeNew
 * that is released in a finally block. New files enter through AddRowAccess, which looks them up
 * in a case-insensitive path/name/extension index from LoadAccessFileIndex and either refreshes
 * the existing row or inserts one and records its new ID in that index. Later passes update
 * length, tags, file info and the Valid flag by row ID, and rows whose Valid is above 0 can be
 * purged.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Data.OleDb;

using Microsoft.VisualBasic;
using CompilerServices = Microsoft.VisualBasic.CompilerServices;
using TenTec.Windows.iGridLib;

namespace WeltaRel
{
	// USE Access tegardless of DB


	static class DBStuff
	{
        /// <summary>
        /// Only GetTotalRowsAccess writes this, keeping the message of its last failure.
        /// </summary>
        public static String sLastDatabaseError = "";

	    /// <summary>
	    /// The column name is concatenated into the SQL, so it is checked first; the value goes in
	    /// as a parameter and the ID is an int, so only the column needs checking.
	    /// </summary>
	    public static void UpdateDB(int ID, string ColumnName, string Value)
		{
			// Simply update the single passed record for better speed.
			if (!IsSafeColumnName(ColumnName))
			{
				throw new ArgumentException("Invalid column name.", "ColumnName");
			}
        string sSQL = "Update MyMedia set " + ColumnName + "=@p1 where ID=" + ID.ToString();
			PooledConnection.ExecuteUpdate(sSQL, Value, OleDbType.VarChar);
		}

		/// <summary>
		/// Accepts only letters, digits and underscores, so spaces, quotes, brackets or semicolons
		/// can never reach the SQL; char.IsLetterOrDigit also accepts non-ASCII letters.
		/// </summary>
		private static bool IsSafeColumnName(string name)
		{
			if (string.IsNullOrEmpty(name))
			{
				return false;
			}
			foreach (char c in name)
			{
				if (!char.IsLetterOrDigit(c) && c != '_')
				{
					return false;
				}
			}
			return true;
		}
	
	
		/// <summary>
		/// Reseeding with COUNTER(1,1) after the delete makes the next inserted row get ID 1 again.
		/// </summary>
		public static void DoPurgeData()
		{
			// remove all tracks from database.
			PooledConnection.ExecuteUpdate("DELETE From MyMedia");
			PooledConnection.ExecuteUpdate("ALTER TABLE myMedia ALTER COLUMN id COUNTER(1,1)");
		}
	
		/// <summary>
		/// clsFile.Valid is 1 when Found is false, so this deletes rows last saved through
		/// dbSaveFileInfo as not found, or marked above 0 through dbSaveFileValid.
		/// </summary>
		public static void DoPurgeInvalidTracks()
		{
			// remove all tracks marked as invalid from database.
			PooledConnection.ExecuteUpdate("DELETE From MyMedia WHERE Valid > 0");
		}

		/// <summary>
		/// Rows reach the grid sorted by FileName, and the connection is released even if
		/// FillWithData throws.
		/// </summary>
		public static void FillGridFromDB(iGrid grid)
		{
			var connection = PooledConnection.MakeNew();
			try
			{
				IDbCommand cmd = connection.GetCommand();
				cmd.CommandText = "Select ID, Valid, FilePath, FileName, FileExt, Created, Modified, FileSize," +
				                  " FileLength, FileFormat, BitRate, Channels, tag_Stamp, tag_Type, tag_Title, tag_Artist," +
				                  " tag_Album, tag_Track, tag_Year, tag_Genre, tag_BPM, tag_Comment, tag_Encoder " +
				                  "  FROM MyMedia ORDER BY FileName";
				grid.FillWithData(cmd, true);

			}
			finally
			{
				connection.Release();
			}
		}

		/// <summary>
		/// Builds a fresh index with a full table read on every call; for many files, one index
		/// passed to AddRowAccess each time avoids the repeated reads.
		/// </summary>
		public static int AddRow(clsFile myFile)
		{
			return AddRowAccess(myFile, LoadAccessFileIndex());
		}
		

		public static int GetTotalRowCount()
		{
			return GetTotalRowsAccess();
		}

		/// <summary>
		/// Returns -1 on any failure, with the message kept in sLastDatabaseError.
		/// </summary>
		private static int GetTotalRowsAccess()
		{
			PooledConnection conn = null;
			try
			{
				conn = PooledConnection.MakeNew();
				var cmd = conn.GetCommand();
				cmd.CommandText = "select count(*) from MyMedia";
				// Note to self, count(*) will not return NULL.
				return Convert.ToInt32(cmd.ExecuteScalar());
			}
			catch (Exception ex)
			{
				sLastDatabaseError = ex.Message;
                // After ReleaseAll, conn is set to null so the finally block skips releasing it
                // again.
                PooledConnection.ReleaseAll();
				conn = null;
				return -1;
			}
			finally
			{
			    if (conn != null)
			    {
			        conn.Release();
			    }
			}
		}

		/// <summary>
		/// The NUL separator keeps parts apart, so ("C:\a", "bc", ".mp3") and ("C:\ab", "c",
		/// ".mp3") give different keys.
		/// </summary>
		private static string AccessFileKey(string path, string name, string ext)
		{
			return path + '\0' + name + '\0' + ext;
		}

		/// <summary>
		/// Keys compare case-insensitively, so "Song.MP3" and "song.mp3" in the same folder map to
		/// the same entry.
		/// </summary>
		public static Dictionary<string, int> LoadAccessFileIndex()
		{
			var knownFiles = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
			var connection = PooledConnection.MakeNew();
			try
			{
				var reader = connection.GetReader("select ID, FilePath, FileName, FileExt from MyMedia");
				while (reader.Read())
				{
					var key = AccessFileKey(reader["FilePath"].ToString(), reader["FileName"].ToString(), reader["FileExt"].ToString());
					// With duplicate rows for one file, the first row read keeps its ID and later
					// ones are ignored.
					if (!knownFiles.ContainsKey(key))
					{
						knownFiles.Add(key, CompilerServices.Conversions.ToInteger(reader["ID"]));
					}
				}
			}
			finally
			{
				connection.Release();
			}
			return knownFiles;
		}

		/// <summary>
		/// Returns 1 when a row is inserted and 0 when an existing row is refreshed, so callers can
		/// count new files by summing results.
		/// </summary>
		public static int AddRowAccess(clsFile myFSO, Dictionary<string, int> knownFiles)
		{
            // The extension is lower-cased here and in the insert below, so rows written by this
            // method match their own keys on later runs.
            var key = AccessFileKey(myFSO.Path, myFSO.Name, Strings.LCase(myFSO.ext));
			int rowID;
			var cnn = PooledConnection.MakeNew();
			try
			{
				IDbCommand cmd = cnn.GetCommand();

				if (knownFiles.TryGetValue(key, out rowID))
				{
					// that file already exists in the database... so update it for new date/time/sizes then quit.
					cmd.CommandText = "update MyMedia set Created=@p1, Modified=@p2, FileSize=@p3 where ID=" + rowID;
					cmd.AddParameter("@p1", OleDbType.Date).Value = myFSO.dtCreated;
					cmd.AddParameter("@p2", OleDbType.Date).Value = myFSO.dtModified;
					// Bytes is a long sent as Double; a legacy Integer FileSize column is moved to
					// Double by UpgradeAccessSchema.
					cmd.AddParameter("@p3", OleDbType.Double).Value = myFSO.Bytes;
					cmd.ExecuteNonQuery();
					return 0;
				}
				else
				{
					// construct and execute insertion for including new file into database.
					cmd.CommandText = "insert into MyMedia " +
					                  "(FilePath, FileName, Created, Modified, FileSize, FileExt, Valid)" +
					                  " Values (@p1,@p2,@p3,@p4,@p5,@p6,0)";
					cmd.AddParameter("@p1", OleDbType.VarChar).Value = myFSO.Path;
					cmd.AddParameter("@p2", OleDbType.VarChar).Value = myFSO.Name;
					cmd.AddParameter("@p3", OleDbType.Date).Value = myFSO.dtCreated;
					cmd.AddParameter("@p4", OleDbType.Date).Value = myFSO.dtModified;
					cmd.AddParameter("@p5", OleDbType.Double).Value = myFSO.Bytes;
					cmd.AddParameter("@p6", OleDbType.VarChar).Value = Strings.LCase(myFSO.ext);
					cmd.ExecuteNonQuery();
					// Parameters are cleared so the six insert values aren't bound to the identity
					// query.
					cmd.Parameters.Clear();
					// @@IDENTITY is read on the same connection right after the insert, since it
					// returns the last ID produced on that connection.
					cmd.CommandText = "select @@IDENTITY";
					// Storing the new ID makes a later call with the same file and index take the
					// update branch.
					knownFiles[key] = Convert.ToInt32(cmd.ExecuteScalar());
					return 1;
				}

			}
			finally
			{
				cnn.Release();
			}
		}
	
		public static void dbRemoveTrack(int index)
		{
			PooledConnection.ExecuteUpdate("DELETE From MyMedia where ID=" + index);
		}

		public static void dbSaveFileInfo(int index, clsFile myFSO)
		{
			dbSaveFileInfoAccess(index, myFSO);
		}

		public static void dbSaveFileLength(int index, modCommon.MediaFileTag myTag)
		{
			dbSaveFileLengthAccess(index, myTag);
		}

		public static void dbSaveFileTag(int index, modCommon.MediaFileTag myTag)
		{
			dbSaveFileTagAccess(index, myTag);
		}

		private static void dbSaveFileLengthAccess(int index, modCommon.MediaFileTag myTag)
		{
			var conn = PooledConnection.MakeNew();
			try
			{
				string strSQL = "UPDATE MyMedia SET filelength=@p1 WHERE ID=" + index;
				IDbCommand cmdUpdate = conn.GetCommand();
				OleDbType cUTEXT = OleDbType.BigInt;
				cmdUpdate.CommandText = strSQL;
				// FileLength is written as a BigInt parameter.
				cmdUpdate.AddParameter("@p1", cUTEXT).Value = myTag.FileLength;
				cmdUpdate.ExecuteNonQuery();
			}
			finally
			{
				conn.Release();
			}
		}

		private static void dbSaveFileTagAccess(int index, modCommon.MediaFileTag myTag)
		{
			PooledConnection conn = PooledConnection.MakeNew();
			// The fourteen parameters below bind by position and must stay in the same order as
			// the placeholders here.
			var strSQL = "UPDATE MyMedia SET tag_Type=@p1,tag_Stamp=@p2,tag_Artist=@p3,tag_Title=@p4,tag_Album=@p5,tag_Year=@p6,tag_Genre=@p7,tag_Track=@p8,tag_Comment=@p9,tag_BPM=@p10,bitrate=@p11,channels=@p12,tag_encoder=@p13,fileformat=@p14  WHERE ID=" + index;
			var cmdUp = conn.GetCommand();
			var cUTEXT = OleDbType.WChar;
			var cUDATE = OleDbType.Date;
			var cUNUM = OleDbType.Double;
			try
			{
			    cmdUp.CommandText = strSQL;
				cmdUp.AddParameter("@p1", cUTEXT).Value = myTag.Tag;
				cmdUp.AddParameter("@p2", cUDATE).Value = myTag.Stamp;
				cmdUp.AddParameter("@p3", cUTEXT).Value = myTag.Artist;
				cmdUp.AddParameter("@p4", cUTEXT).Value = myTag.Title;
				cmdUp.AddParameter("@p5", cUTEXT).Value = myTag.Album;
				cmdUp.AddParameter("@p6", cUTEXT).Value = myTag.Year;
				cmdUp.AddParameter("@p7", cUTEXT).Value = myTag.Genre;
				cmdUp.AddParameter("@p8", cUTEXT).Value = myTag.Track;
				cmdUp.AddParameter("@p9", cUTEXT).Value = myTag.Comment;
				cmdUp.AddParameter("@p10", cUNUM).Value = FormatBPMValue(myTag.BPM);
				cmdUp.AddParameter("@p11", cUTEXT).Value = myTag.BitRate;
			    cmdUp.AddParameter("@p12", cUTEXT).Value = myTag.Channels;
				cmdUp.AddParameter("@p13", cUTEXT).Value = myTag.Encoder;
				cmdUp.AddParameter("@p14", cUTEXT).Value = myTag.FileFormat;
				cmdUp.ExecuteNonQuery();
			}
			catch (Exception ex)
			{
				var strErr = "Update Exception Error";
				var strEX = ex.Message;
				var strMSG = "";
				strMSG = strMSG + strSQL;
				strMSG = strMSG + "\r\n@p1=" + myTag.Tag;
				strMSG = strMSG + "\r\n@p2=" + CompilerServices.Conversions.ToString(myTag.Stamp);
				strMSG = strMSG + "\r\n@p3=" + myTag.Artist;
				strMSG = strMSG + "\r\n@p4=" + myTag.Title;
				strMSG = strMSG + "\r\n@p5=" + myTag.Album;
				strMSG = strMSG + "\r\n@p6=" + myTag.Year;
				strMSG = strMSG + "\r\n@p7=" + myTag.Genre;
				strMSG = strMSG + "\r\n@p8=" + myTag.Track;
				strMSG = strMSG + "\r\n@p9=" + myTag.Comment;
				strMSG = strMSG + "\r\n@p10=" + FormatBPMValue(myTag.BPM);
				strMSG = strMSG + "\r\n@p11=" + myTag.BitRate;
				strMSG = strMSG + "\r\n@p12=" + myTag.Channels;
				strMSG = strMSG + "\r\n@p13=" + myTag.Encoder;
				strMSG = strMSG + "\r\n@p14=" + myTag.FileFormat;
				modCommon.fError.ShowError(strErr, strEX, strMSG);
			}
			finally
			{
				conn.Release();
			}
		}

		/// <summary>
		/// Conversion.Val reads only the leading number, so "100 BPM" gives 100, "abc" gives 0 and
		/// "-5" gives -5, which is turned into 0; only positive values are stored.
		/// </summary>
		private static double FormatBPMValue(string sBPM)
		{
			// split off anything in the BPM tag that might have been entered... example: "100 BPM"
            double j = Conversion.Val(sBPM);
			if (j > 0)
			{
				return j;
			}
			else
			{
				return 0;
			}
		}

		private static void dbSaveFileInfoAccess(int index, clsFile myFile)
		{
			PooledConnection conn = PooledConnection.MakeNew();
			try
			{
			    var strSQL = "UPDATE MyMedia SET valid=@p1,filepath=@p2,filename=@p3," +
					"fileext=@p4,Created=@p5,modified=@p6,FileSize=@p7  WHERE ID=" + index;
		
				IDbCommand cmdUp = conn.GetCommand();
				var cUTEXT = OleDbType.WChar;
				var cUDATE = OleDbType.Date;
				var cUINT = OleDbType.Integer;
				var cUNUM = OleDbType.Double;
		
				cmdUp.CommandText = strSQL;
				// clsFile.Valid gives 0 when Found is true and 1 otherwise.
				cmdUp.AddParameter("@p1", cUINT).Value = myFile.Valid;
				cmdUp.AddParameter("@p2", cUTEXT).Value = myFile.Path;
				cmdUp.AddParameter("@p3", cUTEXT).Value = myFile.Name;
				cmdUp.AddParameter("@p4", cUTEXT).Value = myFile.ext;
				cmdUp.AddParameter("@p5", cUDATE).Value = myFile.dtCreated;
				cmdUp.AddParameter("@p6", cUDATE).Value = myFile.dtModified;
				cmdUp.AddParameter("@p7", cUNUM).Value = myFile.Bytes;
				cmdUp.ExecuteNonQuery();
			}
			finally
			{
				conn.Release();
			}
		}

		public static void UpgradeAccessSchema()
		{
			// Legacy databases store FileSize as Integer while current code passes Double; migrate them so
			// sizes above ~2GB cannot fail inserts/updates. Older databases stay on Integer until this runs once.
			bool fileSizeIsInteger;
			var conn = PooledConnection.MakeNew();
			try
			{
				// The "1=0" filter returns no rows but still exposes the column type.
				var reader = conn.GetReader("select FileSize from MyMedia where 1=0");
				fileSizeIsInteger = reader.GetFieldType(0) == typeof(int);
			}
			finally
			{
				conn.Release();
			}
			// Once migrated, the column reads back as double, so later calls skip the ALTER; the
			// reading connection is already released before it runs.
			if (fileSizeIsInteger)
			{
				PooledConnection.ExecuteUpdate("ALTER TABLE MyMedia ALTER COLUMN FileSize DOUBLE");
			}
		}
		
		public static void dbSaveFileValid(int index, int Val)
		{
			dbSaveFileValidAccess(index, Val);
		}

		/// <summary>
		/// Any val above 0 makes the row a target for DoPurgeInvalidTracks.
		/// </summary>
		private static void dbSaveFileValidAccess(int index, int val)
		{
			PooledConnection conn = PooledConnection.MakeNew();
			try
			{
				var strSQL = "UPDATE MyMedia SET valid=@p1 WHERE ID=" + index;
				IDbCommand cmdUp = conn.GetCommand();
				var cUINT = OleDbType.Integer;
				cmdUp.CommandText = strSQL;
				cmdUp.AddParameter("@p1", cUINT).Value = val;
				cmdUp.ExecuteNonQuery();
			}
			finally
			{
				conn.Release();
			}
		}
	}
}
