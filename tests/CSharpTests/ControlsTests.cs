/*
 * Renders custom WinForms controls to bitmaps and checks their pixels and properties, covering arc
 * meters, a gauge, progress bars, an LED and a label. Draw renders a control at its own size.
 * Count and Differ then inspect the result. Each test sets properties, redraws and compares, and
 * also checks that out-of-range values are clamped.
 */
using System.Drawing;
using System.Windows.Forms;
using CommonLib;
using Xunit;

namespace CSharpTests
{
    public class ControlsTests
    {
        static Bitmap Draw(Control c)
        {
            // The bitmap matches the control's size, so the whole control is captured.
            var b = new Bitmap(c.Width, c.Height);
            c.DrawToBitmap(b, new Rectangle(0, 0, c.Width, c.Height));
            return b;
        }

        /// <summary>
        /// Matches by ARGB in rows y0 up to y1 (exclusive), with y1 cut to the bitmap height, so
        /// the defaults count the whole image.
        /// </summary>
        static int Count(Bitmap b, Color c, int y0 = 0, int y1 = int.MaxValue)
        {
            int n = 0;
            for (int y = y0; y < System.Math.Min(y1, b.Height); y++)
                for (int x = 0; x < b.Width; x++)
                    if (b.GetPixel(x, y).ToArgb() == c.ToArgb()) n++;
            return n;
        }

        /// <summary>
        /// Reads b at a's coordinates, so b must be at least as large as a.
        /// </summary>
        static bool Differ(Bitmap a, Bitmap b)
        {
            for (int y = 0; y < a.Height; y++)
                for (int x = 0; x < a.Width; x++)
                    if (a.GetPixel(x, y) != b.GetPixel(x, y)) return true;
            return false;
        }

        [Fact]
        public void MetersDrawTheirValueAndKeepItInRange()
        {
            // The message names the meter type, so a failure shows which of the three ArcMeter
            // subclasses broke.
            foreach (ArcMeter m in new ArcMeter[] { new MaxMetersV(), new MaxMetersThermo(), new MaxMetersLeft() })
            {
                m.Size = new Size(200, 150);
                m.Max = 90;
                m.Min = -10;
                m.Value = m.Min;
                Bitmap low = Draw(m);
                m.Value = m.Max;
                Assert.True(Differ(low, Draw(m)), m.GetType().Name);
                // 140 is above Max 90 and reads back as 90. Likewise -60 reads back as Min -10.
                m.Value = 140;
                Assert.Equal(90f, m.Value);
                m.Value = -60;
                Assert.Equal(-10f, m.Value);
            }
            // Value 140 is clamped, but RealValue keeps 140. That is over ThChangeBackColor 50, so
            // the corner pixel shows BackColor_OverTh.
            var v = new MaxMetersV { Size = new Size(200, 150), Max = 90, EnableChangeBackColor = true, ThChangeBackColor = 50, BackColor_OverTh = Color.Lime };
            v.Value = 140;
            Assert.Equal(140f, v.RealValue);
            Assert.Equal(Color.Lime.ToArgb(), Draw(v).GetPixel(5, 5).ToArgb());
            // AquaGauge uses MinValue and MaxValue, and 140 is clamped to 90.
            var g = new AquaGauge { Size = new Size(150, 150), MinValue = -10, MaxValue = 90 };
            g.Value = g.MinValue;
            Bitmap gl = Draw(g);
            g.Value = 140;
            Assert.Equal(90f, g.Value);
            Assert.True(Differ(gl, Draw(g)));
        }

        [Fact]
        public void ProgressBarsFillTheirShareFromTheStartSide()
        {
            // With no edge, offset or caption, the 40x100 bar has 4000 pixels, all blue when full.
            var p = new ProgressBarEx
            {
                Size = new Size(40, 100), Edge = ProgressBarEx.ProgressBarEdge.None, BarOffset = 0, FloodPercentage = 0,
                CaptionMode = ProgressBarEx.ProgressCaptionMode.None, MainColor = Color.Blue, ProgressBackColor = Color.White,
                Orientation = ProgressBarEx.ProgressBarDirection.Top_Bottom, Invert = true
            };
            Assert.Equal(0, Count(Draw(p), Color.Blue));
            p.Value = 150;
            Assert.Equal(100, p.Value);
            Assert.Equal(4000, Count(Draw(p), Color.Blue));
            // With Top_Bottom and Invert, 50 fills the bottom rows 50 to 99 (40×50 = 2000) and
            // leaves the top empty.
            p.Value = 50;
            Bitmap half = Draw(p);
            Assert.Equal(0, Count(half, Color.Blue, 0, 50));
            Assert.Equal(2000, Count(half, Color.Blue, 50));

            // The fill grows from the bottom. At 50 the top half has no red, and the lower 1500
            // pixels hold over 1000 red.
            var v = new ProgressBarVertical { Size = new Size(30, 100), Color = Color.Red };
            Assert.Equal(0, Count(Draw(v), Color.Red));
            v.Value = 50;
            Bitmap vh = Draw(v);
            Assert.Equal(0, Count(vh, Color.Red, 0, 50));
            Assert.True(Count(vh, Color.Red, 50) > 1000);
        }

        [Fact]
        public void LedShowsItsStateColour()
        {
            var led = new MaxLed { Size = new Size(40, 40), ColorOn = Color.Lime, ColorOff = Color.Red };
            // The centre pixel shows ColorOff by default and ColorOn once Active is set.
            Assert.Equal(Color.Red.ToArgb(), Draw(led).GetPixel(20, 20).ToArgb());
            led.Active = true;
            Assert.Equal(Color.Lime.ToArgb(), Draw(led).GetPixel(20, 20).ToArgb());
        }

        [Fact]
        public void LabelFitsItsTextAroundItsCentre()
        {
            var l = new MaxLabelPlus { Location = new Point(100, 50), AutoDimensioni = true, LabelText = "A" };
            // MiddleGrow keeps the centre within a pixel while the auto-sized width grows to fit
            // twelve characters.
            l.MiddleGrow = true;
            int centre = l.Left + l.Width / 2;
            l.LabelText = "AAAAAAAAAAAA";
            Assert.True(l.Width > 40);
            Assert.InRange(l.Left + l.Width / 2, centre - 1, centre + 1);
            // Vertical drawing makes the auto-sized label taller than it is wide.
            l.TextDrawMode = MaxLabelPlus.DrawMode.Vertical;
            Assert.True(l.Height > l.Width);
        }
    }
}
