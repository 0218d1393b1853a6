/*
 * Command-line tool that reads option/value pairs, loads connection settings, and runs one of
 * several MDXUtil query routines whose output goes to files or writers. Main fills a Hashtable
 * with defaults, overrides them from the arguments, and checks that the connection and MDX files
 * exist. It then loads the connection file with ParamLoader and dispatches on the output type. The
 * -i option short-circuits: MDXQuery2 writes cube info and Main returns before any other file is
 * opened. Writers opened on the way are tracked by flags and closed in finally, which also resets
 * the static MDXUtil.MDXOut to the console.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Text;
using DaltaLix.Util;


namespace mdxconv
{
    class MDXConvMain
    {
        /// <summary>
        /// Returns 0 after a run, even when a query fails; 1 for bad arguments or a missing or
        /// unreadable connection file, 2 for a missing query file, and 3 when the run throws,
        /// e.g. when an output file can't be opened.
        /// </summary>
        static int Main(string[] args)
        {
            string sc = null;
            string sm = null;
            string st = null;
            string so = null;
            string sd = null;
            string sh = null;
            string si = null;
            string sT = null;
            string sB = null;
            string ss = null;
            string sp = null;

            // The three arrays are parallel by index. For example, "-o" is at index 3, which maps
            // to key "Output" with default "output.json".
            string[] params_sym = {
                                   "-c",
                                   "-m",
                                   "-t",
                                   "-o",
                                   "-d",
                                   "-H",
                                   "-i",
                                   "-T",
                                   "-B",
                                   "-s",
                                   "-p"
                                   } ;
            string[] params_key = {
                                   "Connection",
                                   "MDX",
                                   "OutputType",
                                   "Output",
                                   "Debug",
                                   "Header",
                                   "CubeInfo",
                                   "CatalogName",
                                   "CubeName",
                                   "SQL",
                                   "PropOut"
                                   } ;

            string[] params_val = {
                                   "connection.txt",
                                   "mdx.txt",
                                   "MDX",
                                   "output.json",
                                   "", // debug
                                   "header.json",
                                   "", // CubeInfo
                                   "", // CatalogName
                                   "", // CubeName
                                   "", // SQL
                                   "1"  //PropOut
                                   };
            string help_str = "help: mdxconv [-c connection.txt] [-m mdx.txt] [-t json] [-o output.json] [-H header.json] [-i cubeinfo.json] [-T catalog_name] [-B cube_name] [-s sql.txt] [-p 0 or 1]";

            int param_len = 0;
            if (args == null)
            {
                param_len = 0;
            }
            else
            {
                param_len = args.Length;
            }
            // With 11 flags the limit is 11*2+1 = 23 arguments, and anything longer gets the help
            // text.
            if (param_len > params_sym.Length * 2 + 1)
            {
                System.Console.Out.WriteLine(help_str);
                return 1;
            }



            int i = 0;
            string arg_str = "";
            int sym_index = 0;
            Hashtable ht = new Hashtable();

            for (i = 0; i < params_key.Length; i++)
            {
                ht[params_key[i]] = params_val[i];
            }

            // Tokens that aren't flags are passed over. A value token is not skipped, so it is
            // also compared with the flags on the next pass. A repeated flag keeps its last value.
            for (i = 0; i < param_len; i++)
            {
                arg_str = args[i];
                if ((sym_index = Array.IndexOf(params_sym, arg_str)) >= 0)
                {
                    if (i + 1 < param_len)
                    {
                        // An empty value such as -c "" is rejected, and so is a flag in last
                        // position with no value after it.
                        if (args[i + 1].Length < 1)
                        {
                            System.Console.Out.WriteLine(help_str);
                            return 1;
                        }
                        ht[params_key[sym_index]] = args[i + 1];
                    }
                    else
                    {
                        System.Console.Out.WriteLine(help_str);
                        return 1;
                    }
                }
            }

            sc = (string)ht["Connection"];
            sm = (string)ht["MDX"];
            st = (string)ht["OutputType"];
            so = (string)ht["Output"];
            sd = (string)ht["Debug"];
            sh = (string)ht["Header"];
            si = (string)ht["CubeInfo"];
            sT = (string)ht["CatalogName"];
            sB = (string)ht["CubeName"];
            ss = (string)ht["SQL"];
            sp = (string)ht["PropOut"];

            // PropOut ends up as "0" or "1" only. "-p 0" keeps "0", while "-p 2" or an empty value
            // becomes "1".
            if (sp == null) sp = "1";
            if (sp == "") sp = "1"; //  emptystring  set 1
            if (sp != "0") sp = "1"; // others set 1

            // Any non-empty -d value turns debugging on, and the default "" leaves it off.
            bool debug = sd != "";

            FileInfo fc = new FileInfo(sc);
            FileInfo fm = new FileInfo(sm);
            FileInfo fo = new FileInfo(so);

            FileInfo fs = null;
            // The default "" leaves fs null, so the drill-through SQL file is only considered when
            // -s is given.
            if (ss != "")
            {
                fs = new FileInfo(ss);
            }
            bool isSql = false;

            if (!fc.Exists)
            {
                System.Console.Out.WriteLine("can't open: " + sc);
                return 1;
            }

            if (!isSql && !fm.Exists)
            {
                System.Console.Out.WriteLine("can't open: " + sm);
                return 2;
            }

            Hashtable cht = new Hashtable();
            ParamLoader lp = new ParamLoader();
            try
            {
                // A load failure is reported the same way as a missing connection file, with exit
                // code 1.
                lp.LoadParam(sc, cht);
            }
            catch (Exception)
            {
                System.Console.Out.WriteLine("can't open: " + sc);
                return 1;
            }
            string mdx_dsn = (string)cht["MDXDSN"];// provider=mssql
            string dsn = (string)cht["DSN"];// ole db

            string ssql = ""; // Drill Through Select SQL
            if (fs != null)
            {
                // isSql and ssql change only when the -s file exists. Otherwise ssql stays "".
                if (ss != "" && fs.Exists)
                {
                    isSql = true; // this mode must add -s option force
                    ssql = Func.File2String(ss);
                }
            }

            string sql = "";
            if (fm.Exists)
            {
                sql = Func.File2String(sm);  // read mdxfile
            }

            bool is_mdx_query = false;


            bool is_output_file = false;
            bool is_header_file = false;
            bool is_cubeinfo_file = false;
            string dummy_json = "{{'商品名':'あおのりあじさい', '受注明細 カウント':'9'}, {'商品名':'アメリカンクラッカー', '受注明細 カウント':'13'}}";
            StreamWriter head_writer = null;
            StreamWriter info_writer = null;
            Hashtable parth = null;
            try
            {
                // Passing false writes UTF-8 without a byte-order mark.
                UTF8Encoding utf8 = new UTF8Encoding(false);
                if (si != "")
                {
                    info_writer = new StreamWriter(si, false, utf8);
                    is_cubeinfo_file = true;


                    MDXUtil.debug = debug;
                    is_mdx_query = MDXUtil.MDXQuery2(mdx_dsn, sT, sB, info_writer);
                    if (is_cubeinfo_file == true)
                    {
                        info_writer.Close();
                        is_cubeinfo_file = false;
                        return 0;
                    }
                }

                // A value of "-" for -o opens no file, so MDXOut keeps its current writer and
                // finally leaves it alone.
                if (so != "-")
                {
                    MDXUtil.MDXOut = new StreamWriter(so, false, utf8);
                    is_output_file = true;
                }
                // A value of "-" for -H leaves head_writer null, and null is what the query
                // methods receive.
                if (sh != "-")
                {
                    head_writer = new StreamWriter(sh, false, utf8);
                    is_header_file = true;
                }

                // An output path ending in "dummy.json" gets the fixed dummy_json text, and no
                // query runs.
                if (so.EndsWith("dummy.json"))
                {
                    MDXUtil.MDXOut.WriteLine(dummy_json);
                }
                else
                {
                    // The default type is "MDX". A value matching none of the three branches runs
                    // no query and still returns 0.
                    if (st == "MDX")
                    {
                        MDXUtil.debug = debug;
                        is_mdx_query = MDXUtil.MDXQuery1(mdx_dsn, sql, head_writer, info_writer, sT, sp);
                    }
                    else if (st == "SQLDrillThrough")
                    {
                        Debug.WriteLine(st);
                        MDXUtil.debug = debug;
                        // A null parameter table from the MDX step skips expansion and the SQL
                        // query.
                        parth = MDXUtil.MDXQuery3(mdx_dsn, sql);
                        is_mdx_query = parth != null;
                        if (is_mdx_query == true)
                        {
                            ParamExpander pe = new ParamExpander();
                            // The SQL file text is expanded with the values from the MDX step,
                            // then run against the DSN connection setting rather than MDXDSN.
                            ssql = pe.Expand(ssql, parth);

                            is_mdx_query = MDXUtil.SQLQuery1(dsn, ssql, head_writer);
                        }
                    }
                    else if (st == "DrillThrough")
                    {
                        Debug.WriteLine(st);
                        MDXUtil.debug = debug;
                        is_mdx_query = MDXUtil.MDXQuery4(mdx_dsn, sql, head_writer);
                    }
                }
            }
            catch (Exception e)
            {
                // The stack trace always goes to Debug output, and to the console only in debug
                // mode. finally still runs before exit code 3 is returned.
                Debug.WriteLine(e.StackTrace);
                if (debug) System.Console.Out.WriteLine(e.StackTrace);
                return 3;
            }
            finally
            {
                // The flags ensure only writers that were actually opened get closed. Resetting
                // MDXOut to the console keeps later MDXUtil writes off the closed file.
                if (is_output_file)
                {
                    MDXUtil.MDXOut.Close();
                    MDXUtil.MDXOut = System.Console.Out;
                }
                if (is_header_file)
                {
                    head_writer.Close();
                }
                if (is_cubeinfo_file)
                {
                    info_writer.Close();
                }
            }
            return 0;
        }

    }
}
