// What the host does for an add-in: load it, keep one instance per document of a class whose
// commands are instance methods, find a command or LISP function by name, run it on the UI thread.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Runtime;
using AcadStandIn;

namespace AcadRunner
{
    public static class Host
    {
        private static readonly List<string> probeDirs = new List<string> { AppDomain.CurrentDomain.BaseDirectory };
        private static readonly Dictionary<Tuple<object, Type>, object> instances = new Dictionary<Tuple<object, Type>, object>();
        private static Thread ui;
        private static BlockingCollection<Action> uiJobs;

        static Host()
        {
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
            {
                string name = new AssemblyName(e.Name).Name;
                foreach (var dir in probeDirs)
                    foreach (var ext in new[] { ".dll", ".exe" })
                    {
                        string file = Path.Combine(dir, name + ext);
                        if (File.Exists(file)) return Assembly.LoadFrom(file);
                    }
                return null;
            };
        }

        public static Assembly Load(string path)
        {
            string full = Path.GetFullPath(path);
            if (!probeDirs.Contains(Path.GetDirectoryName(full))) probeDirs.Add(Path.GetDirectoryName(full));
            return Assembly.LoadFrom(full);
        }

        // The gate the add-ins' LISP menu kept: commonSC's TestLicence.test_licence().
        public static bool TestLicence(Assembly addin, TextReader input)
        {
            Session.Log("[runner] licence check: commonSC.TestLicence.test_licence()");
            Type t = null;
            try { t = Assembly.Load("commonSC").GetType("commonSC.TestLicence"); }
            catch (System.Exception e) { Session.Log("[runner] commonSC not found: " + e.Message); }
            var m = t?.GetMethod("test_licence", BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static);
            if (m == null) return false;
            // Its messages are answered from the input, like a command's.
            return OnUi(() =>
            {
                Session.Input = input ?? Console.In;
                var driver = input != null ? new Driver() : null;
                try
                {
                    driver?.Start();
                    try { return Convert.ToBoolean(m.Invoke(null, null)); }
                    catch (TargetInvocationException e) { throw e.InnerException; }
                }
                finally { driver?.Stop(); }
            });
        }

        public static MethodInfo Find(Assembly addin, string name, out bool isLisp)
        {
            Type[] types;
            try { types = addin.GetTypes(); }
            catch (ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); }
            const BindingFlags all = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance | BindingFlags.DeclaredOnly;
            foreach (var t in types)
                foreach (var m in t.GetMethods(all))
                {
                    if (m.GetCustomAttributes<CommandMethodAttribute>().Any(a => string.Equals(a.GlobalName, name, StringComparison.OrdinalIgnoreCase)))
                    { isLisp = false; return m; }
                    if (m.GetCustomAttributes<LispFunctionAttribute>().Any(a => string.Equals(a.GlobalName, name, StringComparison.OrdinalIgnoreCase)))
                    { isLisp = true; return m; }
                }
            isLisp = false;
            return null;
        }

        // Runs one command or LISP function, as typed at the host's command line. input answers its
        // prompts and, unless null, drives its dialogs; the call returns when the command and the
        // windows it left open are done. A LISP function gets lispArgs as text values.
        public static object Run(Assembly addin, string name, TextReader input, params string[] lispArgs)
        {
            var m = Find(addin, name, out bool isLisp);
            if (m == null) throw new ArgumentException("Unknown command: " + name);
            return OnUi(() =>
            {
                Session.Input = input ?? Console.In;
                Session.Log("Command: " + name);
                object target = null;
                if (!m.IsStatic)
                {
                    var key = Tuple.Create((object)Session.Documents.MdiActiveDocument, m.DeclaringType);
                    if (!instances.TryGetValue(key, out target))
                        instances[key] = target = Activator.CreateInstance(m.DeclaringType, true);
                }
                object[] parameters = null;
                if (isLisp)
                {
                    var buffer = new ResultBuffer();
                    // Every argument reaches the LISP function as a text value here, whereas
                    // AutoCAD hands a LISP function its integers, reals and other values with
                    // their own type codes.
                    foreach (var a in lispArgs) buffer.Add(new TypedValue((int)LispDataType.Text, a));
                    parameters = new object[] { buffer };
                }
                var driver = input != null ? new Driver() : null;
                try
                {
                    driver?.Start();
                    object result;
                    try { result = m.Invoke(target, parameters); }
                    catch (TargetInvocationException e) { throw e.InnerException; }
                    // Palettes and other modeless windows stay until they are closed.
                    while (Driver.TopForm() != null) { Application.DoEvents(); Thread.Sleep(10); }
                    return result;
                }
                finally { driver?.Stop(); }
            });
        }

        public static string Describe(object result)
        {
            if (result is ResultBuffer rb)
                return "(" + string.Join(" ", rb.AsArray().Select(v => "(" + (LispDataType)v.TypeCode + " . \"" + v.Value + "\")")) + ")";
            return Convert.ToString(result);
        }

        public static void UseCurrentThreadAsUi() { ui = Thread.CurrentThread; }

        // The host runs every command on its one UI thread; callers on other threads wait for it.
        private static T OnUi<T>(Func<T> f)
        {
            lock (instances)
            {
                if (ui == null)
                {
                    uiJobs = new BlockingCollection<Action>();
                    ui = new Thread(() => { foreach (var job in uiJobs.GetConsumingEnumerable()) job(); }) { IsBackground = true, Name = "host UI" };
                    ui.SetApartmentState(ApartmentState.STA);
                    ui.Start();
                }
            }
            if (Thread.CurrentThread == ui) return f();
            T r = default(T);
            System.Exception error = null;
            using (var done = new ManualResetEventSlim())
            {
                uiJobs.Add(() => { try { r = f(); } catch (System.Exception e) { error = e; } finally { done.Set(); } });
                done.Wait();
            }
            if (error != null) throw new TargetInvocationException(error.Message, error);
            return r;
        }
    }
}
