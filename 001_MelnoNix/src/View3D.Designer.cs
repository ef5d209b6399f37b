namespace MelnoNix
{
    partial class View3D
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(View3D));
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnClose = new System.Windows.Forms.Button();
            this.tbTransparency = new System.Windows.Forms.TrackBar();
            this.btn3DSolid = new System.Windows.Forms.Button();
            this.btnResetSecnal = new System.Windows.Forms.Button();
            this.pnlSecnalView = new System.Windows.Forms.Panel();
            this.cms3DViews = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmRefresh = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.topToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.bottomToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.leftToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.rightToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.frontToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.backToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            this.sWIsometricToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.sEIsometricToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.nEIsometricToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.nWIsometricToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.layersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DLayersFootings = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DLayersColumns = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DLayersBeams = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DLayersWalls = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DLayersSlab = new System.Windows.Forms.ToolStripMenuItem();
            this.tsm3DLayersStaircases = new System.Windows.Forms.ToolStripMenuItem();
            this.ttpTextBoxes = new System.Windows.Forms.ToolTip(this.components);
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tbTransparency)).BeginInit();
            this.cms3DViews.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.panel1.Controls.Add(this.btnClose);
            this.panel1.Controls.Add(this.tbTransparency);
            this.panel1.Controls.Add(this.btn3DSolid);
            this.panel1.Controls.Add(this.btnResetSecnal);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(942, 31);
            this.panel1.TabIndex = 16;
            // 
            // btnClose
            // 
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Location = new System.Drawing.Point(12, 6);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(59, 22);
            this.btnClose.TabIndex = 22;
            this.btnClose.Text = "button1";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Visible = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // tbTransparency
            // 
            this.tbTransparency.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.tbTransparency.AutoSize = false;
            this.tbTransparency.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.tbTransparency.Enabled = false;
            this.tbTransparency.LargeChange = 10;
            this.tbTransparency.Location = new System.Drawing.Point(679, 4);
            this.tbTransparency.Maximum = 240;
            this.tbTransparency.MaximumSize = new System.Drawing.Size(200, 20);
            this.tbTransparency.MinimumSize = new System.Drawing.Size(80, 20);
            this.tbTransparency.Name = "tbTransparency";
            this.tbTransparency.Size = new System.Drawing.Size(193, 20);
            this.tbTransparency.SmallChange = 5;
            this.tbTransparency.TabIndex = 21;
            this.tbTransparency.TickFrequency = 10;
            this.tbTransparency.TickStyle = System.Windows.Forms.TickStyle.TopLeft;
            this.tbTransparency.Value = 150;
            this.tbTransparency.ValueChanged += new System.EventHandler(this.tbTransparency_ValueChanged);
            // 
            // btn3DSolid
            // 
            this.btn3DSolid.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btn3DSolid.BackgroundImage = global::MelnoNix.Properties.Resources.ThreeDSolid;
            this.btn3DSolid.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom;
            this.btn3DSolid.Location = new System.Drawing.Point(878, 4);
            this.btn3DSolid.Name = "btn3DSolid";
            this.btn3DSolid.Size = new System.Drawing.Size(23, 23);
            this.btn3DSolid.TabIndex = 20;
            this.btn3DSolid.UseVisualStyleBackColor = true;
            this.btn3DSolid.Click += new System.EventHandler(this.btn3DSolid_Click);
            // 
            // btnResetSecnal
            // 
            this.btnResetSecnal.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnResetSecnal.BackgroundImage = global::MelnoNix.Properties.Resources.Refresh;
            this.btnResetSecnal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.btnResetSecnal.Location = new System.Drawing.Point(907, 4);
            this.btnResetSecnal.Name = "btnResetSecnal";
            this.btnResetSecnal.Size = new System.Drawing.Size(23, 23);
            this.btnResetSecnal.TabIndex = 19;
            this.btnResetSecnal.UseVisualStyleBackColor = true;
            this.btnResetSecnal.Click += new System.EventHandler(this.btnResetSecnal_Click);
            // 
            // pnlSecnalView
            // 
            this.pnlSecnalView.AutoScroll = true;
            this.pnlSecnalView.BackColor = System.Drawing.SystemColors.ControlText;
            this.pnlSecnalView.ContextMenuStrip = this.cms3DViews;
            this.pnlSecnalView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlSecnalView.Location = new System.Drawing.Point(0, 0);
            this.pnlSecnalView.Name = "pnlSecnalView";
            this.pnlSecnalView.Size = new System.Drawing.Size(942, 666);
            this.pnlSecnalView.TabIndex = 17;
            this.pnlSecnalView.SizeChanged += new System.EventHandler(this.pnlSecnalView_SizeChanged);
            this.pnlSecnalView.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlSecnalView_Paint);
            this.pnlSecnalView.MouseDown += new System.Windows.Forms.MouseEventHandler(this.pnlSecnalView_MouseDown);
            this.pnlSecnalView.MouseLeave += new System.EventHandler(this.pnlSecnalView_MouseLeave);
            this.pnlSecnalView.MouseHover += new System.EventHandler(this.pnlSecnalView_MouseHover);
            this.pnlSecnalView.MouseMove += new System.Windows.Forms.MouseEventHandler(this.pnlSecnalView_MouseMove);
            this.pnlSecnalView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.pnlSecnalView_MouseUp);
            // 
            // cms3DViews
            // 
            this.cms3DViews.AutoSize = false;
            this.cms3DViews.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmRefresh,
            this.toolStripSeparator2,
            this.topToolStripMenuItem,
            this.bottomToolStripMenuItem,
            this.leftToolStripMenuItem,
            this.rightToolStripMenuItem,
            this.frontToolStripMenuItem,
            this.backToolStripMenuItem,
            this.toolStripMenuItem1,
            this.sWIsometricToolStripMenuItem,
            this.sEIsometricToolStripMenuItem,
            this.nEIsometricToolStripMenuItem,
            this.nWIsometricToolStripMenuItem,
            this.toolStripSeparator1,
            this.layersToolStripMenuItem});
            this.cms3DViews.Name = "cms3DViews";
            this.cms3DViews.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
            this.cms3DViews.ShowImageMargin = false;
            this.cms3DViews.Size = new System.Drawing.Size(100, 270);
            // 
            // tsmRefresh
            // 
            this.tsmRefresh.AutoSize = false;
            this.tsmRefresh.Name = "tsmRefresh";
            this.tsmRefresh.Padding = new System.Windows.Forms.Padding(0);
            this.tsmRefresh.Size = new System.Drawing.Size(127, 18);
            this.tsmRefresh.Text = "Refresh";
            this.tsmRefresh.Click += new System.EventHandler(this.btnResetSecnal_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.AutoSize = false;
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(96, 5);
            // 
            // topToolStripMenuItem
            // 
            this.topToolStripMenuItem.AutoSize = false;
            this.topToolStripMenuItem.Name = "topToolStripMenuItem";
            this.topToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.topToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.topToolStripMenuItem.Text = "Top";
            this.topToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // bottomToolStripMenuItem
            // 
            this.bottomToolStripMenuItem.AutoSize = false;
            this.bottomToolStripMenuItem.Name = "bottomToolStripMenuItem";
            this.bottomToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.bottomToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.bottomToolStripMenuItem.Text = "Bottom";
            this.bottomToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // leftToolStripMenuItem
            // 
            this.leftToolStripMenuItem.AutoSize = false;
            this.leftToolStripMenuItem.Name = "leftToolStripMenuItem";
            this.leftToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.leftToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.leftToolStripMenuItem.Text = "Left";
            this.leftToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // rightToolStripMenuItem
            // 
            this.rightToolStripMenuItem.AutoSize = false;
            this.rightToolStripMenuItem.Name = "rightToolStripMenuItem";
            this.rightToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.rightToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.rightToolStripMenuItem.Text = "Right";
            this.rightToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // frontToolStripMenuItem
            // 
            this.frontToolStripMenuItem.AutoSize = false;
            this.frontToolStripMenuItem.Name = "frontToolStripMenuItem";
            this.frontToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.frontToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.frontToolStripMenuItem.Text = "Front";
            this.frontToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // backToolStripMenuItem
            // 
            this.backToolStripMenuItem.AutoSize = false;
            this.backToolStripMenuItem.Name = "backToolStripMenuItem";
            this.backToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.backToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.backToolStripMenuItem.Text = "Back";
            this.backToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.AutoSize = false;
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(96, 5);
            // 
            // sWIsometricToolStripMenuItem
            // 
            this.sWIsometricToolStripMenuItem.AutoSize = false;
            this.sWIsometricToolStripMenuItem.Name = "sWIsometricToolStripMenuItem";
            this.sWIsometricToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.sWIsometricToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.sWIsometricToolStripMenuItem.Text = "SW Isometric";
            this.sWIsometricToolStripMenuItem.ToolTipText = "South West";
            this.sWIsometricToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // sEIsometricToolStripMenuItem
            // 
            this.sEIsometricToolStripMenuItem.AutoSize = false;
            this.sEIsometricToolStripMenuItem.Name = "sEIsometricToolStripMenuItem";
            this.sEIsometricToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.sEIsometricToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.sEIsometricToolStripMenuItem.Text = "SE Isometric";
            this.sEIsometricToolStripMenuItem.ToolTipText = "South East";
            this.sEIsometricToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // nEIsometricToolStripMenuItem
            // 
            this.nEIsometricToolStripMenuItem.AutoSize = false;
            this.nEIsometricToolStripMenuItem.Name = "nEIsometricToolStripMenuItem";
            this.nEIsometricToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.nEIsometricToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.nEIsometricToolStripMenuItem.Text = "NE Isometric";
            this.nEIsometricToolStripMenuItem.ToolTipText = "North East";
            this.nEIsometricToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // nWIsometricToolStripMenuItem
            // 
            this.nWIsometricToolStripMenuItem.AutoSize = false;
            this.nWIsometricToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.nWIsometricToolStripMenuItem.Name = "nWIsometricToolStripMenuItem";
            this.nWIsometricToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.nWIsometricToolStripMenuItem.Size = new System.Drawing.Size(127, 18);
            this.nWIsometricToolStripMenuItem.Text = "NW Isometric";
            this.nWIsometricToolStripMenuItem.ToolTipText = "North West";
            this.nWIsometricToolStripMenuItem.Click += new System.EventHandler(this.cms3DViews_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(96, 6);
            this.toolStripSeparator1.Visible = false;
            // 
            // layersToolStripMenuItem
            // 
            this.layersToolStripMenuItem.AutoToolTip = true;
            this.layersToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsm3DLayersFootings,
            this.tsm3DLayersColumns,
            this.tsm3DLayersBeams,
            this.tsm3DLayersWalls,
            this.tsm3DLayersSlab,
            this.tsm3DLayersStaircases});
            this.layersToolStripMenuItem.Name = "layersToolStripMenuItem";
            this.layersToolStripMenuItem.Padding = new System.Windows.Forms.Padding(0);
            this.layersToolStripMenuItem.Size = new System.Drawing.Size(124, 20);
            this.layersToolStripMenuItem.Text = "Layers";
            this.layersToolStripMenuItem.Visible = false;
            // 
            // tsm3DLayersFootings
            // 
            this.tsm3DLayersFootings.AutoSize = false;
            this.tsm3DLayersFootings.AutoToolTip = true;
            this.tsm3DLayersFootings.CheckOnClick = true;
            this.tsm3DLayersFootings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsm3DLayersFootings.Name = "tsm3DLayersFootings";
            this.tsm3DLayersFootings.Padding = new System.Windows.Forms.Padding(0);
            this.tsm3DLayersFootings.Size = new System.Drawing.Size(120, 18);
            this.tsm3DLayersFootings.Text = "Footings";
            this.tsm3DLayersFootings.Visible = false;
            this.tsm3DLayersFootings.Click += new System.EventHandler(this.tsm3DLayersFootings_Click);
            // 
            // tsm3DLayersColumns
            // 
            this.tsm3DLayersColumns.AutoSize = false;
            this.tsm3DLayersColumns.AutoToolTip = true;
            this.tsm3DLayersColumns.CheckOnClick = true;
            this.tsm3DLayersColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsm3DLayersColumns.Name = "tsm3DLayersColumns";
            this.tsm3DLayersColumns.Padding = new System.Windows.Forms.Padding(0);
            this.tsm3DLayersColumns.Size = new System.Drawing.Size(120, 18);
            this.tsm3DLayersColumns.Text = "Columns";
            this.tsm3DLayersColumns.Click += new System.EventHandler(this.tsm3DLayersFootings_Click);
            // 
            // tsm3DLayersBeams
            // 
            this.tsm3DLayersBeams.AutoSize = false;
            this.tsm3DLayersBeams.AutoToolTip = true;
            this.tsm3DLayersBeams.CheckOnClick = true;
            this.tsm3DLayersBeams.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsm3DLayersBeams.Name = "tsm3DLayersBeams";
            this.tsm3DLayersBeams.Padding = new System.Windows.Forms.Padding(0);
            this.tsm3DLayersBeams.Size = new System.Drawing.Size(120, 18);
            this.tsm3DLayersBeams.Text = "Beams";
            this.tsm3DLayersBeams.Click += new System.EventHandler(this.tsm3DLayersFootings_Click);
            // 
            // tsm3DLayersWalls
            // 
            this.tsm3DLayersWalls.AutoSize = false;
            this.tsm3DLayersWalls.AutoToolTip = true;
            this.tsm3DLayersWalls.CheckOnClick = true;
            this.tsm3DLayersWalls.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsm3DLayersWalls.Name = "tsm3DLayersWalls";
            this.tsm3DLayersWalls.Padding = new System.Windows.Forms.Padding(0);
            this.tsm3DLayersWalls.Size = new System.Drawing.Size(120, 18);
            this.tsm3DLayersWalls.Text = "Walls";
            this.tsm3DLayersWalls.Visible = false;
            this.tsm3DLayersWalls.Click += new System.EventHandler(this.tsm3DLayersFootings_Click);
            // 
            // tsm3DLayersSlab
            // 
            this.tsm3DLayersSlab.AutoSize = false;
            this.tsm3DLayersSlab.AutoToolTip = true;
            this.tsm3DLayersSlab.CheckOnClick = true;
            this.tsm3DLayersSlab.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsm3DLayersSlab.Name = "tsm3DLayersSlab";
            this.tsm3DLayersSlab.Padding = new System.Windows.Forms.Padding(0);
            this.tsm3DLayersSlab.Size = new System.Drawing.Size(120, 18);
            this.tsm3DLayersSlab.Text = "Slabs";
            this.tsm3DLayersSlab.Click += new System.EventHandler(this.tsm3DLayersFootings_Click);
            // 
            // tsm3DLayersStaircases
            // 
            this.tsm3DLayersStaircases.AutoSize = false;
            this.tsm3DLayersStaircases.AutoToolTip = true;
            this.tsm3DLayersStaircases.CheckOnClick = true;
            this.tsm3DLayersStaircases.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsm3DLayersStaircases.Name = "tsm3DLayersStaircases";
            this.tsm3DLayersStaircases.Padding = new System.Windows.Forms.Padding(0);
            this.tsm3DLayersStaircases.Size = new System.Drawing.Size(120, 18);
            this.tsm3DLayersStaircases.Text = "Staircases";
            this.tsm3DLayersStaircases.Visible = false;
            this.tsm3DLayersStaircases.Click += new System.EventHandler(this.tsm3DLayersFootings_Click);
            // 
            // View3D
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(942, 666);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.pnlSecnalView);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "View3D";
            this.Text = "3D View";
            this.Load += new System.EventHandler(this.View3D_Load);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tbTransparency)).EndInit();
            this.cms3DViews.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel pnlSecnalView;
        private System.Windows.Forms.TrackBar tbTransparency;
        private System.Windows.Forms.Button btn3DSolid;
        private System.Windows.Forms.Button btnResetSecnal;
        private System.Windows.Forms.ToolTip ttpTextBoxes;
        private System.Windows.Forms.ToolStripMenuItem topToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem bottomToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem leftToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem rightToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem frontToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem backToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem sWIsometricToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem sEIsometricToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem nEIsometricToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem nWIsometricToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripMenuItem tsmRefresh;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ContextMenuStrip cms3DViews;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.ToolStripMenuItem layersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem tsm3DLayersFootings;
        private System.Windows.Forms.ToolStripMenuItem tsm3DLayersColumns;
        private System.Windows.Forms.ToolStripMenuItem tsm3DLayersBeams;
        private System.Windows.Forms.ToolStripMenuItem tsm3DLayersWalls;
        private System.Windows.Forms.ToolStripMenuItem tsm3DLayersSlab;
        private System.Windows.Forms.ToolStripMenuItem tsm3DLayersStaircases;

    }
}
