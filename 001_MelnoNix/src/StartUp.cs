/*
 * Shows the start page's three actions and a list of recent project paths. The list is filled once
 * when the form is built, from RecentFiles.xml in the application folder. Each new or open action
 * goes to the main window (ProESTMDI.ME) or to a modal import dialog. Double-clicking a list entry
 * and pressing Open run the same handler.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The start page, a child of the main window while no project is open: a new project from a
    /// prepared DWG or from a DXF, an existing project (.3rb), or one of the recent projects
    /// (RecentFiles.xml).
    /// </summary>
    public class StartUp : Form
    {
        private readonly ListBox lstRecent = new ListBox();

        public StartUp()
        {
            Name = "StartUp";
            Text = "Start Page";
            ClientSize = new Size(520, 330);
            StartPosition = FormStartPosition.CenterScreen;
            MaximizeBox = false;

            Label lblNew = new Label();
            lblNew.Text = "Start";
            lblNew.Font = new Font(Font, FontStyle.Bold);
            lblNew.SetBounds(12, 12, 180, 20);
            Controls.Add(lblNew);
            AddButton("New from prepared DWG...", 40, btnPreparedDWG_Click);
            AddButton("New from DXF...", 75, btnDXF_Click);
            AddButton("Open project...", 110, btnOpen_Click);

            Label lblRecent = new Label();
            lblRecent.Text = "Recent projects";
            lblRecent.Font = new Font(Font, FontStyle.Bold);
            lblRecent.SetBounds(210, 12, 200, 20);
            Controls.Add(lblRecent);
            lstRecent.SetBounds(210, 40, 295, 240);
            lstRecent.DoubleClick += lstRecent_DoubleClick;
            Controls.Add(lstRecent);
            Button btnRecent = new Button();
            btnRecent.Text = "Open";
            btnRecent.SetBounds(430, 290, 75, 25);
            // Shares the double-click handler, so both ways of opening a recent project follow one
            // path.
            btnRecent.Click += lstRecent_DoubleClick;
            Controls.Add(btnRecent);

            BindRecentProjects();
        }

        private void AddButton(string text, int top, EventHandler click)
        {
            Button btn = new Button();
            btn.Text = text;
            btn.SetBounds(12, top, 180, 28);
            btn.Click += click;
            Controls.Add(btn);
        }

        /// <summary>
        /// Lists the recent projects, the last opened first.
        /// </summary>
        public void BindRecentProjects()
        {
            // Clearing first lets the list be rebuilt by calling this again without listing any
            // path twice.
            lstRecent.Items.Clear();
            string xmlPath = ProESTMDI.strApplicationPath + "RecentFiles.xml";
            // With no file the list stays empty, and nothing is read.
            if (!File.Exists(xmlPath))
                return;
            // ReadXml fills the DataSet that CreateRecentFileXml returns, and only its first
            // table's FilePath column is listed.
            DataSet ds = ProESTMDI.ME.CreateRecentFileXml();
            ds.ReadXml(xmlPath);
            // Walks the rows backwards, so the last row shows first: rows A, B, C list as C, B, A.
            for (int i = ds.Tables[0].Rows.Count - 1; i >= 0; i--)
                lstRecent.Items.Add(ds.Tables[0].Rows[i]["FilePath"].ToString().Trim());
        }

        private void btnPreparedDWG_Click(object sender, EventArgs e)
        {
            // Hands the click, with its sender and arguments, to the main window's New from
            // Prepared DWG menu handler.
            ProESTMDI.ME.tsmProjectNewPreparedDWG_Click(sender, e);
        }

        private void btnDXF_Click(object sender, EventArgs e)
        {
            // The using block disposes the import dialog once its modal ShowDialog returns.
            using (ImportFromDXF dxf = new ImportFromDXF())
            {
                dxf.ShowDialog(this);
            }
        }

        private void btnOpen_Click(object sender, EventArgs e)
        {
            using (OpenFileDialog ofd = new OpenFileDialog())
            {
                ofd.Filter = "Project Files(*.3rb)|*.3rb";
                if (ofd.ShowDialog(this) == DialogResult.OK)
                    ProESTMDI.ME.OpenFile(ofd.FileName);
            }
        }

        private void lstRecent_DoubleClick(object sender, EventArgs e)
        {
            // With nothing selected, for example when Open is pressed on an empty list, the click
            // does nothing.
            if (lstRecent.SelectedItem == null)
                return;
            string path = lstRecent.SelectedItem.ToString();
            // An entry can name a file that is no longer there, so the path is checked before it
            // is opened.
            if (File.Exists(path))
                ProESTMDI.ME.OpenFile(path);
            else
                PEWizard.iMsgBox("File not found. file may be deleted or corrupted.");
        }
    }
}
