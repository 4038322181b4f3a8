using System.ComponentModel;
using System.Windows.Forms;

namespace Simply.TroubleshootTool
{
    partial class MainForm
    {
        private IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) {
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            this.m_webBrowser = new System.Windows.Forms.WebBrowser();
            this.m_menuStrip = new System.Windows.Forms.MenuStrip();
            this.fileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.printToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.knowledgeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_yesRB = new System.Windows.Forms.RadioButton();
            this.m_noRB = new System.Windows.Forms.RadioButton();
            this.m_tryAgainRB = new System.Windows.Forms.RadioButton();
            this.m_back = new System.Windows.Forms.Button();
            this.m_doesthissolve = new Label();
            this.m_cancel = new System.Windows.Forms.Button();
            this.m_next = new System.Windows.Forms.Button();
            this.m_startOver = new System.Windows.Forms.Button();
            this.m_menuStrip.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_webBrowser
            // 
            this.m_webBrowser.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_webBrowser.Location = new System.Drawing.Point(0, 24);
            this.m_webBrowser.MinimumSize = new System.Drawing.Size(20, 20);
            this.m_webBrowser.Name = "m_webBrowser";
            this.m_webBrowser.Size = new System.Drawing.Size(792, 391);
            this.m_webBrowser.TabIndex = 1;
            // 
            // m_menuStrip
            // 
            this.m_menuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.fileToolStripMenuItem,
            this.helpToolStripMenuItem});
            this.m_menuStrip.Location = new System.Drawing.Point(0, 0);
            this.m_menuStrip.Name = "m_menuStrip";
            this.m_menuStrip.Size = new System.Drawing.Size(792, 24);
            this.m_menuStrip.TabIndex = 0;
            this.m_menuStrip.Text = "menuStrip1";
            // 
            // fileToolStripMenuItem
            // 
            this.fileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.printToolStripMenuItem,
            this.exitToolStripMenuItem});
            this.fileToolStripMenuItem.Name = "fileToolStripMenuItem";
            this.fileToolStripMenuItem.Size = new System.Drawing.Size(35, 20);
            this.fileToolStripMenuItem.Text = "&File";
            // 
            // printToolStripMenuItem
            // 
            this.printToolStripMenuItem.Name = "printToolStripMenuItem";
            this.printToolStripMenuItem.Size = new System.Drawing.Size(107, 22);
            this.printToolStripMenuItem.Text = "&Print";
            this.printToolStripMenuItem.Click += new System.EventHandler(this.printToolStripMenuItem_Click);
            // 
            // exitToolStripMenuItem
            // 
            this.exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            this.exitToolStripMenuItem.Size = new System.Drawing.Size(107, 22);
            this.exitToolStripMenuItem.Text = "E&xit";
            this.exitToolStripMenuItem.Click += new System.EventHandler(this.exitToolStripMenuItem_Click);
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.knowledgeToolStripMenuItem});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Size = new System.Drawing.Size(40, 20);
            this.helpToolStripMenuItem.Text = "&Help";
            // 
            // knowledgeToolStripMenuItem
            // 
            this.knowledgeToolStripMenuItem.Name = "knowledgeToolStripMenuItem";
            this.knowledgeToolStripMenuItem.Size = new System.Drawing.Size(160, 22);
            this.knowledgeToolStripMenuItem.Text = "&Knowledgebase";
            this.knowledgeToolStripMenuItem.Click += new System.EventHandler(this.knowledgeToolStripMenuItem_Click);
            // 
            // m_yesRB
            // 
            this.m_yesRB.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.m_yesRB.AutoSize = true;
            this.m_yesRB.Location = new System.Drawing.Point(85, 445);
            this.m_yesRB.Name = "m_yesRB";
            this.m_yesRB.Size = new System.Drawing.Size(145, 17);
            this.m_yesRB.TabIndex = 3;
            this.m_yesRB.TabStop = true;
            this.m_yesRB.Text = "Yes, this solved my issue.";
            this.m_yesRB.UseVisualStyleBackColor = true;
            this.m_yesRB.CheckedChanged += new System.EventHandler(this.YesRB_CheckedChanged);
            // 
            // m_noRB
            // 
            this.m_noRB.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.m_noRB.AutoSize = true;
            this.m_noRB.Location = new System.Drawing.Point(85, 468);
            this.m_noRB.Name = "m_noRB";
            this.m_noRB.Size = new System.Drawing.Size(163, 17);
            this.m_noRB.TabIndex = 4;
            this.m_noRB.TabStop = true;
            this.m_noRB.Text = "No, this didn\'t solve my issue.";
            this.m_noRB.UseVisualStyleBackColor = true;
            this.m_noRB.CheckedChanged += new System.EventHandler(this.NoRB_CheckedChanged);
            // 
            // m_tryAgainRB
            // 
            this.m_tryAgainRB.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.m_tryAgainRB.AutoSize = true;
            this.m_tryAgainRB.Location = new System.Drawing.Point(85, 491);
            this.m_tryAgainRB.Name = "m_tryAgainRB";
            this.m_tryAgainRB.Size = new System.Drawing.Size(156, 17);
            this.m_tryAgainRB.TabIndex = 5;
            this.m_tryAgainRB.TabStop = true;
            this.m_tryAgainRB.Text = "I want to try something else.";
            this.m_tryAgainRB.UseVisualStyleBackColor = true;
            this.m_tryAgainRB.CheckedChanged += new System.EventHandler(this.TryAgainRB_CheckedChanged);
            // 
            // m_back
            // 
            this.m_back.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.m_back.Location = new System.Drawing.Point(85, 514);
            this.m_back.Name = "m_back";
            this.m_back.Size = new System.Drawing.Size(66, 23);
            this.m_back.TabIndex = 6;
            this.m_back.Text = "Back";
            this.m_back.UseVisualStyleBackColor = true;
            this.m_back.Click += new System.EventHandler(this.Back_Click);
            // 
            // m_doesthissolve
            // 
            this.m_doesthissolve.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.m_doesthissolve.AutoSize = true;
            this.m_doesthissolve.Location = new System.Drawing.Point(65, 429);
            this.m_doesthissolve.Name = "m_doesthissolve";
            this.m_doesthissolve.Size = new System.Drawing.Size(195, 13);
            this.m_doesthissolve.TabIndex = 2;
            this.m_doesthissolve.Text = "Did this solve your connection problem?";
            // 
            // m_cancel
            // 
            this.m_cancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.m_cancel.Location = new System.Drawing.Point(301, 514);
            this.m_cancel.Name = "m_cancel";
            this.m_cancel.Size = new System.Drawing.Size(66, 23);
            this.m_cancel.TabIndex = 9;
            this.m_cancel.Text = "Cancel";
            this.m_cancel.UseVisualStyleBackColor = true;
            this.m_cancel.Click += new System.EventHandler(this.Cancel_Click);
            // 
            // m_next
            // 
            this.m_next.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.m_next.Location = new System.Drawing.Point(157, 514);
            this.m_next.Name = "m_next";
            this.m_next.Size = new System.Drawing.Size(66, 23);
            this.m_next.TabIndex = 7;
            this.m_next.Text = "Next";
            this.m_next.UseVisualStyleBackColor = true;
            this.m_next.Click += new System.EventHandler(this.Next_Click);
            // 
            // m_startOver
            // 
            this.m_startOver.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.m_startOver.Location = new System.Drawing.Point(229, 514);
            this.m_startOver.Name = "m_startOver";
            this.m_startOver.Size = new System.Drawing.Size(66, 23);
            this.m_startOver.TabIndex = 8;
            this.m_startOver.Text = "Start Over";
            this.m_startOver.UseVisualStyleBackColor = true;
            this.m_startOver.Click += new System.EventHandler(this.StartOver_Click);
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(792, 546);
            this.Controls.Add(this.m_webBrowser);
            this.Controls.Add(this.m_menuStrip);
            this.Controls.Add(this.m_doesthissolve);
            this.Controls.Add(this.m_yesRB);
            this.Controls.Add(this.m_noRB);
            this.Controls.Add(this.m_tryAgainRB);
            this.Controls.Add(this.m_cancel);
            this.Controls.Add(this.m_back);
            this.Controls.Add(this.m_next);
            this.Controls.Add(this.m_startOver);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MainMenuStrip = this.m_menuStrip;
            this.Name = "MainForm";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "Simply Accounting Troubleshooting Tool";
            this.m_menuStrip.ResumeLayout(false);
            this.m_menuStrip.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.Windows.Forms.WebBrowser m_webBrowser;
        private System.Windows.Forms.MenuStrip m_menuStrip;
        private System.Windows.Forms.ToolStripMenuItem fileToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem printToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem exitToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem knowledgeToolStripMenuItem;
        private RadioButton m_yesRB;
        private RadioButton m_noRB;
        private RadioButton m_tryAgainRB;
        private Button m_back;
        private Label m_doesthissolve;
        private Button m_cancel;
        private Button m_next;
        private Button m_startOver;
    }
}
