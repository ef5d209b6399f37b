/*
 * Checks the main window against its own source: every `_Click` handler found in the
 * `ProESTMDI*.cs` files must be wired to some tool-strip item. The handler names come from the
 * source text, and the wired names come from each item's Click delegates read by reflection. It
 * also checks the top menu titles in order and that the two status-bar items exist.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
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
            // Walks up from the test binaries until it reaches the folder that holds the
            // `001_MelnoNix` project.
            while (!Directory.Exists(Path.Combine(dir, "001_MelnoNix")))
                dir = Path.GetDirectoryName(dir);
            string src = Path.Combine(dir, "001_MelnoNix", "src");
            // Recent-project items are made at run time by BindRecentProjects.
            var handlers = Directory.GetFiles(src, "ProESTMDI*.cs")
                .SelectMany(f => Regex.Matches(File.ReadAllText(f), @"void (\w+_Click(_\d+)?)\(object sender").Cast<Match>())
                .Select(m => m.Groups[1].Value).Where(h => h != "tsmProjectRecentProjectsItem_Click").ToList();
            // The key under which an item keeps its Click handlers (Mono's name, then .NET's).
            object click = (typeof(ToolStripItem).GetField("ClickEvent", BindingFlags.Static | BindingFlags.NonPublic)
                ?? typeof(ToolStripItem).GetField("EventClick", BindingFlags.Static | BindingFlags.NonPublic)).GetValue(null);
            // `Component.Events` is the `EventHandlerList` in which each item stores its Click
            // delegate under the key found above.
            PropertyInfo events = typeof(System.ComponentModel.Component).GetProperty("Events", BindingFlags.NonPublic | BindingFlags.Instance);

            using (var form = new ProESTMDI())
            {
                Assert.Same(form, ProESTMDI.ME);
                Assert.True(form.IsMdiContainer);
                var names = new HashSet<string>();
                var joined = new HashSet<string>();
                // Only strips placed directly on the form are taken; the walk below descends into
                // every drop-down level.
                var strips = form.Controls.OfType<ToolStrip>().ToList();
                Action<ToolStripItemCollection> walk = null;
                walk = items =>
                {
                    foreach (ToolStripItem i in items)
                    {
                        names.Add(i.Name);
                        // Looking up the Click key gives the combined delegate, or null when
                        // nothing is attached.
                        Delegate d = ((System.ComponentModel.EventHandlerList)events.GetValue(i))[click];
                        if (d != null) joined.UnionWith(d.GetInvocationList().Select(h => h.Method.Name));
                        if (i is ToolStripDropDownItem dd) walk(dd.DropDownItems);
                    }
                };
                strips.ForEach(s => walk(s.Items));

                Assert.Equal(new[] { "&Project", "&Members", "3&D Model", "De&tailing", "&BBS", "D&esign", "A&nalysis",
                    "&Reports", "S&pecifications", "&View", "&Tools", "&Window", "&Help" },
                    form.MainMenuStrip.Items.Cast<ToolStripItem>().Select(i => i.Text).ToArray());
                // This keeps the next assertion meaningful: if the regex matched nothing, an empty
                // list of unwired handlers would pass trivially.
                Assert.True(handlers.Count > 170);
                // Comparing with an empty array makes a failure list the unwired handler names.
                Assert.Equal(new string[0], handlers.Where(h => !joined.Contains(h)).ToArray());
                Assert.Contains("toolStripProgressBar", names);
                Assert.Contains("toolStripStatusLabel", names);
            }
        }
    }
}
