/*
 * Checks that clicking ribbon tools raises ToolClick with the tool key and, for a list tool entry,
 * its item text, and that a disabled tool raises none. It also checks that clicking explorer bar
 * item and group buttons raises ItemClick and GroupClick and sets the active item, active group
 * and selected group. The helpers walk the form's child controls depth first to reach the
 * ToolStrip items, one drop-down level deep, and the Buttons these controls show.
 */
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinExplorerBar;
using Infragistics.Win.UltraWinTabControl;
using Infragistics.Win.UltraWinToolbars;
using Xunit;

public class ControlJobsTests
{
    static ToolStripItem FindItem(Control root, string name)
    {
        foreach (var strip in All<ToolStrip>(root))
            foreach (ToolStripItem i in strip.Items)
            {
                if (i.Name == name) return i;
                if (i is ToolStripDropDownItem dd)
                    foreach (ToolStripItem c in dd.DropDownItems) if (c.Name == name) return c;
            }
        return null;
    }

    static System.Collections.Generic.IEnumerable<T> All<T>(Control root) where T : Control
    {
        foreach (Control c in root.Controls)
        {
            if (c is T t) yield return t;
            foreach (var d in All<T>(c)) yield return d;
        }
    }

    [Fact]
    public void RibbonToolClickCarriesTheToolKeyAndListItem()
    {
        using (var form = new Form())
        {
            var manager = new UltraToolbarsManager();
            var area = new UltraToolbarsDockArea { DockedPosition = DockedPosition.Top, ToolbarsManager = manager };
            form.Controls.Add(area);
            manager.DockWithinContainer = form;
            manager.BeginUpdate();
            manager.Ribbon.Visible = true;
            manager.Tools.Add(new ButtonTool("OpenAccount") { });
            manager.Tools["OpenAccount"].SharedProps.Caption = "Open Account";
            var recent = new ListTool("RecentAccounts");
            recent.ListToolItems.Add("Sample", "Sample");
            manager.Tools.Add(recent);
            var popup = new PopupMenuTool("Recent");
            manager.Tools.Add(popup);
            popup.Tools.AddTool("RecentAccounts");
            var tab = manager.Ribbon.Tabs.Add(new RibbonTab("HOME"));
            var group = tab.Groups.Add(new RibbonGroup("Navigation"));
            group.Tools.AddTool("OpenAccount").InstanceProps.PreferredSizeOnRibbon = RibbonToolSize.Large;
            group.Tools.AddTool("Recent");
            manager.EndUpdate();

            string key = null, listText = null;
            manager.ToolClick += (s, e) => { key = e.Tool.Key; listText = e.ListToolItem?.Text; };
            form.Show();
            Application.DoEvents();

            FindItem(area, "OpenAccount").PerformClick();
            Assert.Equal("OpenAccount", key);
            Assert.Null(listText);

            FindItem(area, "RecentAccounts_Sample").PerformClick();
            Assert.Equal("RecentAccounts", key);
            Assert.Equal("Sample", listText);

            manager.Tools["OpenAccount"].SharedProps.Enabled = false;
            Application.DoEvents();
            key = null;
            FindItem(area, "OpenAccount").PerformClick();
            Assert.Null(key);
        }
    }

    [Fact]
    public void ExplorerBarClickSetsActiveItemAndGroupAndRaisesEvents()
    {
        using (var form = new Form())
        {
            var bar = new UltraExplorerBar { Dock = DockStyle.Fill, Style = UltraExplorerBarStyle.OutlookNavigationPane };
            form.Controls.Add(bar);
            var accounts = new UltraExplorerBarGroup { Key = "ACCTS", Text = "Accounts" };
            accounts.Items.Add(new UltraExplorerBarItem { Key = "Sample", Text = "Sample" });
            var other = new UltraExplorerBarGroup { Key = "Back to Welcome", Text = "Back to Welcome" };
            bar.Groups.Add(accounts);
            bar.Groups.Add(other);

            ItemEventArgs itemArgs = null; GroupEventArgs groupArgs = null;
            bar.ItemClick += (s, e) => itemArgs = e;
            bar.GroupClick += (s, e) => groupArgs = e;
            form.Show();
            Application.DoEvents();

            var itemButton = All<Button>(bar).Single(b => b.Tag is UltraExplorerBarItem);
            itemButton.PerformClick();
            Assert.Equal("Sample", itemArgs.Item.Key);
            Assert.Same(itemArgs.Item, bar.ActiveItem);
            Assert.Equal("ACCTS", bar.ActiveItem.Group.Key);

            Application.DoEvents();
            All<Button>(bar).Single(b => b.Tag == other).PerformClick();
            Assert.Same(other, groupArgs.Group);
            Assert.Same(other, bar.ActiveGroup);
            Assert.Same(other, bar.SelectedGroup);
        }
    }
}
