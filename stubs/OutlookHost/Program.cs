// Host example (stands in for Outlook loading a COM add-in): starts the Outlook stand-in with a mailbox file,
// creates the add-in by its ProgId from OutlookPCAddIn.dll (no COM), connects it through the ObroVik stand-in,
// runs the explorer and disconnects the add-in when the explorer closes. Like Outlook (not a .NET program) it runs the
// add-in in an AppDomain with no .NET entry program and answers an exception from a window's event handler as .NET
// does by default. See README.md.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using ObroVik.MSO;

namespace OutlookHost
{
    public static class Program
    {
        private const string AddinProgId = "OutlookPCAddIn.AddinModule";
        private const string AddinFile = "OutlookPCAddIn.dll";

        /// <summary>mono OutlookHost.exe &lt;mailbox file&gt; [path to OutlookPCAddIn.dll]</summary>
        [STAThread]
        private static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: mono OutlookHost.exe <mailbox file> [path to " + AddinFile + "]");
                return 2;
            }
            string dll = args.Length > 1 ? Path.GetFullPath(args[1]) : FindAddin();
            if (dll == null || !File.Exists(dll))
            {
                Console.Error.WriteLine("OutlookHost: " + AddinFile + " not found (build the add-in or give its path).");
                return 2;
            }
            InOutlookDomain(Run, args[0], dll);
            return 0;
        }

        /// <summary>Runs work (a static method) as Outlook runs its add-ins: in an AppDomain of its own entered
        /// with no .NET entry program (so My.Application.Info names the add-in), where an exception escaping a
        /// window's event handler shows .NET's exception dialog. args are the domain's data "args"; returns the domain.</summary>
        public static AppDomain InOutlookDomain(CrossAppDomainDelegate work, params string[] args)
        {
            AppDomain domain = AppDomain.CreateDomain("Outlook", null, AppDomain.CurrentDomain.SetupInformation);
            domain.SetData("work", work);
            domain.SetData("args", args);
            domain.DoCallBack(Enter);
            return domain;
        }

        private static void Enter()
        {
            System.Windows.Forms.Application.ThreadException += ShowThreadExceptionDialog;
            ((CrossAppDomainDelegate)AppDomain.CurrentDomain.GetData("work"))();
        }

        /// <summary>.NET's default answer: Continue (Ignore) goes on, Quit (Abort) ends the program.</summary>
        private static void ShowThreadExceptionDialog(object sender, ThreadExceptionEventArgs e)
        {
            using (var dialog = new ThreadExceptionDialog(e.Exception))
                if (dialog.ShowDialog() != DialogResult.Abort) return;
            System.Windows.Forms.Application.Exit();
            Environment.Exit(0);
        }

        /// <summary>Starts Outlook with the mailbox file and the add-in from dll (the domain's "args"), runs the
        /// explorer and disconnects the add-in when it closes.</summary>
        private static void Run()
        {
            var args = (string[])AppDomain.CurrentDomain.GetData("args");
            string dll = args[1];
            // The add-in's own references (the other stand-ins) sit beside it.
            string dir = Path.GetDirectoryName(dll);
            AppDomain.CurrentDomain.AssemblyResolve += (s, e) =>
            {
                string p = Path.Combine(dir, new AssemblyName(e.Name).Name + ".dll");
                return File.Exists(p) ? Assembly.LoadFrom(p) : null;
            };

            ApplicationClass outlook = OutlookStandIn.Start(args[0]);
            Type moduleType = FindByProgId(Assembly.LoadFrom(dll), AddinProgId);
            if (moduleType == null)
            {
                Console.Error.WriteLine("OutlookHost: no class with ProgId " + AddinProgId + " in " + dll);
                Environment.Exit(2);
            }
            var module = (ADXAddinModule)Activator.CreateInstance(moduleType);
            module.ConnectToHost(outlook);
            OutlookStandIn.Run();
            module.Disconnect();
            OutlookStandIn.Quit();
            // Forms left undisposed would be finalized at exit, which Mono's WinForms does not survive.
            foreach (Form f in System.Windows.Forms.Application.OpenForms.Cast<Form>().ToList()) f.Dispose();
        }

        /// <summary>Beside the host, else the add-in project's build output.</summary>
        private static string FindAddin()
        {
            string exeDir = AppDomain.CurrentDomain.BaseDirectory;
            string repo = Path.GetFullPath(Path.Combine(exeDir, "..", "..", "..", ".."));
            return new[]
            {
                Path.Combine(exeDir, AddinFile),
                Path.Combine(repo, "OutlookPCAddIn", "src", "bin", "Debug", AddinFile),
                Path.Combine(repo, "OutlookPCAddIn", "src", "bin", "Release", AddinFile),
            }.FirstOrDefault(File.Exists);
        }

        /// <summary>The class marked [ProgId(progId)], as COM registration would find it.</summary>
        private static Type FindByProgId(Assembly assembly, string progId)
        {
            Type[] types;
            try { types = assembly.GetTypes(); }
            catch (ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); }
            return types.FirstOrDefault(t =>
                t.GetCustomAttributes(typeof(ProgIdAttribute), false).Cast<ProgIdAttribute>().Any(a => a.Value == progId));
        }
    }
}
