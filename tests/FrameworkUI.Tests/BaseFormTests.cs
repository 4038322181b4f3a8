using System.Drawing;
using System.Windows.Forms;
using Sage.DALRONO.RALNONO.Framework.UI;
using Xunit;

namespace FrameworkUI.Tests
{
    public class BaseFormTests
    {
        private class PlacedForm : BaseForm
        {
            public ViewState Stored;
            public ViewState Saved;

            protected override ViewState LoadViewState()
            {
                return Stored;
            }

            protected override void SaveViewState(ViewState state)
            {
                Saved = state;
            }
        }

        [Fact]
        public void FormRestoresAndSavesItsPlace()
        {
            using (PlacedForm form = new PlacedForm())
            {
                form.Text = "Placed";
                form.StartPosition = FormStartPosition.Manual;
                form.Stored = new ViewState("Placed", new Rectangle(40, 50, 320, 240), FormWindowState.Normal);
                bool aboutToClose = false;
                form.FormAboutToClose += delegate { aboutToClose = true; };

                form.Show();
                Application.DoEvents();
                Assert.Equal(new Size(320, 240), form.Size);

                form.Close();
                Assert.True(aboutToClose);
                Assert.True(form.IsClosing);
                Assert.NotNull(form.Saved);
                Assert.Equal("Placed", form.Saved.Name);
                Assert.Equal(new Size(320, 240), form.Saved.BoundingRect.Size);
                Assert.Equal(FormWindowState.Normal, form.Saved.WindowState);
            }
        }

        [Fact]
        public void FormWithoutAPlaceIsCentred()
        {
            using (PlacedForm form = new PlacedForm())
            {
                form.Size = new Size(200, 100);
                form.Show();
                Application.DoEvents();
                Rectangle screen = Screen.PrimaryScreen.Bounds;
                Assert.Equal((screen.Width - 200) / 2, form.DesktopBounds.X);
                form.Close();
            }
        }
    }
}
