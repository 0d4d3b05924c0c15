// Stand-in host: one plain window showing what the add-in registered: the ribbon tabs with their
// groups and buttons, a menu with Save and Close of the active map and the registered commands no
// group shows, the open documents as topic trees, the control strips of the selected topic and
// each visible task pane's form.
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Mindjet.MindManager.Interop;

namespace MindManagerHost
{
    public class HostWindow : Form
    {
        readonly AddinHost host;
        readonly FlowLayoutPanel ribbon = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 150, AutoScroll = true, WrapContents = false };
        readonly TreeView documents = new TreeView { Dock = DockStyle.Left, Width = 420, HideSelection = false };
        readonly FlowLayoutPanel strips = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 40 };
        readonly Panel panes = new Panel { Dock = DockStyle.Fill, AutoScroll = true };
        readonly ToolStripMenuItem commands = new ToolStripMenuItem("Commands");

        public HostWindow(AddinHost host)
        {
            this.host = host;
            Text = "Mind map host (stand-in)";
            Size = new Size(1200, 800);
            Controls.Add(panes);
            Controls.Add(strips);
            Controls.Add(documents);
            Controls.Add(ribbon);
            var menu = new MenuStrip();
            var map = new ToolStripMenuItem("Map");
            map.DropDownItems.Add("Save", null, (s, e) => { try { host.App.ActiveDocument?.Save(); } catch (Exception ex) { MessageBox.Show(ex.Message); } });
            map.DropDownItems.Add("Close", null, (s, e) => host.App.ActiveDocument?.Close());
            menu.Items.Add(map);
            menu.Items.Add(commands);
            Controls.Add(menu);
            MainMenuStrip = menu;
            documents.AfterSelect += (s, e) => TopicSelected(e.Node);
            host.App.DocumentsChanged += ShowDocuments;
            FormClosing += (s, e) => host.Disconnect();
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            ShowRibbon();
            ShowDocuments();
        }

        void ShowRibbon()
        {
            ribbon.Controls.Clear();
            var shown = new System.Collections.Generic.HashSet<Command>();
            foreach (RibbonTab tab in host.App.Ribbon.Tabs)
            {
                ribbon.Controls.Add(new Label { Text = tab.Caption, AutoSize = true, Font = new Font(Font, FontStyle.Bold) });
                foreach (RibbonGroup group in tab.Groups)
                {
                    // Buttons in columns of four, each column as wide as its widest caption.
                    var box = new GroupBox { Text = group.Caption };
                    int x = 6, width = 0, row = 0;
                    foreach (Command command in group.GroupControls)
                    {
                        var b = new Button { Text = command.Caption, Tag = command, Location = new Point(x, 18 + 28 * row) };
                        b.Size = new Size(TextRenderer.MeasureText(b.Text, b.Font).Width + 16, 24);
                        b.Click += (s, e) => RunCommand((Command)((Button)s).Tag);
                        shown.Add(command);
                        box.Controls.Add(b);
                        width = Math.Max(width, b.Width);
                        if (++row == 4) { x += width + 6; width = 0; row = 0; }
                    }
                    box.Size = new Size(x + width + 6, 136);
                    ribbon.Controls.Add(box);
                }
            }
            // The registered commands no group shows, as the host lets a user put any command on its toolbar.
            commands.DropDownItems.Clear();
            foreach (Command command in host.App.Commands)
                if (!shown.Contains(command))
                    commands.DropDownItems.Add(string.IsNullOrEmpty(command.Caption) ? command.Name : command.Caption, null, (s, e) => RunCommand(command));
        }

        void RunCommand(Command command)
        {
            try { command.Click(); }
            catch (Exception ex) { MessageBox.Show(ex.ToString(), command.Caption); }
            ShowDocuments();
        }

        void ShowDocuments()
        {
            strips.Controls.Clear();
            documents.BeginUpdate();
            documents.Nodes.Clear();
            foreach (Document doc in host.App.Documents)
            {
                var root = documents.Nodes.Add(doc.Name);
                root.Tag = doc;
                root.Nodes.Add(TopicNode(doc.CentralTopic));
                root.ExpandAll();
                if (doc == host.App.ActiveDocument) documents.SelectedNode = FindNode(root, doc.Selection.PrimaryTopic);
            }
            documents.EndUpdate();
            ShowPanes();
        }

        static TreeNode TopicNode(Topic topic)
        {
            var node = new TreeNode(topic.Text.Replace("\r", " ").Replace("\n", " ")) { Tag = topic };
            foreach (Topic sub in topic.SubTopics) node.Nodes.Add(TopicNode(sub));
            return node;
        }

        static TreeNode FindNode(TreeNode node, Topic topic)
        {
            if (node.Tag == topic) return node;
            foreach (TreeNode n in node.Nodes) { var f = FindNode(n, topic); if (f != null) return f; }
            return null;
        }

        void TopicSelected(TreeNode node)
        {
            strips.Controls.Clear();
            var topic = node?.Tag as Topic;
            if (topic == null) return;
            topic.IsSelected = true;
            // Activating redraws the trees and selects this topic's new node, which shows its strips.
            if (host.App.ActiveDocument != topic.Document) { topic.Document.Activate(); return; }
            foreach (string name in topic.ControlStrips)
            {
                var type = host.App.ControlStripTypeRegistry[name];
                if (type == null) continue;
                var b = new Button { Text = type.FriendlyName ?? name, AutoSize = true, Tag = type };
                b.Click += (s, e) => { if (((ControlStripType)((Button)s).Tag).Command != null) RunCommand(((ControlStripType)((Button)s).Tag).Command); };
                strips.Controls.Add(b);
            }
        }

        void ShowPanes()
        {
            foreach (TaskPane pane in host.App.TaskPanes)
            {
                var form = System.Windows.Forms.Control.FromHandle(new IntPtr(pane.Hwnd)) as Form;
                if (form == null || form.IsDisposed) continue;
                if (pane.Visible && form.Parent != panes)
                {
                    form.TopLevel = false;
                    form.FormBorderStyle = FormBorderStyle.None;
                    form.Dock = DockStyle.Fill;
                    panes.Controls.Add(form);
                    form.Show();
                }
                else if (!pane.Visible && form.Parent == panes)
                {
                    panes.Controls.Remove(form);
                }
            }
        }
    }

    static class Program
    {
        [STAThread]
        static void Main()
        {
            System.Windows.Forms.Application.EnableVisualStyles();
            var host = new AddinHost();
            host.Connect();
            System.Windows.Forms.Application.Run(new HostWindow(host));
        }
    }
}
