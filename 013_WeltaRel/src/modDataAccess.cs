/*
 * Builds the MyMedia table and its three indexes in an Access file through the Jet OLE DB
 * provider. The table is created first, because each index statement names it. ID is a COUNTER
 * with a unique primary index. FilePath and FileName get plain indexes. One connection is opened
 * for all four statements and closed at the end, and a failing statement throws before Close is
 * reached.
 */
using System.Data.OleDb;

namespace WeltaRel
{
    internal static class modDataAccess
    {
        static public void DoMakeAccessTables(string sPath)
        {
            var _sqlCommand = new OleDbCommand();
            var _DBConn = new OleDbConnection("Provider=Microsoft.Jet.OleDb.4.0;data source=" + sPath);
            string _myCreateSQL = "";
            // text(n) caps a column at n characters, while longtext and memo hold long text; the
            // four parts join into one statement.
            _myCreateSQL = _myCreateSQL + "CREATE TABLE MyMedia([ID] COUNTER,[Valid] smallint, [FilePath] longtext,[FileName] longtext,[FileExt] text(6),";
            _myCreateSQL = _myCreateSQL + "[Catalog] text(50), [Created] smallDatetime,[Modified] smallDatetime,[FileSize] double,[Filelength] long,[FileFormat] text(100),";
            _myCreateSQL = _myCreateSQL + "[Bitrate] text(10),[Channels] text(100),[tag_Stamp] smallDatetime,[tag_Type] text(25),[tag_Title] text(255),[tag_Artist] text(255),[tag_Album] text(255),[tag_Track] text(255),[tag_Year] text(255),";
            _myCreateSQL = _myCreateSQL + "[tag_Genre] text(255),[tag_BPM] double,[tag_Comment]  memo, [tag_Encoder] text(255))";
            new OleDbCommand(_myCreateSQL, _DBConn);
            _DBConn.Open();
            // Jet runs one statement per command, so the table and each index go through separate
            // ExecuteNonQuery calls in this order.
            new OleDbCommand(_myCreateSQL, _DBConn).ExecuteNonQuery();
            // Jet table names ignore case, so myMedia here is the MyMedia table just created.
            new OleDbCommand("CREATE UNIQUE INDEX idindex ON myMedia(ID) WITH PRIMARY", _DBConn).ExecuteNonQuery();
            new OleDbCommand("CREATE INDEX FilePathIndex ON MyMedia(FilePath)", _DBConn).ExecuteNonQuery();
            new OleDbCommand("CREATE INDEX FileNameIndex ON MyMedia(FileName)", _DBConn).ExecuteNonQuery();
            _DBConn.Close();
        }
    }
}
