using System.Drawing;
using System.Windows.Forms;

namespace Sage.Integration.Client.UI
{
    /// <summary>
    /// Asks the user for the user name and password of a server that refused the request.
    /// </summary>
    public class GetUserCredentials : Form
    {
        private Label _oMessage;
        private Label _oUsernameLabel;
        private Label _oPasswordLabel;
        private TextBox _oUsername;
        private TextBox _oPassword;
        private Button _oOK;
        private Button _oCancel;

        public GetUserCredentials(string server, string realm, string domain)
        {
            InitializeComponent();
            _oMessage.Text = string.Format("The server {0} asks for a user name and password.\r\nRealm: {1}\r\nDomain: {2}", server, realm, domain);
        }

        public string Username
        {
            get { return _oUsername.Text; }
            set { _oUsername.Text = value; }
        }

        public string Password
        {
            get { return _oPassword.Text; }
            set { _oPassword.Text = value; }
        }

        private void InitializeComponent()
        {
            _oMessage = new Label();
            _oUsernameLabel = new Label();
            _oPasswordLabel = new Label();
            _oUsername = new TextBox();
            _oPassword = new TextBox();
            _oOK = new Button();
            _oCancel = new Button();
            SuspendLayout();

            _oMessage.Location = new Point(12, 9);
            _oMessage.Size = new Size(330, 48);
            _oUsernameLabel.Location = new Point(12, 66);
            _oUsernameLabel.Size = new Size(80, 20);
            _oUsernameLabel.Text = "&User name:";
            _oUsername.Location = new Point(98, 63);
            _oUsername.Size = new Size(244, 20);
            _oPasswordLabel.Location = new Point(12, 95);
            _oPasswordLabel.Size = new Size(80, 20);
            _oPasswordLabel.Text = "&Password:";
            _oPassword.Location = new Point(98, 92);
            _oPassword.Size = new Size(244, 20);
            _oPassword.UseSystemPasswordChar = true;
            _oOK.Location = new Point(186, 126);
            _oOK.Size = new Size(75, 23);
            _oOK.Text = "OK";
            _oOK.DialogResult = DialogResult.OK;
            _oCancel.Location = new Point(267, 126);
            _oCancel.Size = new Size(75, 23);
            _oCancel.Text = "Cancel";
            _oCancel.DialogResult = DialogResult.Cancel;

            AcceptButton = _oOK;
            CancelButton = _oCancel;
            ClientSize = new Size(354, 161);
            Controls.AddRange(new Control[] { _oMessage, _oUsernameLabel, _oUsername, _oPasswordLabel, _oPassword, _oOK, _oCancel });
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Log in";
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
