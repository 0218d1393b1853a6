// Stand-in for the ADOMD.NET client (Microsoft.AnalysisServices.AdomdClient), which does not run
// here: the served package throws NotSupportedException off Windows, and no served package can be
// an OLAP server. It has only the members that DaltaLix.Util.MDXUtil calls, and serves one small
// cube from the JSON file that the connection string's Data Source names (see
// stubs/mdxconv-samples/cube.json): its dimensions, measures and cells, and its fact rows for a
// drill-through. It does not evaluate MDX: every query gets the same cells or fact rows.
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.Json;

namespace Microsoft.AnalysisServices.AdomdClient
{
    public class AdomdConnection
    {
        private readonly string m_file;
        internal JsonElement Data;

        public AdomdConnection(string connectionString)
        {
            DbConnectionStringBuilder b = new DbConnectionStringBuilder { ConnectionString = connectionString };
            m_file = (string)b["Data Source"];
        }

        public CubeCollection Cubes { get; } = new CubeCollection();

        public void Open()
        {
            Data = JsonDocument.Parse(File.ReadAllText(m_file)).RootElement;
            CubeDef cube = new CubeDef { Name = Data.GetProperty("cube").GetString() };
            foreach (JsonElement d in Data.GetProperty("dimensions").EnumerateArray())
            {
                Dimension dim = new Dimension { Name = d.GetProperty("name").GetString() };
                dim.UniqueName = "[" + dim.Name + "]";
                foreach (JsonElement h in d.GetProperty("hierarchies").EnumerateArray())
                {
                    Hierarchy hier = new Hierarchy { Name = h.GetProperty("name").GetString() };
                    hier.UniqueName = dim.UniqueName + ".[" + hier.Name + "]";
                    foreach (JsonElement l in h.GetProperty("levels").EnumerateArray())
                    {
                        hier.Levels.Add(new Level { Name = l.GetString(), UniqueName = hier.UniqueName + ".[" + l.GetString() + "]" });
                    }
                    dim.Hierarchies.Add(hier);
                }
                cube.Dimensions.Add(dim);
            }
            foreach (JsonElement m in Data.GetProperty("measures").EnumerateArray())
            {
                string name = m.GetProperty("name").GetString();
                cube.Measures.Add(new Measure { Name = name, UniqueName = "[Measures].[" + name + "]" });
            }
            Cubes.Add(cube);
        }

        public void ChangeDatabase(string database)
        {
            // The real ChangeDatabase switches the connection to that catalog on the server. Here
            // it only checks the name against the file's catalog and throws on any other.
            if (database != Data.GetProperty("catalog").GetString())
                throw new System.ArgumentException("no such catalog: " + database);
        }

        /// <summary>
        /// The real Close closes the server connection. Here it only empties Cubes, and Data stays
        /// loaded.
        /// </summary>
        public void Close() { Cubes.Clear(); }

        internal static object Value(JsonElement e)
        {
            if (e.ValueKind == JsonValueKind.Number) return e.TryGetInt64(out long n) ? n : (object)e.GetDouble();
            return e.ValueKind == JsonValueKind.String ? e.GetString() : null;
        }
    }

    public class AdomdCommand
    {
        private readonly AdomdConnection m_conn;

        public AdomdCommand(string commandText, AdomdConnection connection) { m_conn = connection; }

        /// <summary>Columns are the measures, rows the members of "rows", and the cells "cells".</summary>
        public CellSet ExecuteCellSet()
        {
            CubeDef cube = m_conn.Cubes[0];
            JsonElement rows = m_conn.Data.GetProperty("rows");
            Level level = cube.Dimensions.SelectMany(d => d.Hierarchies).SelectMany(h => h.Levels)
                .First(l => l.Name == rows.GetProperty("level").GetString());
            Level measures = new Level { Name = "MeasuresLevel", UniqueName = "[Measures].[MeasuresLevel]" };
            string[] formats = m_conn.Data.GetProperty("measures").EnumerateArray()
                .Select(m => m.GetProperty("format").GetString()).ToArray();
            CellSet cs = new CellSet();
            Axis columns = new Axis();
            foreach (Measure m in cube.Measures)
                columns.Positions.Add(new Position { Members = { new Member { Caption = m.Name, ParentLevel = measures } } });
            Axis rowAxis = new Axis();
            foreach (JsonElement r in rows.GetProperty("members").EnumerateArray())
                rowAxis.Positions.Add(new Position { Members = { new Member { Caption = r.GetString(), ParentLevel = level } } });
            cs.Axes.Add(columns);
            cs.Axes.Add(rowAxis);
            foreach (JsonElement r in m_conn.Data.GetProperty("cells").EnumerateArray())
            {
                int i = 0;
                foreach (JsonElement c in r.EnumerateArray())
                {
                    object v = AdomdConnection.Value(c);
                    string format = formats[i++];
                    // ADOMD.NET returns the text formatted by the server. Here the measure's .NET
                    // format string from the JSON is applied in the invariant culture, and a null
                    // value gives an empty string.
                    string f = v == null ? "" : ((System.IFormattable)v).ToString(format, CultureInfo.InvariantCulture);
                    cs.Cells.Add(new Cell { Value = v, FormattedValue = f });
                }
            }
            return cs;
        }

        /// <summary>The fact rows, as a DRILLTHROUGH query returns them.</summary>
        public AdomdDataReader ExecuteReader() { return new AdomdDataReader(m_conn.Data.GetProperty("facts")); }
    }

    public class AdomdDataReader
    {
        private readonly string[] m_names;
        private readonly JsonElement[] m_rows;
        private int m_row = -1;

        internal AdomdDataReader(JsonElement facts)
        {
            m_names = facts.GetProperty("columns").EnumerateArray().Select(c => c.GetString()).ToArray();
            m_rows = facts.GetProperty("rows").EnumerateArray().ToArray();
        }

        public int FieldCount { get { return m_names.Length; } }

        public string GetName(int ordinal) { return m_names[ordinal]; }

        public object GetValue(int ordinal) { return AdomdConnection.Value(m_rows[m_row][ordinal]); }

        public bool Read() { return ++m_row < m_rows.Length; }

        /// <summary>
        /// The real Close ends the reader. This one does nothing, so Read and GetValue keep working
        /// after it.
        /// </summary>
        public void Close() { }
    }

    public class CellSet
    {
        public AxisCollection Axes { get; } = new AxisCollection();
        public CellCollection Cells { get; } = new CellCollection();
    }

    public class Axis { public PositionCollection Positions { get; } = new PositionCollection(); }
    public class Position { public MemberCollection Members { get; } = new MemberCollection(); }
    public class Member { public string Caption { get; set; } public Level ParentLevel { get; set; } }
    public class Cell { public object Value { get; set; } public string FormattedValue { get; set; } }

    public class CubeDef
    {
        public string Name { get; set; }
        public DimensionCollection Dimensions { get; } = new DimensionCollection();
        public MeasureCollection Measures { get; } = new MeasureCollection();
    }

    public class Dimension
    {
        public string Name { get; set; }
        public string UniqueName { get; set; }
        public HierarchyCollection Hierarchies { get; } = new HierarchyCollection();
    }

    public class Hierarchy
    {
        public string Name { get; set; }
        public string UniqueName { get; set; }
        public LevelCollection Levels { get; } = new LevelCollection();
    }

    public class Level { public string Name { get; set; } public string UniqueName { get; set; } }
    public class Measure { public string Name { get; set; } public string UniqueName { get; set; } }

    public class AxisCollection : List<Axis> { }
    public class CellCollection : List<Cell> { }
    public class PositionCollection : List<Position> { }
    public class MemberCollection : List<Member> { }
    public class DimensionCollection : List<Dimension> { }
    public class HierarchyCollection : List<Hierarchy> { }
    public class LevelCollection : List<Level> { }
    public class MeasureCollection : List<Measure> { }

    public class CubeCollection : List<CubeDef>
    {
        public CubeDef Find(string name) { return this.FirstOrDefault(c => c.Name == name); }
    }
}
