/*
 * Each test gets its own temporary directory holding a SQLite database built from create.sql and a
 * connection file with two entries: MDXDSN, whose Data Source is the sample cube.json, and DSN,
 * whose Data Source is that database. Run loads the mdxconv assembly by name, invokes its
 * non-public static Main and returns the exit code. RunQuery puts the connection, output and
 * header options in front, so each test adds only its mode options. The tests then compare the
 * JSON text in o.json and h.json, or the exit codes alone. Dispose deletes the directory, and
 * xUnit makes a new instance for each test.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.Json;
using Microsoft.Data.Sqlite;
using Xunit;

namespace DaltaLix.Tests
{
    /// <summary>
    /// mdxconv's Main on the sample files in stubs/mdxconv-samples, served by the stand-ins.
    /// </summary>
    public class MdxconvTests : IDisposable
    {
        /// <summary>
        /// Static, so the folder search runs once for the class rather than once per test.
        /// </summary>
        private static readonly string Samples = FindSamples();
        private readonly string dir = Directory.CreateTempSubdirectory("mdxconv").FullName;
        private readonly string conn;

        public MdxconvTests()
        {
            string db = Out("sales.db");
            // With pooling off, closing the connection releases the database file, so
            // Directory.Delete in Dispose can remove it.
            using (SqliteConnection c = new SqliteConnection("Data Source=" + db + ";Pooling=False"))
            {
                c.Open();
                new SqliteCommand(File.ReadAllText(Sample("create.sql")), c).ExecuteNonQuery();
            }
            conn = Out("conn.txt");
            // The FailingQuery test edits this text: it replaces "cube.json" or "sales.db" with
            // "none" so that one Data Source names a missing file.
            File.WriteAllText(conn, "MDXDSN=Data Source=" + Sample("cube.json") + "\nDSN=Provider=SQLOLEDB;Data Source=" + db + "\n");
        }

        public void Dispose() { Directory.Delete(dir, true); }

        private static string FindSamples()
        {
            string d = AppContext.BaseDirectory;
            while (!Directory.Exists(Path.Combine(d, "stubs", "mdxconv-samples"))) d = Path.GetDirectoryName(d);
            return Path.Combine(d, "stubs", "mdxconv-samples");
        }

        private static string Sample(string name) { return Path.Combine(Samples, name); }

        private string Out(string name) { return Path.Combine(dir, name); }

        /// <summary>
        /// TrimEnd drops the newline that WriteLine adds, so the expected strings hold only the
        /// JSON.
        /// </summary>
        private string Text(string name) { return File.ReadAllText(Out(name)).TrimEnd(); }

        private static int Run(params string[] args)
        {
            MethodInfo main = Assembly.Load("mdxconv").GetType("mdxconv.MDXConvMain")
                .GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
            // The argument array is wrapped in an object[], so Main gets it as its single string[]
            // parameter rather than as spread arguments.
            return (int)main.Invoke(null, new object[] { args });
        }

        private int RunQuery(params string[] args)
        {
            return Run(new[] { "-c", conn, "-o", Out("o.json"), "-H", Out("h.json") }.Concat(args).ToArray());
        }

        [Fact]
        public void MdxMode_WritesCellRowsAndHeader_InUtf8WithoutBom()
        {
            // The row key 商品名 comes first and then one key per measure. The values are quoted
            // strings, and 金額 carries a thousands separator ("2,250").
            Assert.Equal(0, RunQuery("-m", Sample("mdx.txt"), "-T", "販売"));
            Assert.Equal("[{\"商品名\":\"あおのりあじさい\",\"受注明細 カウント\":\"2\",\"数量\":\"15\",\"金額\":\"2,250\"},"
                + "{\"商品名\":\"アメリカンクラッカー\",\"受注明細 カウント\":\"3\",\"数量\":\"58\",\"金額\":\"8,700\"}]", Text("o.json"));
            Assert.Equal("[\"商品名\",\"受注明細 カウント\",\"数量\",\"金額\"]", Text("h.json"));
            // A UTF-8 byte-order mark would put the bytes EF BB BF before the bracket, so a first
            // byte of '[' shows there is none.
            Assert.Equal((byte)'[', File.ReadAllBytes(Out("o.json"))[0]);
        }

        [Theory]
        [InlineData("0", "2250")]
        [InlineData("7", "\"2,250\"")]
        public void PropOut_ZeroGivesRawValues_AnyOtherValueFormatted(string p, string amount)
        {
            Assert.Equal(0, RunQuery("-m", Sample("mdx.txt"), "-p", p));
            // With "0" the count is the bare number 2 and the amount is 2250. With "7" both are
            // quoted strings, and the amount is "2,250".
            Assert.StartsWith("[{\"商品名\":\"あおのりあじさい\",\"受注明細 カウント\":" + (p == "0" ? "2" : "\"2\""), Text("o.json"));
            Assert.Contains("\"金額\":" + amount + "}", Text("o.json"));
        }

        [Fact]
        public void CubeInfoMode_WritesTheCubeStructure_AndEndsThere()
        {
            // -i names the file for the cube structure and -B names the cube.
            Assert.Equal(0, RunQuery("-m", Sample("mdx.txt"), "-i", Out("i.json"), "-T", "販売", "-B", "受注"));
            JsonElement cube = JsonDocument.Parse(Text("i.json")).RootElement;
            Assert.Equal("受注", cube.GetProperty("cube").GetString());
            // The second level of the first hierarchy of the 商品 dimension gives [商品].[商品名].[商品名].
            Assert.Equal("[商品].[商品名].[商品名]", cube.GetProperty("dimensions")[0].GetProperty("hierarchies")[0]
                .GetProperty("levels")[1].GetProperty("uniqueName").GetString());
            Assert.Equal("[Measures].[金額]", cube.GetProperty("measures")[2].GetProperty("uniqueName").GetString());
            // No o.json at all shows that the run stopped after writing the structure.
            Assert.False(File.Exists(Out("o.json")));
        }

        [Fact]
        public void SqlDrillThroughMode_FillsTheSqlFromTheCubeRow_AndRunsItOnce()
        {
            Assert.Equal(0, RunQuery("-m", Sample("mdx.txt"), "-t", "SQLDrillThrough", "-s", Sample("sql.txt")));
            // The two orders for あおのりあじさい have quantities 10 + 5 = 15 and amounts 1500 + 750 =
            // 2250. These match that product's row in the MDX test: count 2, 数量 15, 金額 2,250.
            Assert.Equal("[{\"受注番号\":1,\"受注日\":\"2024-04-02\",\"商品名\":\"あおのりあじさい\",\"数量\":10,\"金額\":1500},"
                + "{\"受注番号\":3,\"受注日\":\"2024-05-01\",\"商品名\":\"あおのりあじさい\",\"数量\":5,\"金額\":750}]", Text("o.json"));
            Assert.Equal("[\"受注番号\",\"受注日\",\"商品名\",\"数量\",\"金額\"]", Text("h.json"));
        }

        [Fact]
        public void DrillThroughMode_WritesTheFactRows()
        {
            Assert.Equal(0, RunQuery("-m", Sample("drillthrough.txt"), "-t", "DrillThrough"));
            JsonElement rows = JsonDocument.Parse(Text("o.json")).RootElement;
            // Five fact rows; the last has 金額 4500.
            Assert.Equal(5, rows.GetArrayLength());
            Assert.Equal(4500, rows[4].GetProperty("金額").GetInt32());
            Assert.Equal("[\"受注番号\",\"受注日\",\"商品名\",\"数量\",\"金額\"]", Text("h.json"));
        }

        [Fact]
        public void DummyOutput_WritesTheFixedSample()
        {
            Assert.Equal(0, Run("-c", conn, "-m", Sample("mdx.txt"), "-o", Out("dummy.json"), "-H", Out("h.json")));
            // Unlike the other runs, the output here is named dummy.json, and it gets a fixed
            // single-quoted text with a count of 9, not JSON built from the cube rows.
            Assert.StartsWith("{{'商品名':'あおのりあじさい', '受注明細 カウント':'9'}", Text("dummy.json"));
        }

        [Fact]
        public void BadArguments_PrintHelpAndEndWith1_MissingConnectionFile1_MissingQueryFile2()
        {
            TextWriter console = Console.Out;
            StringWriter sw = new StringWriter();
            Console.SetOut(sw);
            try
            {
                // A run of repeated -d flags, an empty connection path and an -m with no value
                // each end with 1.
                Assert.Equal(1, Run(Enumerable.Repeat("-d", 24).ToArray()));
                Assert.Equal(1, Run("-c", "", "-m", Sample("mdx.txt")));
                Assert.Equal(1, Run("-c", conn, "-m"));
                // Split gives n + 1 pieces for n occurrences, so the three help texts above give 4
                // pieces. The runs after this line are checked by exit code only.
                Assert.Equal(3, sw.ToString().Split("help: mdxconv").Length - 1);

                Assert.Equal(1, Run("-c", Out("none.txt"), "-m", Sample("mdx.txt")));
                Assert.Equal(2, Run("-c", conn, "-m", Out("none.txt")));
            }
            finally
            {
                Console.SetOut(console);
            }
        }

        [Fact]
        public void OutputFileThatCannotBeOpened_EndsWith3()
        {
            // The subdirectory "none" does not exist, so o.json cannot be created and Main returns
            // 3.
            Assert.Equal(3, Run("-c", conn, "-m", Sample("mdx.txt"), "-o", Out("none/o.json"), "-H", Out("h.json")));
        }

        [Theory]
        [InlineData("MDX", "catalog")]
        [InlineData("MDX", "cube.json")]
        [InlineData("SQLDrillThrough", "sales.db")]
        [InlineData("DrillThrough", "cube.json")]
        public void FailingQuery_WritesNoRows_AndStillEndsWith0(string type, string missing)
        {
            // For "catalog" the connection text has nothing to replace. That case fails instead
            // because the catalog passed is その他, which the cube file does not name.
            File.WriteAllText(conn, File.ReadAllText(conn).Replace(missing, "none"));
            string catalog = missing == "catalog" ? "その他" : "販売";
            Assert.Equal(0, RunQuery("-m", Sample("mdx.txt"), "-t", type, "-s", Sample("sql.txt"), "-T", catalog));
            // The output file exists but is empty after TrimEnd: the failing query wrote no rows,
            // yet Main still returned 0.
            Assert.Equal("", Text("o.json"));
        }
    }
}
