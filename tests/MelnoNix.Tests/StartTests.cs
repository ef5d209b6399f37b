using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Xunit;

namespace MelnoNix.Tests
{
    public class StartTests
    {
        [Fact]
        public void MainWindowHasTheMenusAndAnItemForEveryHandler()
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(dir, "001_MelnoNix")))
                dir = Path.GetDirectoryName(dir);
            string src = Path.Combine(dir, "001_MelnoNix", "src");
            // Recent-project items are made at run time by BindRecentProjects.
            var handlers = Directory.GetFiles(src, "ProESTMDI*.cs")
                .SelectMany(f => Regex.Matches(File.ReadAllText(f), @"void (\w+)_Click\(object sender").Cast<Match>())
                .Select(m => m.Groups[1].Value).Where(h => h != "tsmProjectRecentProjectsItem").ToList();

            using (var form = new ProESTMDI())
            {
                Assert.Same(form, ProESTMDI.ME);
                Assert.True(form.IsMdiContainer);
                var names = new HashSet<string>();
                var strips = form.Controls.OfType<ToolStrip>().ToList();
                Action<ToolStripItemCollection> walk = null;
                walk = items =>
                {
                    foreach (ToolStripItem i in items)
                    {
                        names.Add(i.Name);
                        if (i is ToolStripDropDownItem d) walk(d.DropDownItems);
                    }
                };
                strips.ForEach(s => walk(s.Items));

                Assert.Equal(new[] { "&Project", "&Members", "3&D Model", "De&tailing", "&BBS", "D&esign", "A&nalysis",
                    "&Reports", "S&pecifications", "&View", "&Tools", "&Window", "&Help" },
                    form.MainMenuStrip.Items.Cast<ToolStripItem>().Select(i => i.Text).ToArray());
                Assert.True(handlers.Count > 170);
                Assert.Equal(new string[0], handlers.Where(h => !names.Contains(h)).ToArray());
                Assert.Contains("toolStripProgressBar", names);
                Assert.Contains("toolStripStatusLabel", names);
            }
        }
    }
}
