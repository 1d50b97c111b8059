using System.Data.OleDb;
using Microsoft.VisualBasic;

namespace AMPS4
{
    /// <summary>
    /// One row of the Categories table: a category with its one-character CharID (a song's
    /// Categories value is the string of its CharIDs), its names and its button (ButtonID 1 to 24).
    /// </summary>
    public class Category
    {
        private Collection cols = new Collection();

        private Category(OleDbDataReader myReader)
        {
            for (int i = 0; i <= myReader.FieldCount - 1; i++)
                cols.Add(myReader.GetValue(i), myReader.GetName(i));
        }

        public static Collection GetAll()
        {
            return GetList("select * from Categories order by ID");
        }

        /// <summary>The categories that have a button, in button order.</summary>
        public static Collection GetAllButtons()
        {
            return GetList("select * from Categories where ButtonID > 0 order by ButtonID");
        }

        private static Collection GetList(string sql)
        {
            Collection ret = new Collection();
            PooledConnection conn = PooledConnection.MakeNew();
            try
            {
                OleDbDataReader myReader = conn.GetReader(sql);
                while (myReader.Read())
                    ret.Add(new Category(myReader));
                return ret;
            }
            finally
            {
                conn.Release();
            }
        }

        /// <summary>DBNull and unknown columns read as "".</summary>
        public object GetColumn(string name)
        {
            if (cols.Contains(name) && !(cols[name] is System.DBNull))
                return cols[name];
            return "";
        }
    }
}
