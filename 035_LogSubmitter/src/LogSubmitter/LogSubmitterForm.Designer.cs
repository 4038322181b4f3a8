namespace LogSubmitter
{
    partial class LogSubmitterForm
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LogSubmitterForm));
            this.introLabel = new System.Windows.Forms.Label();
            this.intro2Label = new System.Windows.Forms.Label();
            this.displayLogLinkLabel = new System.Windows.Forms.LinkLabel();
            this.sendButton = new System.Windows.Forms.Button();
            this.cancelButton = new System.Windows.Forms.Button();
            this.privacyLabel = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // introLabel
            // 
            resources.ApplyResources(this.introLabel, "introLabel");
            this.introLabel.Name = "introLabel";
            // 
            // intro2Label
            // 
            resources.ApplyResources(this.intro2Label, "intro2Label");
            this.intro2Label.Name = "intro2Label";
            // 
            // displayLogLinkLabel
            // 
            resources.ApplyResources(this.displayLogLinkLabel, "displayLogLinkLabel");
            this.displayLogLinkLabel.Name = "displayLogLinkLabel";
            this.displayLogLinkLabel.TabStop = true;
            this.displayLogLinkLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.displayLogLinkLabel_LinkClicked);
            // 
            // sendButton
            // 
            resources.ApplyResources(this.sendButton, "sendButton");
            this.sendButton.Name = "sendButton";
            this.sendButton.UseVisualStyleBackColor = true;
            this.sendButton.Click += new System.EventHandler(this.sendButton_Click);
            // 
            // cancelButton
            // 
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this.cancelButton, "cancelButton");
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.UseVisualStyleBackColor = true;
            this.cancelButton.Click += new System.EventHandler(this.cancelButton_Click);
            // 
            // privacyLabel
            // 
            resources.ApplyResources(this.privacyLabel, "privacyLabel");
            this.privacyLabel.Name = "privacyLabel";
            // 
            // LogSubmitterForm
            // 
            this.AcceptButton = this.sendButton;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.cancelButton;
            this.Controls.Add(this.privacyLabel);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.sendButton);
            this.Controls.Add(this.displayLogLinkLabel);
            this.Controls.Add(this.intro2Label);
            this.Controls.Add(this.introLabel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "LogSubmitterForm";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.Label introLabel;
        private System.Windows.Forms.Label intro2Label;
        private System.Windows.Forms.LinkLabel displayLogLinkLabel;
        private System.Windows.Forms.Button sendButton;
        private System.Windows.Forms.Button cancelButton;
        private System.Windows.Forms.Label privacyLabel;
    }
}
