namespace MelnoNix
{
    /// <summary>
    /// Mail settings: sender, password, copy and support addresses that the error-log mail uses (MailInfo).
    /// Opened from Project > Mail Info; Save writes PERDefaults.dat.
    /// </summary>
    public class MailInfo : RebarSpecsDialog
    {
        public MailInfo()
        {
            this.Name = "MailInfo";
            this.Text = "Mail Info";
            DBOptions ds = ProESTMDI.ME.dsReBarOptions;
            AddTable(ds.MailInfo, "Mail");
        }
    }
}
