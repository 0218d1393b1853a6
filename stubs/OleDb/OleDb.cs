// Stand-in for System.Data.OleDb, which runs only on Windows. It has only the members that
// DaltaLix.Util.MDXUtil calls, and hands the SQL on to SQLite through Microsoft.Data.Sqlite: the
// connection string's Data Source names the database file, and the SQL and its rows are real.
using System.Data.Common;
using Microsoft.Data.Sqlite;

namespace System.Data.OleDb
{
    public class OleDbConnection
    {
        internal SqliteConnection Sqlite;

        public OleDbConnection(string connectionString)
        {
            DbConnectionStringBuilder b = new DbConnectionStringBuilder { ConnectionString = connectionString };
            Sqlite = new SqliteConnection("Data Source=" + b["Data Source"] + ";Mode=ReadWrite");
        }

        public void Open() { Sqlite.Open(); }

        public void Close() { Sqlite.Close(); }
    }

    public class OleDbCommand
    {
        private readonly SqliteCommand m_cmd;

        public OleDbCommand(string cmdText, OleDbConnection connection)
        {
            m_cmd = new SqliteCommand(cmdText, connection.Sqlite);
        }

        public OleDbDataReader ExecuteReader() { return new OleDbDataReader(m_cmd.ExecuteReader()); }
    }

    public class OleDbDataReader
    {
        private readonly SqliteDataReader m_r;

        internal OleDbDataReader(SqliteDataReader r) { m_r = r; }

        public int FieldCount { get { return m_r.FieldCount; } }

        public string GetName(int ordinal) { return m_r.GetName(ordinal); }

        public object GetValue(int ordinal) { return m_r.GetValue(ordinal); }

        public bool Read() { return m_r.Read(); }

        public void Close() { m_r.Close(); }
    }
}
