// Stand-in for Outlook's item window, the inspector (Microsoft.Office.Interop.Outlook): the item's fields,
// Save, Send for mail, and a region at the bottom for an add-in's form. WinForms. See README.md.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Outlook
{
    public class InspectorClass : Inspector
    {
        readonly OutlookItemBase item;
        readonly Dictionary<string, Control> fields = new Dictionary<string, Control>();
        System.Xml.Linq.XElement snapshot;
        bool activated, applying, noPrompt, regionShown;

        /// <summary>
        /// Outlook's Inspector also raises Deactivate, BeforeMaximize, BeforeMinimize, BeforeMove,
        /// BeforeSize and PageChange; this stub declares only Activate and Close.
        /// </summary>
        public event InspectorEvents_ActivateEventHandler Activate;
        public event InspectorEvents_CloseEventHandler Close;

        public object CurrentItem => item;
        public string Caption => Window.Text;
        public Form Window { get; }
        /// <summary>The bottom area for an add-in's form region (shown while it holds controls).</summary>
        public Panel RegionPanel { get; }

        /// <summary>Item.Display(): re-activates the item's open inspector, or raises the item's Open event
        /// (Cancel stops it), makes the inspector, raises Application.NewInspector, shows it and raises Activate.</summary>
        internal static void Show(OutlookItemBase item)
        {
            var open = OutlookStandIn.State.Inspectors.FirstOrDefault(i => i.item == item);
            if (open != null) { open.Window.Activate(); open.OnActivated(); return; }
            if (!item.RaiseOpen()) return;
            var insp = new InspectorClass(item);
            OutlookStandIn.State.Inspectors.Add(insp);
            Handlers.Call(OutlookStandIn.State.NewInspector, insp);
            insp.Window.Show();
            if (!insp.activated) insp.OnActivated();
        }

        /// <summary>Closes the inspector of this item, if one is open, without asking to save.</summary>
        internal static void CloseFor(OutlookItemBase item) =>
            OutlookStandIn.State.Inspectors.FirstOrDefault(i => i.item == item)?.CloseWindow(false);

        InspectorClass(OutlookItemBase item)
        {
            this.item = item;
            snapshot = Snapshot();
            Window = new Form { Width = 780, Height = 540, StartPosition = FormStartPosition.CenterScreen };
            var bar = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden };
            bar.Items.Add("Save", null, (s, e) => { Apply(); item.Save(); snapshot = Snapshot(); UpdateTitle(); });
            if (item is MailItemClass mail && !mail.Sent) bar.Items.Add("Send", null, (s, e) =>
            {
                Apply();
                try { mail.Send(); }
                catch (System.Runtime.InteropServices.COMException ex) { MessageBox.Show(Window, ex.Message, "Outlook"); }
            });
            bar.Items.Add("Delete", null, (s, e) => { item.Delete(); if (item.Folder == null || item.Folder == OutlookStandIn.State.GetFolder(OlDefaultFolders.olFolderDeletedItems)) CloseWindow(false); });

            var grid = new TableLayoutPanel { Dock = DockStyle.Top, AutoSize = true, ColumnCount = 2, Padding = new Padding(6) };
            grid.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            grid.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            Control body = null;
            foreach (var name in item.FieldNames)
            {
                Control c;
                if (ItemFile.FieldType(item, name) == typeof(bool)) c = new CheckBox { Text = "" };
                else c = new TextBox { Dock = DockStyle.Fill, ReadOnly = ItemFile.IsReadOnly(item, name) };
                fields[name] = c;
                if (name == "Body")
                {
                    ((TextBox)c).Multiline = true;
                    ((TextBox)c).ScrollBars = ScrollBars.Vertical;
                    ((TextBox)c).AcceptsReturn = true;
                    body = c;
                    continue;
                }
                grid.Controls.Add(new Label { Text = FieldLabel(name), AutoSize = true, Anchor = AnchorStyles.Left });
                grid.Controls.Add(c);
                c.Validated += (s, e) => Apply();
            }
            body.Validated += (s, e) => Apply();
            AddInfo(grid);
            RegionPanel = new Panel { Dock = DockStyle.Bottom, Height = 280, Visible = false };
            RegionPanel.ControlAdded += (s, e) =>
            {
                if (!regionShown) Window.Height += RegionPanel.Height;
                RegionPanel.Visible = regionShown = true;
            };
            RegionPanel.ControlRemoved += (s, e) => RegionPanel.Visible = regionShown = RegionPanel.Controls.Count > 0;
            Window.Controls.AddRange(new[] { body, RegionPanel, grid, bar });
            grid.TabIndex = 0;
            body.TabIndex = 1;
            ShowFields();
            UpdateTitle();
            item.PropertyChange += OnPropertyChange;
            Window.Activated += (s, e) => OnActivated();
            Window.FormClosing += OnClosing;
            Window.FormClosed += (s, e) =>
            {
                item.PropertyChange -= OnPropertyChange;
                OutlookStandIn.State?.Inspectors.Remove(this);
                Handlers.Call(Close);
            };
        }

        /// <summary>Read-only lines for what has no field: attachments, recurrence.</summary>
        void AddInfo(TableLayoutPanel grid)
        {
            string info = null, label = null;
            if (item is MailItemClass m && m.Attachments.Count > 0)
            {
                label = "Attachments";
                info = string.Join("; ", ((AttachmentsClass)m.Attachments).List.Select(a => a.FileName));
            }
            if (item is AppointmentItemClass ap && ap.IsRecurring) { label = "Recurrence"; info = ap.Pattern.Describe(); }
            if (info == null) return;
            grid.Controls.Add(new Label { Text = label, AutoSize = true, Anchor = AnchorStyles.Left });
            grid.Controls.Add(new TextBox { Text = info, ReadOnly = true, Dock = DockStyle.Fill });
        }

        static string FieldLabel(string name)
        {
            switch (name)
            {
                case "Email1Address": return "E-mail";
                case "CompanyName": return "Company";
                case "SenderName": return "From";
                case "SentOn": return "Sent";
                default: return string.Concat(name.Select((ch, i) => i > 0 && char.IsUpper(ch) ? " " + char.ToLower(ch) : ch.ToString()));
            }
        }

        void OnActivated()
        {
            activated = true;
            var list = OutlookStandIn.State?.Inspectors;
            if (list == null || !list.Contains(this)) return;
            list.Remove(this);
            list.Add(this);
            Handlers.Call(Activate);
        }

        System.Xml.Linq.XElement Snapshot() => ItemFile.ToXml(item);

        void ShowFields()
        {
            foreach (var f in fields)
            {
                if (f.Value is CheckBox cb) cb.Checked = (bool)ItemFile.FromText(ItemFile.GetText(item, f.Key), typeof(bool));
                else f.Value.Text = ItemFile.GetText(item, f.Key).Replace("\r\n", "\n").Replace("\n", "\r\n");
            }
        }

        /// <summary>Writes edited fields back to the item (raising PropertyChange for each change).</summary>
        void Apply()
        {
            applying = true;
            try
            {
                foreach (var f in fields.Where(f => !ItemFile.IsReadOnly(item, f.Key)))
                {
                    var text = f.Value is CheckBox cb ? (cb.Checked ? "true" : "false") : f.Value.Text;
                    if (text != ItemFile.GetText(item, f.Key).Replace("\r\n", "\n").Replace("\n", "\r\n"))
                    {
                        try { ItemFile.SetText(item, f.Key, text); }
                        catch (FormatException) { MessageBox.Show(Window, "Not a date: " + text, "Outlook"); }
                    }
                }
            }
            finally { applying = false; }
            UpdateTitle();
        }

        void OnPropertyChange(string name)
        {
            if (!applying && fields.ContainsKey(name)) ShowFields();
        }

        void UpdateTitle()
        {
            var kind = ItemFile.Kind(item);
            var title = item.ListColumns()[0];
            Window.Text = (string.IsNullOrEmpty(title) ? "Untitled" : title) + " - " + kind;
        }

        /// <summary>Raises the item's Close event (Cancel keeps the window); then, when the item has unsaved
        /// changes, asks to save them: Yes saves, No puts the item back as it was, Cancel keeps the window.</summary>
        void OnClosing(object sender, FormClosingEventArgs e)
        {
            if (noPrompt) return;
            Apply();
            if (!item.RaiseClose()) { e.Cancel = true; return; }
            if (!item.Dirty) return;
            var answer = MessageBox.Show(Window, "Do you want to save changes?", "Outlook", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
            if (answer == DialogResult.Cancel) e.Cancel = true;
            else if (answer == DialogResult.Yes) item.Save();
            else Restore();
        }

        /// <summary>Puts the fields back to the last saved state.</summary>
        void Restore()
        {
            var old = ItemFile.FromXml(snapshot);
            foreach (var name in item.FieldNames) ItemFile.SetText(item, name, ItemFile.GetText(old, name));
            item.Dirty = false;
        }

        /// <summary>
        /// Outlook's Inspector.Close takes olSave, olDiscard or olPromptForSave; this stub has only
        /// two modes: true goes through OnClosing as a user's close does, while false skips Apply,
        /// the item's Close event and the save prompt, and saves nothing.
        /// </summary>
        internal void CloseWindow(bool prompt)
        {
            noPrompt = !prompt;
            if (!Window.IsDisposed) Window.Close();
        }
    }
}
