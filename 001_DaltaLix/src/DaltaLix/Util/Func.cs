using System;
using System.IO;
using System.Reflection;
using System.Threading;

namespace DaltaLix.Util
{
    /// <summary>
    /// File and reflection helpers used by ParamLoader, ValueFinder and mdxconv.
    /// </summary>
    public class Func
    {
        /// <summary>
        /// The whole text of a file, read in the same encoding as ParamLoader reads its files.
        /// </summary>
        public static string File2String(string path)
        {
            return File.ReadAllText(path, System.Text.Encoding.Default);
        }

        /// <summary>
        /// Opens a file; an open that fails because another process holds the file is retried up
        /// to tryn times. Any other failure, or the last retry failing, gives null.
        /// </summary>
        public static FileStream GetFileStream(string path, FileMode mode, FileAccess access, FileShare share, int tryn)
        {
            for (int i = 0; ; i++)
            {
                try
                {
                    return new FileStream(path, mode, access, share);
                }
                catch (IOException e) when (!(e is FileNotFoundException) && !(e is DirectoryNotFoundException))
                {
                    if (i >= tryn) return null;
                    Thread.Sleep(10);
                }
                catch (Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// A new instance of the named class, public or not, or null when no loaded assembly has it.
        /// </summary>
        public static object CreateInstance(string classfullname)
        {
            Assembly asy;
            Type t;
            if (!FindType(classfullname, out asy, out t)) return null;
            return Activator.CreateInstance(t, true);
        }

        /// <summary>
        /// Looks for the named type in this library first, then in every loaded assembly.
        /// </summary>
        public static bool FindType(string classfullname, out Assembly asy, out Type t)
        {
            t = typeof(Func).Assembly.GetType(classfullname);
            if (t == null)
            {
                foreach (Assembly a in AppDomain.CurrentDomain.GetAssemblies())
                {
                    t = a.GetType(classfullname);
                    if (t != null) break;
                }
            }
            asy = t == null ? null : t.Assembly;
            return t != null;
        }

        /// <summary>
        /// The value of a public field, a property or a public parameterless method that returns a
        /// value, as a string; null when the object has no such member.
        /// </summary>
        public static string GetStringFieldValue(string key, object o)
        {
            if (o == null) return null;
            Type t = o.GetType();
            object val = null;

            FieldInfo fi = t.GetField(key);
            PropertyInfo pi = t.GetProperty(key);
            MethodInfo mi = t.GetMethod(key, Type.EmptyTypes);
            if (fi != null) val = fi.GetValue(o);
            else if (pi != null && pi.CanRead && pi.GetIndexParameters().Length == 0) val = pi.GetValue(o, null);
            else if (mi != null && mi.ReturnType != typeof(void)) val = mi.Invoke(o, null);
            else return null;
            return val == null ? null : val.ToString();
        }
    }
}
