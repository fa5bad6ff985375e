/*
 * Checks that the reader control shows its slot number and switches between the card and no-card
 * pictures as a card goes in, comes out and the reader is unplugged.
 */
using System.Drawing;
using System.Windows.Forms;
using Xunit;

namespace Tests.ReaderControl
{
    public class SmartCardReaderControlTests
    {
        [Fact]
        public void Control_ShowsTheSlotAndWhetherACardIsIn()
        {
            var ctl = new SmartCardReaderControl.SmartCardReaderControl(2);
            using (var form = new Form())
            {
                form.Controls.Add(ctl);
                form.Show();
                // Searches nested child controls by name and takes the first match; a missing name
                // makes the indexing throw.
                Control Find(string name) => ctl.Controls.Find(name, true)[0];
                var with = (PictureBox)Find("pictureBoxSCRwithCard");
                var without = (PictureBox)Find("pictureBoxSCRwithoutCard");
                Assert.Equal("SLOT USB 2", Find("SlotBox").Text);
                Assert.NotNull(with.Image);
                Assert.True(without.Visible && !with.Visible);
                ctl.cardIsIn("A0139319", false);
                Assert.True(with.Visible && !without.Visible);
                Assert.Equal("A0139319", Find("smartCard").Text);
                Assert.Equal(Color.Red, Find("smartCard").ForeColor);
                ctl.cardIsOut();
                Assert.True(without.Visible && !with.Visible);
                Assert.Equal("", Find("smartCard").Text);
                // Unlike cardIsOut, which keeps the empty-reader picture, readerIsOut hides both
                // pictures.
                ctl.readerIsOut();
                Assert.False(without.Visible || with.Visible);
            }
        }
    }
}
