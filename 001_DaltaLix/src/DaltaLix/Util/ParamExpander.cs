/*
 * Replaces each `#{name}` placeholder in text with the value `m_vf.Find` returns for that name
 * from a lookup object. Where `Find` returns null, the placeholder is left as written. `Expand`
 * stores the lookup object in `m_o` before running the regex, and the shared match callback reads
 * that field, so each lookup uses whatever object the latest `Expand` call set. `ExpandText` feeds
 * a reader through `Expand` one line at a time into a writer. `ExpandFile` wraps that with files
 * in the default encoding and reports failure as false.
 */
using System;
using System.Collections;
using System.Text.RegularExpressions;
using System.Diagnostics;
using System.IO;

namespace DaltaLix.Util
{
    /// <summary>
    /// template のマッチした部分を文字列で置き換える．
    /// 置き換える文字列は example.name の形式で parameter列として指定する．
    /// example はobjectのidで，: で区切った最後のidが優先される．
    /// parameter列は , で区切られる．
    /// パラメータが見つからない時はtemplate の部分にそのまま置き換える．
    /// </summary>
    public class ParamExpander
    {
        /// <summary>
        /// Matches "#{", one or more word characters, then "}"; group 1 is the bare name.
        /// "aa#{bbb}" matches "#{bbb}", while "#{a-b}" never matches because '-' is not a word
        /// character.
        /// </summary>
        protected Regex m_regex;
        protected ValueFinder m_vf;
        /// <summary>
        /// Built once so every `Replace` call reuses the same callback bound to this instance.
        /// </summary>
        protected MatchEvaluator m_me;
        protected object m_o;

        public ParamExpander()
        {
            m_regex = new Regex(@"#\{(\w+)\}");
            m_vf = new ValueFinder();
            m_me = new MatchEvaluator(RegexMatchEvaluator);
            m_o = null;
        }
        public string Expand(string from, object o)
        {
            // Must be assigned before `Replace`, because `RegexMatchEvaluator` reads the field
            // rather than taking the object as an argument.
            m_o = o;

            return m_regex.Replace(from, m_me);
        }
        /// <summary>
        /// SのTextを置き換えてDに渡す．置き換えるパラメータをoから取得する．
        /// </summary>
        /// <param name="from"></param>
        /// <param name="o"></param>
        /// <param name="to"></param>
        /// <returns></returns>
        public TextWriter ExpandText(TextReader from, object o, TextWriter to)
        {
            string line;
            // Each line is expanded on its own, so a placeholder broken across two lines is not
            // matched and passes through as plain text.
            while ((line = from.ReadLine()) != null)
            {
                string ans = Expand(line, o);
                to.WriteLine(ans);
            }
            // The same writer is handed back without being flushed or closed; the caller owns it.
            return to;
        }
        /// <summary>
        /// 置き換えたファイルを出力する．
        /// </summary>
        /// <param name="from"></param>
        /// <param name="o"></param>
        /// <param name="to"></param>
        /// <returns></returns>
        public bool ExpandFile(string from, object o, string to)
        {
            StreamReader sr = null;
            StreamWriter sw = null;
            bool b = true;
            try
            {
                sr = new StreamReader(from, System.Text.Encoding.Default);
                // false means any existing destination file is overwritten, not appended to.
                sw = new StreamWriter(to, false, System.Text.Encoding.Default);
                ExpandText(sr, o, sw);
            }
            catch (Exception e)
            {
                // Any exception, while opening either file or during expansion, is logged and
                // turned into a false result instead of reaching the caller.
                Debug.WriteLine(e.StackTrace);
                b = false;
            }
            finally
            {
                // Closing in finally releases both files on success and on failure; closing the
                // writer also flushes its buffered output.
                if (sr != null) sr.Close();
                if (sw != null) sw.Close();
            }
            return b;
        }

        #region コールバック関数
        protected string RegexMatchEvaluator(Match match)
        {
            string m = match.Groups[1].Value;
            string ans = m_vf.Find(m, m_o);
            if (ans != null) return ans;
            // Returning the whole match keeps an unresolved placeholder such as "#{bbb}" unchanged
            // in the output.
            return match.Value;
        }
        #endregion

        /// <summary>
        /// Runs sample expansions on a fresh instance with a string, null, an object array and an
        /// `ArrayList` as the lookup object, and always returns true.
        /// </summary>
        public bool DebugClass()
        {
            ParamExpander pe = new ParamExpander();
            bool b = true;

            Debug.WriteLine(pe.Expand("aa#{bbb}", "bbb=xxx"));
            Debug.WriteLine(pe.Expand("aa#{bbb}", "ccc=xxx"));
            pe.Expand("aa#{bbb}", null);
            Debug.WriteLine(pe.Expand("aa#{bbb}  xx#{yyy} ###aa#{bbb}", "bbb=abc,yyy=444"));
            Debug.WriteLine(Environment.CurrentDirectory);
            Debug.WriteLine(Directory.GetCurrentDirectory());
            // These relative paths resolve against the current directory printed just above.
            b = pe.ExpandFile(@"..\..\..\testdata\paramexpander_test1.txt", "foo=FOO,bar=BAR", @"..\..\..\testdata\paramexpander_test2.txt");
            Debug.WriteLine(b);
            Prop1 p1 = new Prop1();
            object[] oa = { "foo=フー,bar=バー", p1 };
            b = pe.ExpandFile(@"..\..\..\testdata\paramexpander_test1.txt", oa, @"..\..\..\testdata\paramexpander_test3.txt");
            Debug.WriteLine(b);

            ArrayList al = new ArrayList();
            Debug.WriteLine(al.GetType().IsArray);
            al.Clear();
            al.Add("foo=フー,bar=バー");
            al.Add(p1);
            b = pe.ExpandFile(@"..\..\..\testdata\paramexpander_test1.txt", al, @"..\..\..\testdata\paramexpander_test4.txt");
            Debug.WriteLine(b);

            return true;
        }

    }

}
