using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace MelnoNix.Tests
{
    // The main window's menu as the user reaches it.
    static class MainMenu
    {
        // Clicks the item at a path of the menu's texts without their '&', such as
        // "3D Model > Column Caps > Active Storey": a job whose item is missing, or joined to
        // another handler, does not run.
        internal static void Click(ProESTMDI form, string path)
        {
            ToolStripItemCollection items = form.MainMenuStrip.Items;
            ToolStripItem item = null;
            foreach (string text in path.Split('>'))
            {
                Assert.True(items != null, path);
                item = items.Cast<ToolStripItem>().SingleOrDefault(i => i.Text != null && i.Text.Replace("&", "") == text.Trim());
                Assert.True(item != null, "No item " + path);
                items = (item as ToolStripDropDownItem)?.DropDownItems;
            }
            item.PerformClick();
        }
    }
}
