using System.Drawing;
namespace CommonLib
{
    /// <summary>Needle meter on an arc; the background turns BackColor_OverTh above ThChangeBackColor
    /// when EnableChangeBackColor is set, and StoreMax keeps the highest value as a second needle.</summary>
    public class MaxMetersV : ArcMeter
    {
        public string TextDescription { get => Description; set => Description = value; }
        public Color BackColor_OverTh { get => OverThBackColor; set => OverThBackColor = value; }
        public bool EnableChangeBackColor { get => EnableBackColorChanges; set => EnableBackColorChanges = value; }
        public float ThChangeBackColor { get => HiThValue; set => HiThValue = value; }
        public bool StoreMax { get => EnableMaxValueArrow; set => EnableMaxValueArrow = value; }
        public float StoredMax { get => MaxValue; set => MaxValue = value; }
        public Color StoreMaxArrowColor { get => MaxValueArrowColor; set => MaxValueArrowColor = value; }

        /// <summary>The value as given, before Value limits it to Min..Max; it is the printed value.</summary>
        public float RealValue
        {
            get { return _real_value; }
            set { _real_value = value; Invalidate(); }
        }
        public float RealValueToPrint { get => RealValue; set => RealValue = value; }
    }
}
