/*
 * Each test writes its input files into its own temporary directory and checks ParamLoader,
 * ParamExpander and ValueFinder only through their results. ParamLoader loads key/value files and
 * CSV files into objects or a Hashtable, and selects CSV rows with a match object. ParamExpander
 * fills #{key} placeholders in strings, text and files from key=value strings, objects or
 * collections of them. ValueFinder reads members by name and sets them. Dispose removes the
 * directory after each test.
 */
using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using DaltaLix.Util;
using Xunit;

namespace DaltaLix.Tests
{
    public class UtilTests : IDisposable
    {
        /// <summary>
        /// LoadCSVParams gets the class by its full name and makes one instance of it per data row.
        /// </summary>
        private const string SP = "DaltaLix.Util.SpecialParam";
        private readonly string dir = Directory.CreateTempSubdirectory("daltalix").FullName;

        public void Dispose() { Directory.Delete(dir, true); }

        private string Write(string name, string text)
        {
            string path = Path.Combine(dir, name);
            File.WriteAllText(path, text);
            return path;
        }

        [Fact]
        public void LoadParam_SetsMembers_ThenCopiesThemToAnotherObject()
        {
            ParamLoader pl = new ParamLoader();
            SpecialParam sp = new SpecialParam();
            // The line "Bar,bar" shows that a comma separates key and value as well as '='. Baz is
            // read back through a method, not a field.
            pl.LoadParam(Write("p.txt", "Foo=foo\nBar,bar\nBaz=baz\n"), sp);
            Assert.Equal(("foo", "bar", "baz"), (sp.Foo, sp.Bar, sp.Baz()));

            SpecialParam copy = new SpecialParam();
            // Given only a target, the loader copies in the values from the file it loaded
            // earlier.
            pl.LoadParam(copy);
            Assert.Equal(("foo", "bar", "baz"), (copy.Foo, copy.Bar, copy.Baz()));
        }

        [Fact]
        public void LoadParam_IntoHashtable_SkipsCommentBlankAndUnmatchedLines_LastRepeatWins()
        {
            Hashtable ht = new Hashtable();
            // "# Foo=no" is a comment, the blank line and "no key here" have no separator, and the
            // later Foo=2 replaces Foo=1. That leaves 2 entries. The key "Baz " is trimmed to Baz,
            // but the value keeps its leading space, and only the first '=' splits.
            new ParamLoader().LoadParam(Write("p.txt", "# Foo=no\n\nFoo=1\nno key here\nBaz = x=y\nFoo=2\n"), ht);
            Assert.Equal(2, ht.Count);
            Assert.Equal("2", ht["Foo"]);
            Assert.Equal(" x=y", ht["Baz"]);
        }

        [Fact]
        public void LoadCSVParams_MakesTypedObjects_WithAndWithoutMatch()
        {
            // The header names the members. The extra field on the "d,e,extra" row is dropped, and
            // the one-field row "f" leaves Bar null.
            string csv = Write("s.csv", "Foo,Bar\na,b\nd,e,extra\nf\n");
            ParamLoader pl = new ParamLoader();
            SpecialParam[] all = (SpecialParam[])pl.LoadCSVParams(csv, SP);
            Assert.Equal(new[] { "a", "d", "f" }, all.Select(s => s.Foo));
            Assert.Null(all[2].Bar);

            ParamLoader.MatchObject m = pl.CreateEasyMatchObject("Foo", "d");
            Assert.Equal("e", Assert.Single((SpecialParam[])pl.LoadCSVParams(csv, SP, m)).Bar);
            Assert.Equal("e", Assert.Single((SpecialParam[])pl.FindParams(all, m)).Bar);
            // Foo == "d" matches only the second row, index 1.
            Assert.Equal(new[] { 1 }, pl.FindParamsIndex(all, m));
        }

        [Fact]
        public void LoadCSVParams_NullForMissingFileOrClass_EmptyForHeaderOnly()
        {
            ParamLoader pl = new ParamLoader();
            string csv = Write("h.csv", "Foo,Bar\n");
            Assert.Null(pl.LoadCSVParams(Path.Combine(dir, "none.csv"), SP));
            Assert.Null(pl.LoadCSVParams(Write("s.csv", "Foo\na\n"), "DaltaLix.Util.NoSuchClass"));
            // A header-only file gives an empty array, not null.
            Assert.Empty(pl.LoadCSVParams(csv, SP));
        }

        [Fact]
        public async Task LoadCSVParams_RetriesWhileAnotherHolderHasTheFile()
        {
            ParamLoader pl = new ParamLoader();
            string csv = Write("s.csv", "Foo\na\n");
            FileStream held = new FileStream(csv, FileMode.Open, FileAccess.ReadWrite, FileShare.None);
            // With FileShare.None held and a retry count of 2, the load gives up and returns null.
            Assert.Null(pl.LoadCSVParams(csv, SP, null, 2));

            Task release = Task.Delay(200).ContinueWith(t => held.Dispose());
            // The default retries outlast the 200 ms hold, so this load gets the row once the file
            // is released.
            Assert.Single(pl.LoadCSVParams(csv, SP));
            await release;
        }

        [Fact]
        public void Expand_FillsPlaceholdersFromStringsObjectsArraysAndLists_KeepsUnknown()
        {
            ParamExpander pe = new ParamExpander();
            // #{yyy} has no value, so it stays in the text unchanged.
            Assert.Equal("aaxxx #{yyy}", pe.Expand("aa#{bbb} #{yyy}", "bbb=xxx"));
            Assert.Equal("Abc Bbb Ccc", pe.Expand("#{Abc} #{Bbb} #{Ccc}", new Prop1()));
            Assert.Equal("フー Abc", pe.Expand("#{foo} #{Abc}", new object[] { "foo=フー", new Prop1() }));
            // "Abc=first" comes before Prop1 in the list, so it wins over Prop1's own Abc. #{a.b}
            // stays unexpanded.
            Assert.Equal("first #{a.b}", pe.Expand("#{Abc} #{a.b}", new ArrayList { "Abc=first", new Prop1() }));
        }

        [Fact]
        public void ExpandText_And_ExpandFile_WriteEachLineExpanded()
        {
            ParamExpander pe = new ParamExpander();
            StringWriter sw = new StringWriter();
            pe.ExpandText(new StringReader("a=#{a}\nb=#{b}"), "a=1,b=2", sw);
            // Comma-separated pairs feed both placeholders. Each line gets a newline, including
            // the last, which had none in the input.
            Assert.Equal("a=1" + Environment.NewLine + "b=2" + Environment.NewLine, sw.ToString());

            string to = Path.Combine(dir, "o.txt");
            Assert.True(pe.ExpandFile(Write("t.txt", "x#{foo}x\n"), "foo=FOO", to));
            Assert.Equal("xFOOx" + Environment.NewLine, File.ReadAllText(to));
            Assert.False(pe.ExpandFile(Path.Combine(dir, "none.txt"), "foo=FOO", to));
        }

        [Fact]
        public void Find_ReadsFieldPropertyMethodOrTableEntry_NullWhenMissing()
        {
            ValueFinder vf = new ValueFinder();
            Prop1 p = new Prop1();
            Assert.Equal(new[] { "Abc", "Bbb", "Ccc", null }, new[] { "Abc", "Bbb", "Ccc", "Ddd" }.Select(k => vf.Find(k, p)));
            // "Bbb=" comes first and gives an empty string, not Prop1's "Bbb".
            Assert.Equal("", vf.Find("Bbb", new object[] { "Bbb=", p }));

            Hashtable ht = new Hashtable { ["k"] = "v" };
            Assert.Equal("v", vf.Find("k", ht));
            // Clear returns nothing, so Find gives null, and the table still holding its entry
            // shows the method was not run.
            Assert.Null(vf.Find("Clear", ht));
            Assert.Single(ht);
        }

        [Fact]
        public void SetMember_SetsTheFirstElementThatTakesTheValue()
        {
            ValueFinder vf = new ValueFinder();
            SpecialParam sp = new SpecialParam();
            // Prop1 cannot take Foo, so the next element is set, and that element is returned.
            Assert.Same(sp, vf.SetMember(new object[] { new Prop1(), sp }, "Foo", "x"));
            Assert.Equal("x", sp.Foo);
            Assert.Same(sp, vf.SetMember(sp, "Baz", "z"));
            Assert.Equal("z", sp.Baz());
            // Null when no element takes the member.
            Assert.Null(vf.SetMember(new Prop1(), "Foo", "x"));
        }
    }
}
