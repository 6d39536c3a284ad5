// Stand-in for starting and stopping the Outlook program (Microsoft.Office.Interop.Outlook): the plumbing the
// host, the framework stand-in and tests use. See README.md.
using System.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public static class OutlookStandIn
    {
        internal static Store State;

        /// <summary>The running Outlook (null before Start and after Quit).</summary>
        public static ApplicationClass Application { get; private set; }

        /// <summary>Starts Outlook: the default folders, filled from the mailbox file (null or "" = empty), and
        /// the main explorer (its window is made when first used). A running one is quit first.</summary>
        public static ApplicationClass Start(string mailboxFile)
        {
            Quit();
            State = new Store();
            if (!string.IsNullOrEmpty(mailboxFile)) Mailbox.Load(State, mailboxFile);
            State.Explorer = new ExplorerClass(State.GetFolder(OlDefaultFolders.olFolderInbox));
            return Application = new ApplicationClass();
        }

        /// <summary>Shows the explorer window and runs the message loop until it closes.</summary>
        public static void Run()
        {
            var w = State.Explorer.Window;
            System.Windows.Forms.Application.Run(w);
        }

        /// <summary>Closes every inspector (unsaved changes are dropped) and the explorer, whose Close event
        /// fires, and clears the running Outlook.</summary>
        public static void Quit()
        {
            if (State == null) return;
            foreach (var i in State.Inspectors.ToList()) i.CloseWindow(false);
            State.Explorer?.CloseWindow();
            State = null;
            Application = null;
        }
    }
}
