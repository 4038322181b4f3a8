using System.Threading;
using System.Windows.Forms;
using Simply.TroubleshootTool;
using SimplyTools.Tests;
using Xunit;

namespace TroubleshootTool.Tests
{
    public class TroubleshootToolTests
    {
        [Fact]
        public void Model_FollowsTheYesAndTryOtherBranches_AndBackToTheIndex()
        {
            NavigationModel model = new NavigationModel("", "CANNOT_OPEN");
            Assert.True(model.IsFirst());

            model.MoveNext("NO");
            Assert.Equal("Check that the Connection Manager is running", model.GetErrorTitle());
            model.MoveNext("TRY");
            Assert.Equal("Check the company folder", model.GetErrorTitle());
            model.MoveNext("YES");
            Assert.Equal("Problem solved", model.GetErrorTitle());
            Assert.True(model.IsLast());
            model.MoveNext("NO"); // nothing follows the last page
            Assert.Equal("Problem solved", model.GetErrorTitle());

            model.MoveBack();
            Assert.Equal("Check the company folder", model.GetErrorTitle());
            model.MoveBack();
            model.MoveBack();
            Assert.Equal("I can't open my company file", model.GetErrorTitle());
            model.MoveBack();
            Assert.True(model.IsIndex());
        }

        [Fact]
        public void Model_ListsTheTopicsOnTheIndex_AndFallsBackToTheDefaultLanguage()
        {
            NavigationModel model = new NavigationModel("fr", NavigationModel.INDEXID);
            string steps = model.GetSteps();
            Assert.Contains("MoveTo('CANNOT_OPEN')", steps);
            Assert.Contains("MoveTo('OTHER_USERS')", steps);
            Assert.DoesNotContain("MoveTo('INDEX')", steps);
            Assert.Equal("Dépannage de la connexion", model.GetPageTitle());
            Assert.Equal("&Suivant", model.GetString("BUTTON_NEXT"));
            Assert.Equal(new NavigationModel("", NavigationModel.INDEXID).GetString("KBLINK"), model.GetString("KBLINK"));

            model.StartID = "OTHER_USERS";
            Assert.Equal("Other computers can't connect to my company file", model.GetErrorTitle());
        }

        [Fact]
        public void Model_GivesTheIndexTitleInTheChosenLanguage()
        {
            Assert.Equal("Choisissez votre problème", new NavigationModel("fr", NavigationModel.INDEXID).GetErrorTitle());
            Assert.Equal("Elija su problema", new NavigationModel("sp", NavigationModel.INDEXID).GetErrorTitle());
        }

        [Fact]
        public void Html_HasTheAnswerButtonsOnlyWhenScriptsRun()
        {
            NavigationModel model = new NavigationModel("", "CANNOT_OPEN");
            model.MoveNext("NO");
            using (WebBrowser browser = new WebBrowser())
            {
                XMLToHtmlUI ui = new XMLToHtmlUI(model, browser);
                string html = ui.CreateTSTTopicHtml();
                Assert.Contains("Check that the Connection Manager is running", html);
                Assert.Contains("span.s2{font-size: 10pt;font-style: normal;font-weight: bold;", html);
                Assert.Contains("id=\"ButtonNext\"", html);
                Assert.Contains("display: none", html);

                model.NoScripts = true;
                html = ui.CreateTSTTopicHtml();
                Assert.DoesNotContain("id=\"ButtonNext\"", html);
                Assert.DoesNotContain("display: none", html);
                Assert.Contains("tst_expanded.bmp\" onclick", html);
            }
        }

        [Fact]
        public void Form_WithoutScripts_NavigatesWithItsOwnButtons()
        {
            using (MainForm form = new MainForm(new[] { "", "CANNOT_OPEN" }))
            {
                form.Show();
                NavigationModel model = Reflect.Field<NavigationModel>(form, "m_model");
                Button next = Reflect.Field<Button>(form, "m_next");
                Button back = Reflect.Field<Button>(form, "m_back");
                Assert.True(model.NoScripts);
                Assert.True(next.Visible);
                Assert.False(next.Enabled); // until an answer is chosen

                Reflect.Field<RadioButton>(form, "m_noRB").Checked = true;
                next.PerformClick();
                Assert.Equal("Check that the Connection Manager is running", model.GetErrorTitle());

                Reflect.Field<RadioButton>(form, "m_yesRB").Checked = true;
                next.PerformClick();
                Assert.True(model.IsLast());
                Assert.False(next.Visible);
                Assert.False(Reflect.Field<RadioButton>(form, "m_yesRB").Enabled);

                back.PerformClick();
                Assert.Equal("Check that the Connection Manager is running", model.GetErrorTitle());

                Reflect.Field<Button>(form, "m_startOver").PerformClick();
                Assert.True(model.IsIndex());
                Assert.False(back.Visible);
            }
        }

        [Fact]
        public void SecondStart_HandsItsTopicToTheRunningForm()
        {
            SingleInstanceManager running = new SingleInstanceManager();
            Assert.True(running.IsFirstInstance());
            using (MainForm form = new MainForm(new[] { "en", "CANNOT_OPEN" }))
            {
                running.Listen(form);
                form.Show();

                SingleInstanceManager second = new SingleInstanceManager();
                Assert.False(second.IsFirstInstance());
                second.HandOver(new[] { "en", "OTHER_USERS" });
                for (int i = 0; i < 100 && Reflect.Field<NavigationModel>(form, "m_model").StartID != "OTHER_USERS"; i++)
                {
                    Thread.Sleep(50);
                    Application.DoEvents();
                }

                NavigationModel model = Reflect.Field<NavigationModel>(form, "m_model");
                Assert.Equal("Other computers can't connect to my company file", model.GetErrorTitle());
                Assert.True(model.NoScripts); // kept from the running form
            }
        }
    }
}
