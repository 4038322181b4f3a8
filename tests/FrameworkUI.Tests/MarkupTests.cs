using System;
using System.Drawing;
using Sage.DALRONO.RALNONO.Framework.UI.Controls;
using Xunit;

namespace FrameworkUI.Tests
{
    public class MarkupTests
    {
        [Fact]
        public void LabelParsesItsHotSpotMarkup()
        {
            using (SageLabel label = new SageLabel())
            {
                label.MarkupText = "<SageLabelMarkup><HotSpot Type=\"Text\">See </HotSpot>" +
                    "<HotSpot Type=\"SolidUnderline\" ID=\"terms\" Color=\"Blue\" Bold=\"true\" HelpId=\"h12\">the terms</HotSpot>" +
                    "<HotSpot Type=\"DashedUnderline\" ID=\"more\"> and more</HotSpot></SageLabelMarkup>";

                HotSpotInfo[] spots = label.HotSpots;
                Assert.Equal(3, spots.Length);
                Assert.Equal(Enum_HotSpotType.Text, spots[0].Type);
                Assert.Equal(Enum_HotSpotType.SolidUnderline, spots[1].Type);
                Assert.Equal("terms", spots[1].ID);
                Assert.Equal("Blue", spots[1].Color);
                Assert.True(spots[1].Bold);
                Assert.False(spots[1].Italic);
                Assert.Equal("h12", spots[1].HelpId);
                Assert.Equal(Enum_HotSpotType.DashedUnderline, spots[2].Type);
                Assert.Equal("See the terms and more", label.Text);
            }
        }

        [Fact]
        public void PlainTextIsOneTextHotSpot()
        {
            using (SageLabel label = new SageLabel())
            {
                label.Text = "Plain";
                Assert.Single(label.HotSpots);
                Assert.Equal(Enum_HotSpotType.Text, label.HotSpots[0].Type);
                // and its markup reads back in
                string markup = label.MarkupText;
                label.MarkupText = markup;
                Assert.Equal("Plain", label.Text);
            }
        }

        [Fact]
        public void TextEndingInAnAmpersandLaysOut()
        {
            using (SageLabel label = new SageLabel())
            {
                label.CreateControl();
                label.Text = "Tom && Jerry &";
                Assert.Single(label.HotSpots);
            }
        }

        [Fact]
        public void CheckInTheMiddleCentreLaysOut()
        {
            using (SageCheckBox box = new SageCheckBox())
            using (SageRadioButton radio = new SageRadioButton())
            {
                box.CheckAlign = ContentAlignment.MiddleCenter;
                radio.CheckAlign = ContentAlignment.MiddleCenter;
                box.Width = radio.Width = 200;
                Assert.Equal(ContentAlignment.MiddleCenter, box.CheckAlign);
                Assert.Equal(ContentAlignment.MiddleCenter, radio.CheckAlign);
            }
        }

        [Fact]
        public void UnknownHotSpotTypeIsRefused()
        {
            using (SageLabel label = new SageLabel())
            {
                Assert.Throws<InvalidOperationException>(() =>
                    label.MarkupText = "<SageLabelMarkup><HotSpot Type=\"Blinking\">x</HotSpot></SageLabelMarkup>");
                Assert.Throws<ArgumentException>(() => label.MarkupText = null);
            }
        }
    }
}
