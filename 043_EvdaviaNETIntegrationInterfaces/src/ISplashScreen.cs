/*
 * Splash screen control: show it, close it, update its status text and set that text's colour.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    #region Usings
    #endregion

    public interface ISplashScreen
    {
        void Show();
        void Close();
        void Status(string Value);
        System.Drawing.Color StatusColor { get; set; }
    }
}
