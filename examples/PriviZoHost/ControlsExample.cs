using System;
using System.Drawing;
using System.Windows.Forms;
using PriviZo.Windows.Controls;

namespace PriviZoHost
{
    /// <summary>
    /// The `controls` verb: the PriviZo.Windows.Controls controls as the Record and RssNews windows use them. The tree
    /// selects one node at a time; the tool buttons add a node (1), remove the selected one (2) and
    /// show or hide the info panel with its progress bar (4); "Step" moves the bar. Each event is
    /// written to the console.
    /// </summary>
    static class ControlsExample
    {
        public static void Run(string[] args)
        {
            ndLayoutContainer layout = new ndLayoutContainer { Dock = DockStyle.Fill, Button1 = true, Button2 = true, Button3 = false, Button4 = true };
            ndTreeView tree = new ndTreeView { Dock = DockStyle.Fill };
            layout.Panel1.Controls.Add(tree);
            ndTreeNode group = new ndTreeNode("group", "Items", true);
            for (int i = 1; i <= 3; i++)
                group.ChildNodes.Add(new ndTreeNode("item" + i, "Item " + i));
            tree.Nodes.Add(group);
            tree.SelectedIndexChanged += (s, e) => { Console.WriteLine("SelectedIndexChanged {0}", e.Node.Text); layout.ndStatusLeft = e.Node.Text; };

            ndProgressBar bar = new ndProgressBar { Location = new Point(6, 50), Size = new Size(160, 16), Maximum = 10 };
            layout.Panel3.Controls.Add(bar);
            layout.ndInfoTitle = "Progress";
            layout.Button1_Click += (s, e) => { Console.WriteLine("Button1_Click"); group.ChildNodes.Add(new ndTreeNode("item" + (group.ChildNodes.Count + 1), "Item " + (group.ChildNodes.Count + 1))); };
            layout.Button2_Click += (s, e) => { Console.WriteLine("Button2_Click"); if (tree.SelectedNode != null) { group.ChildNodes.RemoveAt(tree.SelectedNode.Index); tree.RefreshUI(); } };
            layout.Button4_Click += (s, e) => { Console.WriteLine("Button4_Click"); layout.InfoPanelVisible = !layout.InfoPanelVisible; };

            ndButton step = new ndButton { ndText = "Step", Size = new Size(80, 24), Location = new Point(10, 10), ndTextColor = Color.White, BackColor = Color.Transparent };
            step.ndImageMouseLeave = Plain(Color.SteelBlue);
            step.ndImageMouseHover = Plain(Color.CornflowerBlue);
            step.ndImageMouseDown = Plain(Color.Navy);
            step.Click += (s, e) => { bar.Value = bar.Value == bar.Maximum ? 0 : bar.Value + 1; bar.StateText = bar.Value * 10 + "%"; Console.WriteLine("Step {0}", bar.Value); };
            layout.Panel2.Controls.Add(step);
            tree.Nodes["item1"].Checked = true;

            Form form = new Form { Text = "Controls", ClientSize = new Size(640, 420) };
            form.Controls.Add(layout);
            Application.Run(form);
        }

        internal static Bitmap Plain(Color color)
        {
            Bitmap bmp = new Bitmap(16, 16);
            using (Graphics g = Graphics.FromImage(bmp))
                g.Clear(color);
            return bmp;
        }
    }
}
