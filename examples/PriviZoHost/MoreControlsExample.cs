/*
 * Builds one window from PriviZo.Windows.Controls and runs it until it is closed. A TabPanel fills
 * the form and holds three pages, each a panel or tree filled with controls. A "New page" button
 * sits below it. Every control's events are printed to the console. Only the tree reads an
 * argument: its root folder. The tab selectors on the pictures page keep one another exclusive
 * through their own handlers.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using PriviZo;
using PriviZo.Windows.Controls;

namespace PriviZoHost
{
    /// <summary>
    /// The `morecontrols` verb: the rest of the PriviZo.Windows.Controls library in one window, a TabPanel with three
    /// pages: a search box (its timed event) and two numeric boxes; picture tiles and tab
    /// selectors; ExpTree over a folder (PriviZoHost morecontrols [folder], default the home
    /// folder). "New page" adds a page, the bar's cross closes the selected one. Each event is
    /// written to the console.
    /// </summary>
    static class MoreControlsExample
    {
        public static void Run(string[] args)
        {
            TabPanel tabs = new TabPanel { Dock = DockStyle.Fill };
            // The null test prints an empty name when no page is selected.
            tabs.SelectedPageChanged += (s, e) => Console.WriteLine("SelectedPageChanged {0}", tabs.SelectedPage == null ? "" : tabs.SelectedPage.Text);

            Panel typing = new Panel();
            ndSearch search = new ndSearch { Location = new Point(10, 10), Size = new Size(220, 24), SearchTipText = "Search", Timer = true, TimerInterval = 500 };
            search.TextChangedByTimer += (s, e) => Console.WriteLine("TextChangedByTimer {0}", search.SearchText);
            ndTextn amount = new ndTextn { Location = new Point(10, 50), Size = new Size(140, 22), ndDecimalCount = 2, ndCommaFg = true, ndButton1 = true, ndButtonImg1 = ControlsExample.Plain(Color.SteelBlue) };
            ndTextn count = new ndTextn { Location = new Point(10, 84), Size = new Size(140, 22), ndMinus = false };
            amount.LostFocus += (s, e) => Console.WriteLine("amount {0} = {1}", amount.Text, amount.ndTextBind);
            count.LostFocus += (s, e) => Console.WriteLine("count {0} = {1}", count.Text, count.ndTextBind);
            amount.ndButtonClick += b => Console.WriteLine("ndButtonClick {0}", b);
            typing.Controls.AddRange(new Control[] { search, amount, count });

            Panel pictures = new Panel();
            // Two rounds lay the controls out in two columns: i = 0 puts them at x 10 and i = 1 at
            // x 120. Picture tiles go at y 10 and selectors at y 130.
            for (int i = 0; i < 2; i++)
            {
                ndPictureItem item = new ndPictureItem { Location = new Point(10 + i * 110, 10), PictureImage = ControlsExample.Plain(i == 0 ? Color.Tomato : Color.SeaGreen), BorderLine = true };
                item.CheckedChanged += (s, e) => Console.WriteLine("ndPictureItem.CheckedChanged {0}", ((ndPictureItem)s).Checked);
                pictures.Controls.Add(item);
                ndTabSelector tab = new ndTabSelector { Location = new Point(10 + i * 110, 130), Size = new Size(100, 26), TitleText = "Tab " + (i + 1), TitleTextAlign = ContentAlignment.MiddleCenter,
                    SkinNormalImage = ControlsExample.Plain(Color.LightGray), SkinCheckedImage = ControlsExample.Plain(Color.SteelBlue), SkinMouseHoverImage = ControlsExample.Plain(Color.LightSteelBlue), OnCheckTitleColor = Color.White, OnUnCheckTitleColor = Color.Black };
                // The first selector starts checked. This is set before its handler is attached,
                // so the starting state prints nothing.
                tab.Checked = i == 0;
                // When a selector turns checked, every other ndTabSelector in the panel is
                // unchecked; the type test skips the picture tiles. Those unchecks raise their own
                // handlers, which print False but go no further, because the sender is then
                // unchecked.
                tab.CheckedChanged += (s, e) => { ndTabSelector me = (ndTabSelector)s; Console.WriteLine("ndTabSelector.CheckedChanged {0}", me.Checked); if (me.Checked) foreach (Control c in pictures.Controls) if (c is ndTabSelector && c != me) ((ndTabSelector)c).Checked = false; };
                pictures.Controls.Add(tab);
            }

            ExpTree folders = new ExpTree { Dock = DockStyle.Fill };
            folders.ExpTreeNodeSelected += item => Console.WriteLine("ExpTreeNodeSelected {0}", item.Path);
            // args[0] is the verb, so the folder is args[1]. With no folder given, the tree starts
            // at the Personal folder.
            folders.RootItem = new CShItem(args.Length > 1 ? args[1] : Environment.GetFolderPath(Environment.SpecialFolder.Personal));

            tabs.Pages.Add(new TabPanelPage(typing, "Search and numbers"));
            tabs.Pages.Add(new TabPanelPage(pictures, "Pictures"));
            tabs.Pages.Add(new TabPanelPage(folders, "Folders"));
            tabs.SelectedIndex = 0;

            Button add = new Button { Text = "New page", Dock = DockStyle.Bottom };
            // Count is read before Add runs, so with three pages the new page and its label are
            // both "Page 4".
            add.Click += (s, e) => tabs.Pages.Add(new TabPanelPage(new Label { Text = "Page " + (tabs.Pages.Count + 1) }, "Page " + (tabs.Pages.Count + 1)));

            Form form = new Form { Text = "More controls", ClientSize = new Size(560, 380) };
            form.Controls.Add(tabs);
            // WinForms docks controls from the back of the z-order. The button, added last, takes
            // the bottom edge first, and the Fill-docked tabs get the rest.
            form.Controls.Add(add);
            // The call blocks until the form closes, and Run returns only then.
            Application.Run(form);
        }
    }
}
