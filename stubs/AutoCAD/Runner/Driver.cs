// Answers the add-in's dialogs from the runner's input, one line per step, as a user would:
//   set NAME TEXT      types TEXT into a control (a number into a NumericUpDown)
//   pick NAME INDEX    selects item INDEX of a ComboBox or ListBox
//   check NAME on|off  ticks or clears a CheckBox or RadioButton
//   click NAME         clicks a control (button, label, picture, ...)
//   node NAME TEXT     selects the node with that text in a TreeView
//   show NAME          prints what a control shows
//   labels             prints the texts of the window's labels, in order
//   answer RESULT      closes a message box with Yes, No, OK, Cancel, ... (a dialog's own buttons are "click")
//   close              closes the window, as its close box does
// Each step acts on the topmost window, on a control that is shown and enabled; at the end of
// the input the open windows are closed, and a message box still open ends the run (exit code 3).
using System;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AcadStandIn;

namespace AcadRunner
{
    public sealed class Driver
    {
        private Timer timer;
        private Form announced;

        public void Start()
        {
            timer = new Timer { Interval = 20 };
            timer.Tick += Tick;
            timer.Start();
        }

        public void Stop() { timer.Stop(); timer.Dispose(); }

        public static Form TopForm()
        {
            for (int i = Application.OpenForms.Count - 1; i >= 0; i--)
            {
                var f = Application.OpenForms[i];
                if (f.Visible && !f.IsDisposed) return f;
            }
            return null;
        }

        private void Tick(object sender, EventArgs e)
        {
            var form = TopForm();
            if (form == null) return;
            if (form != announced)
            {
                announced = form;
                Session.Log("[window] " + (form.Name == "" ? form.GetType().Name : form.Name) + " \"" + form.Text + "\"" + MessageText(form));
            }
            string line = Session.ReadLine();
            if (line == null)
            {
                if (IsMessageBox(form))
                {
                    Session.Log("[runner] end of input on a message box: run ended");
                    Environment.Exit(3);
                }
                Session.Log("[runner] end of input: closing " + form.Name);
                form.Close();
                return;
            }
            if (line.Trim() == "") return;
            Session.Log("> " + line);
            // A step may open a nested dialog: a fresh timer answers it while this one waits.
            timer.Stop();
            // The user works in the window he acts on: it is the active one.
            Activate(form);
            var nested = new Driver();
            nested.Start();
            try { Step(form, line.Trim()); }
            catch (Exception ex) { Session.Log("[runner] " + line + ": " + ((ex as TargetInvocationException)?.InnerException ?? ex)); }
            finally
            {
                nested.Stop();
                // A window that closed or hid itself hands the activation on, as a window manager does.
                if (!form.Visible) Activate(TopForm());
                timer.Start();
            }
        }

        // Xvfb runs no window manager: the runner sets the root window's active-window property
        // itself, which the toolkit reads (Form.ActiveForm) and answers with Activated/Deactivate.
        private static void Activate(Form form)
        {
            var asm = typeof(Form).Assembly;
            var x11 = asm.GetType("System.Windows.Forms.XplatUIX11");
            var hwndType = asm.GetType("System.Windows.Forms.Hwnd");
            const BindingFlags any = BindingFlags.Static | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
            if (x11 == null || hwndType == null || x11.GetField("DisplayHandle", any) == null)
            {
                form?.Activate();
                return;
            }
            IntPtr display = (IntPtr)x11.GetField("DisplayHandle", any).GetValue(null);
            IntPtr root = (IntPtr)x11.GetField("RootWindow", any).GetValue(null);
            IntPtr atom = (IntPtr)x11.GetField("_NET_ACTIVE_WINDOW", any).GetValue(null);
            IntPtr window = IntPtr.Zero;
            if (form != null)
            {
                object hwnd = hwndType.GetMethod("ObjectFromHandle", any).Invoke(null, new object[] { form.Handle });
                window = (IntPtr)hwndType.GetProperty("WholeWindow", any).GetValue(hwnd);
            }
            XChangeProperty(display, root, atom, (IntPtr)33 /* WINDOW */, 32, 0 /* replace */, new[] { window }, 1);
            XFlush(display);
            Application.DoEvents();
        }

        [DllImport("libX11")]
        private static extern int XChangeProperty(IntPtr display, IntPtr w, IntPtr property, IntPtr type, int format, int mode, IntPtr[] data, int nelements);

        [DllImport("libX11")]
        private static extern int XFlush(IntPtr display);

        private static void Step(Form form, string line)
        {
            string[] w = line.Split(new[] { ' ' }, 3);
            string verb = w[0].ToLowerInvariant();
            if (verb == "close") { form.Close(); return; }
            if (verb == "labels")
            {
                Session.Log("labels = " + string.Join(" | ", Labels(form).Where(l => l.Text != "").Select(l => l.Text)));
                return;
            }
            if (verb == "answer")
            {
                if (!IsMessageBox(form)) throw new InvalidOperationException(form.Name + " is no message box: its buttons are clicked");
                form.DialogResult = (DialogResult)Enum.Parse(typeof(DialogResult), w[1], true);
                return;
            }
            var c = Find(form, w[1]);
            string arg = w.Length > 2 ? w[2] : "";
            // A user reaches only what is shown and enabled.
            if (verb != "show" && !(c.Visible && c.Enabled)) throw new InvalidOperationException(w[1] + " is not available");
            switch (verb)
            {
                case "set":
                    if (c is NumericUpDown n) n.Value = decimal.Parse(arg, CultureInfo.InvariantCulture);
                    else c.Text = arg;
                    break;
                case "pick":
                    if (c is ComboBox cb) cb.SelectedIndex = int.Parse(arg);
                    else ((ListBox)c).SelectedIndex = int.Parse(arg);
                    break;
                case "check":
                    bool on = arg == "on" || arg == "true";
                    if (c is CheckBox chk) chk.Checked = on; else ((RadioButton)c).Checked = on;
                    break;
                case "click":
                    typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic)
                        .Invoke(c, new object[] { EventArgs.Empty });
                    break;
                case "node":
                    var tv = (TreeView)c;
                    tv.SelectedNode = Nodes(tv.Nodes).First(x => x.Text == arg);
                    break;
                case "show":
                    Session.Log(w[1] + " = " + Shown(c));
                    break;
                default:
                    throw new ArgumentException("unknown step");
            }
        }

        private static System.Collections.Generic.IEnumerable<TreeNode> Nodes(TreeNodeCollection nodes)
        {
            foreach (TreeNode n in nodes)
            {
                yield return n;
                foreach (var k in Nodes(n.Nodes)) yield return k;
            }
        }

        private static System.Collections.Generic.IEnumerable<Label> Labels(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                if (c is Label l) yield return l;
                foreach (var k in Labels(c)) yield return k;
            }
        }

        private static Control Find(Form form, string name)
        {
            var found = form.Controls.Find(name, true);
            if (found.Length == 0) throw new ArgumentException("no control " + name + " in " + form.Name);
            return found[0];
        }

        private static string Shown(Control c)
        {
            switch (c)
            {
                case NumericUpDown n: return n.Value.ToString(CultureInfo.InvariantCulture);
                case CheckBox k: return k.Text + (k.Checked ? " (on)" : " (off)");
                case RadioButton r: return r.Text + (r.Checked ? " (on)" : " (off)");
                case ComboBox b: return b.Text + " [" + b.SelectedIndex + "]";
                default: return c.Text;
            }
        }

        private static bool IsMessageBox(Form form) => form.GetType().DeclaringType == typeof(MessageBox);

        // The text of a message box, which draws it without a child control.
        private static string MessageText(Form form)
        {
            if (form.GetType().Assembly != typeof(Form).Assembly) return "";
            var f = form.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic)
                .FirstOrDefault(x => x.FieldType == typeof(string) && x.Name.IndexOf("text", StringComparison.OrdinalIgnoreCase) >= 0);
            return f == null ? "" : ": " + f.GetValue(form);
        }
    }
}
