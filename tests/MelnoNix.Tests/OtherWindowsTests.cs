using System.IO;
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
    }
}
