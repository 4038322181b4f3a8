// Stand-in for the host accounting program's Simply.Domain.Security.LoginModel: the model behind a login
// dialog (login, password, OK button), on the framework's validating component (001) so that a dialog
// sees its properties change. The password is kept as typed; IsEncryptionEnabled tells whether the
// program would keep it encrypted.
using System.ComponentModel;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;

namespace Simply.Domain.Security
{
    public abstract class LoginModel : ValidatingComponent
    {
        private string m_login = string.Empty;
        private string m_password = string.Empty;

        protected LoginModel()
        {
            IsEncryptionEnabled = true;
        }

        public bool IsEncryptionEnabled { get; set; }

        public string Login
        {
            get { return m_login; }
            set
            {
                PrePropertySet("Login", m_login, value);
                m_login = value ?? string.Empty;
                PostPropertySet("Login", m_login);
            }
        }

        public string Password
        {
            get { return m_password; }
            set
            {
                PrePropertySet("Password", m_password, value);
                m_password = value ?? string.Empty;
                PostPropertySet("Password", m_password);
            }
        }

        /// <summary>The password as the user typed it.</summary>
        public string PasswordInClear
        {
            get { return m_password; }
        }

        /// <summary>True once the dialog holds what OK needs.</summary>
        public virtual bool EnableOKButton
        {
            get { return m_login.Length > 0 && m_password.Length > 0; }
        }

        /// <summary>True when the dialog waits (busy) while OK does its work.</summary>
        public virtual bool WaitOnOK
        {
            get { return false; }
        }

        /// <summary>Fills the model when the dialog opens.</summary>
        public virtual void Initialize()
        {
        }

        /// <summary>OK was clicked; a derived model cancels (e.Cancel) what it refuses.</summary>
        public virtual void OnOKClicked(object sender, CancelEventArgs e)
        {
            if (!EnableOKButton)
            {
                e.Cancel = true;
            }
        }

        public override object Clone()
        {
            return MemberwiseClone();
        }
    }
}
