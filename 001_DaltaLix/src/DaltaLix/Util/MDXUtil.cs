using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Text.Encodings.Web;
using System.Text.Json;
using Microsoft.AnalysisServices.AdomdClient;
using System.Data.OleDb;

namespace DaltaLix.Util
{
    /// <summary>
    /// Runs MDX queries against an OLAP server (ADOMD.NET) and SQL against a database (OLE DB),
    /// and writes the rows as JSON: a list of row objects, column name to value, to MDXOut, and
    /// the column names as a list to the header writer when there is one.
    /// A query that fails writes nothing and gives false (or null); with debug on, the error
    /// goes to the console.
    /// </summary>
    public class MDXUtil
    {
        public static TextWriter MDXOut = Console.Out;
        public static bool debug = false;

        private static readonly JsonSerializerOptions s_json = new JsonSerializerOptions { Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping };

        /// <summary>
        /// A cell set's rows: the row members' captions under their level names, then one column
        /// per column position. propOut "1" gives the cells' formatted values, "0" their raw
        /// values. A non-empty catalog is chosen before the query. info is not written.
        /// </summary>
        public static bool MDXQuery1(string dsn, string mdx, TextWriter head, TextWriter info, string catalog, string propOut)
        {
            AdomdConnection conn = null;
            try
            {
                conn = new AdomdConnection(dsn);
                conn.Open();
                if (catalog != null && catalog != "") conn.ChangeDatabase(catalog);
                CellSet cs = new AdomdCommand(mdx, conn).ExecuteCellSet();
                List<string> cols = new List<string>();
                List<Dictionary<string, object>> rows = ReadCellSet(cs, propOut == "1", cols);
                Write(cols, rows, head);
                return true;
            }
            catch (Exception e)
            {
                return Fail(e);
            }
            finally
            {
                if (conn != null) conn.Close();
            }
        }

        /// <summary>
        /// The cube's structure: its dimensions with their hierarchies and levels, and its
        /// measures, each with name and unique name. False when the cube is not in the catalog.
        /// </summary>
        public static bool MDXQuery2(string dsn, string catalog, string cube, TextWriter info)
        {
            AdomdConnection conn = null;
            try
            {
                conn = new AdomdConnection(dsn);
                conn.Open();
                if (catalog != null && catalog != "") conn.ChangeDatabase(catalog);
                CubeDef cd = conn.Cubes.Find(cube);
                if (cd == null) return Fail(new ArgumentException("no such cube: " + cube));

                List<object> dims = new List<object>();
                foreach (Dimension d in cd.Dimensions)
                {
                    List<object> hiers = new List<object>();
                    foreach (Hierarchy h in d.Hierarchies)
                    {
                        List<object> levels = new List<object>();
                        foreach (Level l in h.Levels) levels.Add(Names(l.Name, l.UniqueName, null, null));
                        hiers.Add(Names(h.Name, h.UniqueName, "levels", levels));
                    }
                    dims.Add(Names(d.Name, d.UniqueName, "hierarchies", hiers));
                }
                List<object> measures = new List<object>();
                foreach (Measure m in cd.Measures) measures.Add(Names(m.Name, m.UniqueName, null, null));

                Dictionary<string, object> o = new Dictionary<string, object>();
                o["catalog"] = catalog;
                o["cube"] = cd.Name;
                o["dimensions"] = dims;
                o["measures"] = measures;
                info.WriteLine(JsonSerializer.Serialize(o, s_json));
                return true;
            }
            catch (Exception e)
            {
                return Fail(e);
            }
            finally
            {
                if (conn != null) conn.Close();
            }
        }

        /// <summary>
        /// The names and raw values of the first row of the query's cell set, as strings, for
        /// ParamExpander; null when the query fails or gives no row.
        /// </summary>
        public static Hashtable MDXQuery3(string dsn, string mdx)
        {
            AdomdConnection conn = null;
            try
            {
                conn = new AdomdConnection(dsn);
                conn.Open();
                CellSet cs = new AdomdCommand(mdx, conn).ExecuteCellSet();
                List<Dictionary<string, object>> rows = ReadCellSet(cs, false, new List<string>());
                if (rows.Count == 0) return null;
                Hashtable ht = new Hashtable();
                foreach (KeyValuePair<string, object> kv in rows[0])
                {
                    ht[kv.Key] = Convert.ToString(kv.Value, CultureInfo.InvariantCulture);
                }
                return ht;
            }
            catch (Exception e)
            {
                Fail(e);
                return null;
            }
            finally
            {
                if (conn != null) conn.Close();
            }
        }

        /// <summary>
        /// The rows of a DRILLTHROUGH query.
        /// </summary>
        public static bool MDXQuery4(string dsn, string mdx, TextWriter head)
        {
            AdomdConnection conn = null;
            try
            {
                conn = new AdomdConnection(dsn);
                conn.Open();
                AdomdDataReader r = new AdomdCommand(mdx, conn).ExecuteReader();
                List<string> cols = new List<string>();
                List<Dictionary<string, object>> rows = ReadRows(r.FieldCount, r.GetName, r.Read, r.GetValue, cols);
                r.Close();
                Write(cols, rows, head);
                return true;
            }
            catch (Exception e)
            {
                return Fail(e);
            }
            finally
            {
                if (conn != null) conn.Close();
            }
        }

        /// <summary>
        /// The rows of the SQL, run as given, against the OLE DB data source.
        /// </summary>
        public static bool SQLQuery1(string dsn, string sql, TextWriter head)
        {
            OleDbConnection conn = null;
            try
            {
                conn = new OleDbConnection(dsn);
                conn.Open();
                OleDbDataReader r = new OleDbCommand(sql, conn).ExecuteReader();
                List<string> cols = new List<string>();
                List<Dictionary<string, object>> rows = ReadRows(r.FieldCount, r.GetName, r.Read, r.GetValue, cols);
                r.Close();
                Write(cols, rows, head);
                return true;
            }
            catch (Exception e)
            {
                return Fail(e);
            }
            finally
            {
                if (conn != null) conn.Close();
            }
        }

        /// <summary>
        /// The rows of a data reader, column name to value; the names go to cols. The OLAP and the
        /// OLE DB readers share no interface here, so their members are handed in.
        /// </summary>
        private static List<Dictionary<string, object>> ReadRows(int fieldCount, Func<int, string> name, Func<bool> read, Func<int, object> value, List<string> cols)
        {
            for (int i = 0; i < fieldCount; i++) cols.Add(name(i));
            List<Dictionary<string, object>> rows = new List<Dictionary<string, object>>();
            while (read())
            {
                Dictionary<string, object> row = new Dictionary<string, object>();
                for (int i = 0; i < cols.Count; i++) row[cols[i]] = value(i);
                rows.Add(row);
            }
            return rows;
        }

        /// <summary>
        /// Rows of the first two axes; a crossjoin's column captions are joined with a space.
        /// </summary>
        private static List<Dictionary<string, object>> ReadCellSet(CellSet cs, bool formatted, List<string> cols)
        {
            List<Dictionary<string, object>> rows = new List<Dictionary<string, object>>();
            Axis columns = cs.Axes[0];
            int nrow = cs.Axes.Count > 1 ? cs.Axes[1].Positions.Count : 1;
            int ncol = columns.Positions.Count;
            List<string> names = new List<string>();
            for (int c = 0; c < ncol; c++)
            {
                List<string> captions = new List<string>();
                foreach (Member m in columns.Positions[c].Members) captions.Add(m.Caption);
                names.Add(string.Join(" ", captions));
            }
            for (int r = 0; r < nrow; r++)
            {
                Dictionary<string, object> row = new Dictionary<string, object>();
                if (cs.Axes.Count > 1)
                {
                    foreach (Member m in cs.Axes[1].Positions[r].Members) row[m.ParentLevel.Name] = m.Caption;
                }
                if (r == 0) cols.AddRange(row.Keys);
                for (int c = 0; c < ncol; c++)
                {
                    Cell cell = cs.Cells[c + r * ncol];
                    row[names[c]] = formatted ? cell.FormattedValue : cell.Value;
                }
                rows.Add(row);
            }
            // With no row position the row header names cannot be read, and the header gets the
            // column names only.
            cols.AddRange(names);
            return rows;
        }

        private static Dictionary<string, object> Names(string name, string uniqueName, string key, List<object> children)
        {
            Dictionary<string, object> o = new Dictionary<string, object>();
            o["name"] = name;
            o["uniqueName"] = uniqueName;
            if (key != null) o[key] = children;
            return o;
        }

        private static void Write(List<string> cols, List<Dictionary<string, object>> rows, TextWriter head)
        {
            foreach (Dictionary<string, object> row in rows)
            {
                foreach (string k in new List<string>(row.Keys))
                {
                    if (row[k] is DBNull) row[k] = null;
                }
            }
            MDXOut.WriteLine(JsonSerializer.Serialize(rows, s_json));
            if (head != null) head.WriteLine(JsonSerializer.Serialize(cols, s_json));
        }

        private static bool Fail(Exception e)
        {
            Debug.WriteLine(e.StackTrace);
            if (debug) Console.Out.WriteLine(e.ToString());
            return false;
        }
    }
}
