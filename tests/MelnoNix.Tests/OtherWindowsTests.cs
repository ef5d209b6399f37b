using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace MelnoNix.Tests
{
    public class OtherWindowsTests
    {
        [Fact]
        public void FeedbackSendAddsTheCommentsToTheFeedbackFile()
        {
            File.Delete(Feedback.FeedbackPath);
            using (var form = new Feedback())
            {
                form.Show();
                form.Controls.Find("txtName", true)[0].Text = "Site engineer";
                form.Controls.Find("txtComments", true)[0].Text = "Slab panels are hard to find.";
                ((Button)form.Controls.Find("btnSend", true)[0]).PerformClick();
                Assert.Equal(DialogResult.OK, form.DialogResult);
            }
            string text = File.ReadAllText(Feedback.FeedbackPath);
            Assert.Contains("Name: Site engineer", text);
            Assert.Contains("Slab panels are hard to find.", text);
            File.Delete(Feedback.FeedbackPath);
        }

        [Fact]
        public void RailingImagesShowTwelveDistinctImagesOfTheReport()
        {
            using (var form = new ImageRailing())
            {
                // Load sets the parameters; the report definition rejects any name it does not declare.
                form.Show();
                Assert.Equal(12, ImageRailing.eslrp.Select(p => p.Values[0]).Distinct().Count());
                Control viewer = form.Controls.Find("reportViewer1", true)[0];
                Assert.Equal(12, viewer.Controls[0].Controls.OfType<PictureBox>().Count(p => p.Image != null));
            }
        }
    }
}
