/*
 * Looks up a string value by key in an object, an object array or an ArrayList, and sets a named
 * member to a string. Find sends arrays (cast to object[]) and ArrayList-derived values through an
 * element-by-element scan that stops at the first non-null result; any other value goes straight
 * to FindObject. FindObject parses strings as comma-separated key=value text with MakeHashtable,
 * and otherwise tries FindClass first and then a Hashtable lookup. SetMember uses the same
 * dispatch and stops at the first element SetMemberObject accepts. DebugClass runs all of these on
 * the sample classes below and writes the results to Debug output.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Reflection;
using System.Text.RegularExpressions;

namespace DaltaLix.Util
{
    public class ValueFinder
    {
        public ValueFinder()
        { }

        /// <summary>
        /// Null elements are allowed because FindObject returns null for them and the scan moves
        /// on. For example, in {p, null, "FFF=ff,Bbb=xxx"} with key "FFF", p yields nothing, null
        /// is passed over, and the string yields "ff".
        /// </summary>
        public string Find(string key, object o)
        {

            if (o == null) return null;

            Type t = o.GetType();
            Type al = typeof(ArrayList);
            int len = 0, i = 0;
            String val = null;

            if (t.IsArray == true)
            {
                object[] a_o = (object[])o;
                len = a_o.Length;
                for (i = 0; i < len; i++)
                {
                    val = FindObject(key, a_o[i]);
                    if (val != null) return val;
                }
                // Reached when the array is empty or no element matched, so val is still null
                // here.
                return val;
            }
            // Because IsDerivedClass walks the base-type chain, subclasses of ArrayList take this
            // branch too.
            if (IsDerivedClass(t, al) == true)
            {
                ArrayList al_o = (ArrayList)o;
                len = al_o.Count;
                for (i = 0; i < len; i++)
                {
                    val = FindObject(key, al_o[i]);
                    if (val != null) return val;
                }
                return val;
            }
            return FindObject(key, o);
        }
        protected string FindObject(string key, object o)
        {
            if (o == null) return null;
            Type t = o.GetType();
            Type st = typeof(String);
            Type ht = typeof(Hashtable);

            string val = null;

            // String input is parsed again on every call, and a key the text lacks gives null from
            // the Hashtable indexer.
            if (IsDerivedClass(t, st) == true)
            {
                string s_o = (string)o;
                Hashtable ht_o = MakeHashtable(s_o);
                val = (string)ht_o[key];
            }
            else
            {
                val = FindClass(key, o);
                // The Hashtable entry is consulted only when lookup by member name gave nothing.
                if (val == null && IsDerivedClass(t, ht) == true)
                {
                    Hashtable ht_o = (Hashtable)o;
                    val = (string)ht_o[key];
                }
            }
            return val;
        }

        /// <summary>
        /// The check is true when t equals supert or has it as an ancestor. Interfaces are not
        /// considered. Prop1 against Prop0 is true after one step. Prop1 against ValueFinder
        /// reaches Object, then null, and returns false.
        /// </summary>
        protected bool IsDerivedClass(Type t, Type supert)
        {
            Type tmp = t;
            while (tmp != null)
            {
                if (tmp == supert) return true;
                tmp = tmp.BaseType;
            }
            return false;
        }
        protected Hashtable MakeHashtable(string s)
        {
            Hashtable ht = new Hashtable();
            string key, val;

            // The key is one or more word characters before '='. The value is everything up to the
            // next comma and may be empty. "FFF=ff,Bbb=,FF=1" maps Bbb to "". "a=f(x)" maps a to
            // "f(x)". A value can't contain a comma, and a repeated key keeps its last value.
            Regex reg = new Regex(@"(\w+)=([^,]*)");
            for (Match m = reg.Match(s); m.Success; m = m.NextMatch())
            {
                //Groups[0] matches the whole range
                key = m.Groups[1].Value;
                val = m.Groups[2].Value;
                ht[key] = val;
            }
            return ht;
        }

        protected string FindClass(string key, object o)
        {
            return Func.GetStringFieldValue(key, o);
        }

        /// <summary>
        /// Only the first element that SetMemberObject accepts is changed. An empty or null input,
        /// or one where no element matched, returns null.
        /// </summary>
        public object SetMember(object o, string key, string val)
        {
            if (o == null) return null;

            Type t = o.GetType();
            Type al = typeof(ArrayList);
            int len = 0, i = 0;
            Object obj = null;
            if (t.IsArray == true)
            {
                object[] a_o = (object[])o;
                len = a_o.Length;
                for (i = 0; i < len; i++)
                {
                    obj = SetMemberObject(a_o[i], key, val);
                    if (obj != null) break;
                }
                return obj;
            }
            if (IsDerivedClass(t, al) == true)
            {
                ArrayList al_o = (ArrayList)o;
                len = al_o.Count;
                for (i = 0; i < len; i++)
                {
                    obj = SetMemberObject(al_o[i], key, val);
                    if (obj != null) break;
                }
                return obj;
            }
            return SetMemberObject(o, key, val);
        }

        //Setter
        public object SetMemberObject(object o, string key, string val)
        {
            if (o == null) return null;

            Type t = typeof(Hashtable);
            Type objt = o.GetType();
            PropertyInfo pi = null;
            FieldInfo fi = null;

            MethodInfo[] methods = null;
            ParameterInfo[] pars = null;
            ParameterInfo par = null;
            Hashtable ht = null;

            try
            {
                methods = objt.GetMethods();

                //Setter1
                if (methods != null)
                {
                    MethodInfo m = null;
                    for (int i = 0; i < methods.Length; i++)
                    {
                        m = methods[i];
                        // GetMethods includes inherited public methods, and the first one that
                        // qualifies in the returned order is invoked.
                        if (m.Name != key) continue;

                        pars = m.GetParameters();
                        if (pars.Length != 1) continue;
                        par = pars[0];
                        if (par.ParameterType != typeof(String)) continue;
                        object[] pals = new object[1];
                        pals[0] = val;
                        m.Invoke(o, pals);
                        return o;
                    }
                }
                //Setter2
                pi = objt.GetProperty(key);
                if (pi != null)
                {
                    pi.SetValue(o, val, null);
                    return o;
                }

                fi = objt.GetField(key);
                if (fi != null)
                {
                    fi.SetValue(o, val);
                    return o;
                }

                //Member key 
                if (IsDerivedClass(objt, t) == true)
                {
                    ht = (Hashtable)o;
                    ht[key] = val;
                    return o;
                }
            }
            catch (Exception e)
            {
                Debug.WriteLine(e.GetType().ToString() + "\n" + e.StackTrace);
                return null;
            }
            return null;
        }


        /// <summary>
        /// It always returns true. Results appear only in Debug output and are not checked.
        /// </summary>
        public bool DebugClass()
        {
            Prop1 p = new Prop1();
            ValueFinder vf = new ValueFinder();

            Debug.WriteLine("########ValueFinder Debug Start####");

            Hashtable ht = vf.MakeHashtable("foo=bar,baz=qux");
            Debug.WriteLine(ht["foo"].ToString());
            Debug.WriteLine(ht["baz"].ToString());
            Debug.WriteLine(ht["aaa"] == null);
            Debug.WriteLine("-------- ");

            Debug.WriteLine(vf.FindClass("Bbb", p));
            Debug.WriteLine(vf.FindClass("Abc", p));
            Debug.WriteLine(vf.FindClass("Ccc", p));
            Debug.WriteLine(vf.FindClass("Ddd", p) == null);
            Debug.WriteLine("-------- ");

            Debug.WriteLine(vf.IsDerivedClass(typeof(Prop1), typeof(Prop0)));
            Debug.WriteLine(vf.IsDerivedClass(typeof(Prop1), typeof(ValueFinder)));
            Debug.WriteLine("-------- ");

            Debug.WriteLine(vf.FindObject("Bbb", p));
            Debug.WriteLine(vf.FindObject("Bbb", "FFF=ff,Bbb=xxx"));
            Debug.WriteLine(vf.FindObject("Bbb", "FFF=ff,Bbb=,FF=1"));
            Debug.WriteLine(vf.FindObject("baz", ht));
            Debug.WriteLine("-------- ");

            Debug.WriteLine(vf.Find("Bbb", p));
            Debug.WriteLine(vf.Find("Bbb", "FFF=ff,Bbb=xxx"));
            Debug.WriteLine(vf.Find("Bbb", "FFF=ff,Bbb=,FF=1"));
            Debug.WriteLine(vf.Find("baz", ht));
            Debug.WriteLine("-------- ");

            // The mixed array, which includes a null and a Hashtable, exercises each FindObject
            // route within one Find scan.
            object o = new object[] { p, null, "FFF=ff,Bbb=xxx", ht, "a=f(x)", "b=g(x)" };
            Debug.WriteLine(vf.Find("Abc", o));
            Debug.WriteLine(vf.Find("a", o));
            Debug.WriteLine(vf.Find("FFF", o));
            Debug.WriteLine("-------- ");

            SpecialParam sp = new SpecialParam();
            SpecialParam[] spa = { sp };
            vf.SetMember(sp, "Foo", "foo");
            vf.SetMember(spa, "Bar", "bar");
            vf.SetMember(sp, "Baz", "baz");
            Debug.WriteLine(sp.Foo);
            Debug.WriteLine(sp.Bar);
            Debug.WriteLine(sp.Baz());

            Debug.WriteLine("##########ValueFinder Debug End#####");

            return true;
        }

    }

    /// <summary>
    /// Prop0 and Prop1 are sample types for DebugClass. Prop1 exposes the inherited field m_Bbb
    /// through the property Bbb, and inherits the field Abc.
    /// </summary>
    class Prop0
    {
        public string Abc;
        public string m_Bbb;
    }
    class Prop1 : Prop0
    {
        public string Bbb
        {
            get { return m_Bbb; }
            set { m_Bbb = value; }
        }
        public string Ccc()
        {
            return "Ccc";
        }
        public Prop1()
        {
            Abc = "Abc";
            m_Bbb = "Bbb";
        }
    }
    /// <summary>
    /// One field, one property and a one-string method match the first three SetMemberObject
    /// routes. The parameterless Baz is skipped there because of its parameter count.
    /// </summary>
    class SpecialParam
    {
        public string Foo;
        public string m_Bar;
        public string m_Baz;

        public string Bar
        {
            get { return m_Bar; }
            set { m_Bar = value; }
        }
        public void Baz(string val)
        {
            Debug.WriteLine("Baz call");
            m_Baz = val;
        }
        public string Baz()
        {
            return m_Baz;
        }
    }
    class SpecialParam2 : SpecialParam
    {
        public string Quux;
    }

}
