/*
 * Reads "key=value" or "key,value" lines into this `Hashtable` and writes each pair onto a target
 * object through `m_vf.SetMember`. `LoadParam(object)` can later replay the stored pairs onto
 * another object. `LoadCSVParams` treats the first line as member names and builds one instance of
 * a named class per following line. It sets members by column position and keeps only rows that an
 * optional `MatchObject` accepts. `FindParams` and `FindParamsIndex` apply the same kind of filter
 * to an existing array. `CreateEasyMatchObject` and `EasyMatchObject` share the `m_key` and
 * `m_val` fields, so the filter uses whatever those fields hold when it is invoked.
 */
using System;
using System.IO;
using System.Collections;
using System.Text;
using System.Text.RegularExpressions;
using System.Diagnostics;
using System.Reflection;

namespace DaltaLix.Util
{
    /// <summary>
    /// ファイルを読み込んで，クラスに代入するクラス．
    /// a,b,c\r\n1,2,3 の形式を読み込んで，特定のクラスのインスタンスにa,b,cプロパティでアクセスできる．
    /// </summary>
    public class ParamLoader : Hashtable
    {
        /// <summary>
        /// Regex text used by `LoadParam(TextReader, object)`: group 1 gives the key and group 2
        /// the value.
        /// </summary>
        protected string m_pat;
        protected ValueFinder m_vf;

        public ParamLoader(string pat)
        {
            m_pat = pat;
            m_vf = new ValueFinder();
        }
        public ParamLoader() 
        {
            // For "Foo = abc" this yields key "Foo" and value " abc", since whitespace is skipped
            // only before the separator. The match is not anchored at the line start, so "a.b=1"
            // yields key "b".
            m_pat = "(\\w+)\\s*[=,](.*)$";
            m_vf = new ValueFinder();
        }

        /// <summary>
        /// 既に読み込んだ値を，指定したインスタンスへ設定する．
        /// </summary>
        /// <param name="o"></param>
        public void LoadParam(object o)
        {
            // `Hashtable` enumeration order is unrelated to load order, so members are set in no
            // fixed order.
            IDictionaryEnumerator ide = this.GetEnumerator();
            string key = "";
            string val = "";
            while (ide.MoveNext())
            {
                // These casts throw if a non-string entry was added through the inherited
                // `Hashtable` members.
                key = (string)ide.Key;
                val = (string)ide.Value;
                m_vf.SetMember(o, key, val);
            }
        }
        /// <summary>
        /// TextReader から読み込む．
        /// </summary>
        /// <param name="reader"></param>
        public void LoadParam(TextReader reader, object o)
        {
            string line = null;
            Regex r = new Regex(m_pat);
            Match m = null;
            string key = "";
            string val = "";

            while ((line = reader.ReadLine()) != null)
            {
                // Lines starting with "#" and empty lines are skipped; any other line the pattern
                // does not match is ignored silently.
                if (line.StartsWith("#"))
                {//#..はコメント
                }
                else if (line == "")
                {
                }
                else
                {
                    m = r.Match(line);
                    if (m.Success)
                    {
                        key = m.Groups[1].Value;
                        val = m.Groups[2].Value;
                        // A repeated key overwrites the earlier value in the table. `SetMember`
                        // runs each time, so the target also ends with the last value.
                        this[key] = val;
                        m_vf.SetMember(o, key, val);
                    }
                }
            }
        }
        public void LoadParam(string file, object o)
        {
            StreamReader sr = null;
            try
            {
                sr = new StreamReader(file, System.Text.Encoding.Default);
                this.LoadParam(sr, o);
            }
            catch (Exception e)
            {
                Debug.WriteLine(e.StackTrace);
                // Unlike `ExpandFile`, failures here are logged and then rethrown, and `throw;`
                // keeps the original stack trace.
                throw;
            }
            finally
            {
                if (sr != null) sr.Close();
            }

        }
        /// <summary>
        /// CSV の行を受け取ってboolを返す．
        /// </summary>
        /// <param name="o"></param>
        /// <returns></returns>
        public delegate bool MatchObject(object o);

        /// <summary>
        /// key property の値が val かどうかをテストする簡易マッチングオブジェクトを生成する．
        /// </summary>
        /// <param name="key"></param>
        /// <param name="val"></param>
        /// <returns></returns>
        public MatchObject CreateEasyMatchObject(string key, string val)
        {
            // Kept in fields rather than in the delegate, so calling this again on the same loader
            // changes the test made by every delegate it returned before.
            m_key = key;
            m_val = val;
            return new MatchObject(EasyMatchObject);
        }
        private string m_key = "";
        private string m_val = "";
        /// <summary>
        ///この関数はwrapperです．
        /// </summary>
        /// <param name="o"></param>
        /// <returns></returns>
        public bool EasyMatchObject(object o)
        {
            string str = m_vf.Find(m_key, o);
            // String equality compares values ordinally; a null `Find` result matches only when
            // `m_val` is null.
            if (str == m_val) return true;
            else return false;
        }

        public Array LoadCSVParams(string csv, string classfullname)
        {
            return LoadCSVParams(csv, classfullname, null);
        }
        /// <summary>
        /// CSV の形式を読み込む
        /// </summary>
        /// <returns></returns>
        public Array LoadCSVParams(string csv, string classfullname, MatchObject match)
        {
            int tryn = 200;
            return LoadCSVParams(csv, classfullname, match, tryn);
        }
        public Array LoadCSVParams(string csv, string classfullname, MatchObject match, int tryn)
        {
            FileStream fs = null;
            fs = Func.GetFileStream(csv, FileMode.Open, FileAccess.Read, FileShare.Read, tryn);
            // When `Func.GetFileStream` yields no stream, the result is null rather than an empty
            // array.
            if (fs == null) return null;
            Array ans = LoadCSVParams(fs, classfullname, match);
            fs.Close();
            return ans;
        }

        public Array LoadCSVParams(Stream fst, string classfullname, MatchObject match)
        {
            StreamReader sr = null;
            string line = "";
            string key = "";
            string oneline = "";
            string istr = "";
            ArrayList ansa = new ArrayList();
            object currento = null;
            string[] str1 = null;
            string[] str2 = null;
            int n2 = 0;
            int n1 = 0;
            int i = 0;

            bool ismatch = false;



            Type t;
            Assembly asy;
            try
            {
                if (fst == null) return null;
                sr = new StreamReader(fst, System.Text.Encoding.Default);
                oneline = sr.ReadLine();
                // A null stream, a stream with no header line, or a class that cannot be created
                // all give null, as does any exception inside this try.
                if (oneline == null) return null;

                // Split on every comma with no quoting, so a value containing a comma shifts the
                // columns after it.
                str1 = oneline.Split(",".ToCharArray());
                n1 = str1.Length;
                while ((line = sr.ReadLine()) != null)
                {
                    str2 = line.Split(",".ToCharArray());
                    n2 = str2.Length;
                    currento = Func.CreateInstance(classfullname);
                    if (currento == null) return null;

                    // Columns map to header names by position. With header "a,b,c", row "1,2" sets
                    // only a and b, and row "1,2,3,4" ignores the 4.
                    for (i = 0; i < n1; i++)
                    {
                        if (i < n2)
                        {
                            key = str1[i];
                            istr = str2[i];
                            m_vf.SetMember(currento, key, istr);
                        }
                    }
                    if (match != null)
                    {
                        ismatch = match(currento);
                    }
                    else
                    {
                        ismatch = true;
                    }
                    if (ismatch) ansa.Add(currento);
                }
            }
            catch (Exception e)
            {
                Debug.WriteLine(e.StackTrace);
                return null;
            }

            // This runs outside the try, so errors in resolving the type or building the typed
            // array reach the caller. A header with no data rows gives an empty array.
            Func.FindType(classfullname, out asy, out t);
            return ansa.ToArray(t);

        }
        /// <summary>
        /// oa の中から match に適うものを返す．
        /// </summary>
        /// <param name="oa"></param>
        /// <param name="match"></param>
        /// <returns></returns>
        public Array FindParams(Array oa, MatchObject match)
        {
            ArrayList ansa = new ArrayList();
            object currento = null;

            int n = 0;
            int m = 0;

            bool ismatch = false;

            // `oa` must not be null here; unlike `FindParamsIndex`, there is no null check.
            m = oa.Length;

            for (n = 0; n < m; n++)
            {
                currento = oa.GetValue(n);
                if (match != null)
                {
                    ismatch = match(currento);
                }
                else
                {
                    ismatch = true;
                }
                if (ismatch) ansa.Add(currento);
            }
            // An empty oa gives null rather than an empty array. Otherwise the result has oa's own
            // element type.
            if (m == 0) return null;
            Type t = oa.GetType().GetElementType();

            return ansa.ToArray(t);
        }
        /// <summary>
        /// Returns positions instead of elements. If `match` accepts elements 0 and 2 of three, the
        /// result is {0, 2}. A null `oa` gives null, and an empty `oa` gives an empty array.
        /// </summary>
        public int[] FindParamsIndex(Array oa, MatchObject match)
        {
            ArrayList ansa = new ArrayList();
            object currento = null;

            int n = 0;
            int m = 0;
            bool ismatch = false;
            if (oa == null) return null;

            m = oa.Length;

            for (n = 0; n < m; n++)
            {
                currento = oa.GetValue(n);
                if (match != null)
                {
                    ismatch = match(currento);
                }
                else
                {
                    ismatch = true;
                }
                if (ismatch) ansa.Add(n);
            }
            // The boxed indices are copied into a typed `int[]`.
            return (int[])ansa.ToArray(typeof(int));
        }


        /// <summary>
        /// Loads sample text and CSV files into `SpecialParam` objects, then loads CSV arrays with
        /// and without a filter. It always returns true.
        /// </summary>
        public bool DebugClass()
        {
            ParamLoader pl = new ParamLoader();
            SpecialParam sp = new SpecialParam();

            pl.LoadParam(@"..\..\..\testdata\special.txt", sp);
            Debug.WriteLine(sp.Foo);
            Debug.WriteLine(sp.Bar);
            Debug.WriteLine(sp.Baz());

            sp = new SpecialParam();
            pl.LoadParam(@"..\..\..\testdata\special.csv", sp);
            Debug.WriteLine(sp.Foo);
            Debug.WriteLine(sp.Bar);
            Debug.WriteLine(sp.Baz());

            // The single-argument overload replays the pairs gathered from both files above onto a
            // null target.
            pl.LoadParam(null);
            SpecialParam[] sa;
            sa = (SpecialParam[])pl.LoadCSVParams(@"..\..\..\testdata\special2.csv", "DaltaLix.Util.SpecialParam");

            MatchObject m = pl.CreateEasyMatchObject("Foo", "d");
            sa = (SpecialParam[])pl.LoadCSVParams(@"..\..\..\testdata\special2.csv", "DaltaLix.Util.SpecialParam", m);

            sa = (SpecialParam[])pl.LoadCSVParams(@"..\..\..\testdata\special2.csv", "DaltaLix.Util.SpecialParam");
            // Filters the already loaded array with the same delegate, which still tests key "Foo"
            // against "d".
            SpecialParam[] sa2 = (SpecialParam[])pl.FindParams(sa, m);

            return true;
        }

    }
}
