using System;
using System.Drawing;
using System.Drawing.Drawing2D;
namespace CommonLib
{
    /// <summary>Thermometer meter: a level band in the outer margin of the arc (BarOuterMargin wide)
    /// is filled from Min up to the value in ArrowColor, over a track in ForeColor.</summary>
    public class MaxMetersThermo : ArcMeter
    {
        public string TextDescription { get => Description; set => Description = value; }

        protected override void PaintLevel(Graphics g)
        {
            float w = Math.Max(2, _bar_outer_margin), r = _radius - w / 2;
            var box = new RectangleF(_center.X - r, _center.Y - r, 2 * r, 2 * r);
            using (var track = new Pen(Color.FromArgb(50, ForeColor), w))
            using (var level = new Pen(_arrow_color, w) { StartCap = LineCap.Flat, EndCap = LineCap.Flat })
            {
                // DrawArc turns clockwise from 3 o'clock, the scale clockwise from -StartAngle
                g.DrawArc(track, box, -_start_angle, _sweep);
                float f = Fraction(_value);
                if (f > 0)
                    g.DrawArc(level, box, -_start_angle, f * _sweep);
            }
        }
    }
}
