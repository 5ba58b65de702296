/*
 * Abstract Windows Forms control that holds the settings and live reading for a gauge-style meter:
 * range, thresholds, angles, tick bars, colours, fonts and text format, plus a current value and a
 * decaying peak marker. The Value setter clamps the input into Min..Max, keeps the raw input,
 * raises the peak when the new value is above it, raises ValueChanged and requests a repaint. A
 * System.Timers.Timer started by the constructor ticks every 25 ms. While a hold counter loaded by
 * Value is positive, a tick only counts down; after that, each tick lowers the peak toward Value.
 * The class does no drawing itself. Setters that call Invalidate schedule a repaint, while the
 * many plain get/set properties only store their value.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
namespace CommonLib.MaxMeters2
{
    [DefaultProperty("Value")]
    [DefaultEvent("ValueChanged")]
    [Description("Base class for meters")]
    [ToolboxBitmap(typeof(BaseMeterAdv), "CommonLib.Resources.max_meters_icon")]
    public abstract class BaseMeterAdv : Control
    {
        /// <summary>
        /// Shared with OnTimerElapsed. It is created here, configured and started by
        /// InitializeTimer from the constructor, and stopped and disposed in Dispose(true).
        /// </summary>
        private System.Timers.Timer _refresh_timer = new System.Timers.Timer();
        protected const int _default_inner_shadow_width = 1;
        protected const int _default_outer_shadow_width = 0;
        protected const int _default_bar_width = 3;
        #region general
        /// <summary>
        /// The class only stores the chosen mode in DisplayValueMode and does not act on it here.
        /// </summary>
        public enum DisplayValueModes
        {
            None = 0,
            ValueOnly = 1,
            ValueAndUnit = 2,
            ValueSpaceAndUnit = 3,
            UnitOnly = 4
        }
        /// <summary>
        /// These fields back plain properties whose setters do not call Invalidate, so a change
        /// shows only when something else triggers the next repaint.
        /// </summary>
        private bool _bottom_value_visible;
        private double _bottom_value_height;
        private double _bottom_value_right_margin;
        private Color _bottom_value_back_color;
        private Color _bottom_value_color;
        private Font _bottom_value_font;
        private double _bottom_value_separator_height;
        private Color _bottom_value_separator_color;
        private double _arrow_needle_begin_base_width;
        private double _arrow_needle_end_base_width;
        private double _arrow_needle_begin_to_center_distance;
        private double _arrow_needle_end_to_border_distance;
        private double _arrow_needle_border_size;
        private double _arrow_center_dot_radius;
        private double _arrow_center_dot_border_size;
        private Color _arrow_needle_color;
        private Color _arrow_needle_border_color;
        private Color _arrow_center_dot_color;
        private Color _arrow_center_dot_border_color;
        private Font _bar_numbers_font;
        private Font _value_font;
        private DisplayValueModes _display_value_mode;
        protected Color _value_color = Color.Gray;
        protected Color _bar_numbers_color = Color.Gray;

        public bool BottomValueVisible { get => _bottom_value_visible; set => _bottom_value_visible = value; }
        public double BottomValueHeight { get => _bottom_value_height; set => _bottom_value_height = value; }
        public double BottomValueRightMargin { get => _bottom_value_right_margin; set => _bottom_value_right_margin = value; }
        public Color BottomValueBackColor { get => _bottom_value_back_color; set => _bottom_value_back_color = value; }
        public Color BottomValueColor { get => _bottom_value_color; set => _bottom_value_color = value; }
        public Font BottomValueFont { get => _bottom_value_font; set => _bottom_value_font = value; }
        public double BottomValueSeparatorHeight { get => _bottom_value_separator_height; set => _bottom_value_separator_height = value; }
        public Color BottomValueSeparatorColor { get => _bottom_value_separator_color; set => _bottom_value_separator_color = value; }
        public double ArrowNeedleBeginBaseWidth { get => _arrow_needle_begin_base_width; set => _arrow_needle_begin_base_width = value; }
        public double ArrowNeedleEndBaseWidth { get => _arrow_needle_end_base_width; set => _arrow_needle_end_base_width = value; }
        public double ArrowNeedleBeginToCenterDistance { get => _arrow_needle_begin_to_center_distance; set => _arrow_needle_begin_to_center_distance = value; }
        public double ArrowNeedleEndToBorderDistance { get => _arrow_needle_end_to_border_distance; set => _arrow_needle_end_to_border_distance = value; }
        public double ArrowNeedleBorderSize { get => _arrow_needle_border_size; set => _arrow_needle_border_size = value; }
        public double ArrowCenterDotRadius { get => _arrow_center_dot_radius; set => _arrow_center_dot_radius = value; }
        public double ArrowCenterDotBorderSize { get => _arrow_center_dot_border_size; set => _arrow_center_dot_border_size = value; }
        public Color ArrowNeedleColor { get => _arrow_needle_color; set => _arrow_needle_color = value; }
        public Color ArrowNeedleBorderColor { get => _arrow_needle_border_color; set => _arrow_needle_border_color = value; }
        public Color ArrowCenterDotColor { get => _arrow_center_dot_color; set => _arrow_center_dot_color = value; }
        public Color ArrowCenterDotBorderColor { get => _arrow_center_dot_border_color; set => _arrow_center_dot_border_color = value; }
        public Font BarNumbersFont { get => _bar_numbers_font; set => _bar_numbers_font = value; }
        public Font ValueFont { get => _value_font; set => _value_font = value; }

        /// <summary>
        /// Unlike the plain properties above, this setter calls Invalidate, so the new colour is
        /// used on the next paint.
        /// </summary>
        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(typeof(Color), "Gray")]
        public Color ValueColor
        {
            get => _value_color;

            set
            {
                _value_color = value;
                Invalidate();
            }
        }
        public DisplayValueModes DisplayValueMode { get => _display_value_mode; set => _display_value_mode = value; }

        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(typeof(Color), "Gray")]
        public Color BarNumbersColor
        {
            get => _bar_numbers_color;

            set
            {
                _bar_numbers_color = value;
                Invalidate();
            }
        }
        #endregion
        #region back
        /// <summary>
        /// The colours in this region are only stored and repainted on change. Nothing in this
        /// class switches between them on its own.
        /// </summary>
        protected bool _enable_back_color_changes = false;
        protected Color _back_color = Color.Gainsboro;
        protected Color _over_th_back_color = Color.Red;
        protected Color _under_th_back_color = Color.Red;

        [Browsable(true)]
        [Category("Appearance")]
        public bool EnableBackColorChanges
        {
            get => _enable_back_color_changes;

            set
            {
                _enable_back_color_changes = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Declared with new, so it hides Control.BackColor instead of overriding it. Code holding
        /// the meter as a Control reads and writes the base property, not _back_color.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "Peru")]
        public new Color BackColor
        {
            get => _back_color;

            set
            {
                _back_color = value;
                Invalidate();
            }
        }

        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "Peru")]
        public Color OverThBackColor
        {
            get => _over_th_back_color;

            set
            {
                _over_th_back_color = value;
                Invalidate();
            }
        }

        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "Peru")]
        public Color UnderThBackColor
        {
            get => _under_th_back_color;

            set
            {
                _under_th_back_color = value;
                Invalidate();
            }
        }
        #endregion
        #region thresholds
        /// <summary>
        /// Neither threshold is checked against Min, Max or the other threshold. Any float is
        /// stored as given and triggers a repaint.
        /// </summary>
        protected float _hi_th_value = 100;

        public float HiThValue
        {
            get => _hi_th_value;

            set
            {
                _hi_th_value = value;
                Invalidate();
            }
        }

        protected float _lo_th_value = 0;

        public float LoThValue
        {
            get => _lo_th_value;

            set
            {
                _lo_th_value = value;
                Invalidate();
            }
        }

        protected Color _max_value_arrow_color = Color.Red;

        public Color MaxValueArrowColor
        {
            get => _max_value_arrow_color;

            set
            {
                _max_value_arrow_color = value;
                Invalidate();
            }
        }

        protected Color _arrow_color = Color.DarkRed;

        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "DarkRed")]
        [Localizable(true)]
        public Color ArrowColor
        {
            get => _arrow_color;

            set
            {
                _arrow_color = value;
                Invalidate();
            }
        }
        #endregion
        #region max
        /// <summary>
        /// The setter pulls Min down when needed, so Min &lt;= Max holds after either setter. For
        /// example, with Min 0, setting Max to -10 also makes Min -10. Value and the stored peak
        /// are not re-clamped here; that happens on their next set or, for the peak, on the next
        /// timer tick.
        /// </summary>
        [Browsable(true)]
        [Description("Gets or sets the max value.")]
        [Category("Layout")]
        [DefaultValue(_max_default)]
        public float Max
        {
            get => _max;

            set
            {
                if (value < _min)
                {
                    _min = value;
                }
                _max = value;

                Invalidate();
            }
        }

        /// <summary>
        /// An int constant so it can be used in the DefaultValue attribute; it is widened to float
        /// when it initialises _max.
        /// </summary>
        protected const int _max_default = 100;
        protected float _max = _max_default;
        #endregion
        #region min
        [Browsable(true)]
        [Description("Gets or sets the min value.")]
        [Category("Layout")]
        [DefaultValue(_min_default)]
        public float Min
        {
            get => _min;

            // This mirrors the Max setter. With Max 100, setting Min to 150 raises Max to 150 as
            // well, which leaves a zero-width range.
            set
            {
                if (value > _max)
                {
                    _max = value;
                }
                _min = value;

                Invalidate();
            }
        }
        protected const int _min_default = 0;
        protected float _min = _min_default;
        #endregion
        #region bars
        /// <summary>
        /// There is no validation, so zero or negative counts are stored as given. The same applies
        /// to NumSubBars.
        /// </summary>
        [Browsable(true)]
        [Description("Numero di barre grandi da far vedere fra min e max.")]
        [Category("Layout")]
        [DefaultValue(_default_num_bars)]
        public int NumBars
        {
            get => _num_bars;

            set
            {
                _num_bars = value;
                Invalidate();
            }
        }

        protected const int _default_num_bars = 11;
        protected int _num_bars = _default_num_bars;

        protected Color _bar_color = Color.Black;

        private Color _bars_color;

        public Color BarsColor { get => _bars_color; set => _bars_color = value; }
        #endregion
        #region sub_bars
        [Browsable(true)]
        [Description("Numero di sotto barre da far vedere fra 2 barre grandi.")]
        [Category("Layout")]
        [DefaultValue(_default_num_sub_bars)]
        public int NumSubBars
        {
            get => _num_sub_bars;

            set
            {
                _num_sub_bars = value;
                Invalidate();
            }
        }
        protected const int _default_num_sub_bars = 4;
        protected int _num_sub_bars = _default_num_sub_bars;

        private Color _sub_bars_color;

        public Color SubBarsColor { get => _sub_bars_color; set => _sub_bars_color = value; }

        private double _sub_bars_size;

        public double SubBarsSize { get => _sub_bars_size; set => _sub_bars_size = value; }
        private double _sub_bars_length;

        public double SubBarsLength { get => _sub_bars_length; set => _sub_bars_length = value; }
        #endregion
        #region max_value
        [Browsable(true)]
        [Description("Gets or sets a value indicating whether to store the max value.")]
        [Category("Layout")]
        [DefaultValue(true)]
        public bool EnableMaxValueArrow
        {
            get => _enable_max_value_arrow;

            set
            {
                _enable_max_value_arrow = value;
                Invalidate();
            }
        }
        /// <summary>
        /// When this is false, the Value setter no longer raises the peak or loads the hold
        /// counter. The timer still sets the peak equal to Value whenever Value reaches it, so the
        /// peak follows the value with up to one tick of lag and no hold.
        /// </summary>
        protected bool _enable_max_value_arrow = true;

        /// <summary>
        /// The delay is counted in timer ticks, not milliseconds. With the 25 ms interval, the
        /// default 100 holds the peak for about 2.5 s before it starts to fall.
        /// </summary>
        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(true)]
        public int MaxValueReturnDelay
        {
            get => _max_value_return_dealy;

            set
            {
                _max_value_return_dealy = value;
                Invalidate();
            }
        }
        protected const int _default_max_value_return_dealy = 100;
        protected int _max_value_return_dealy = _default_max_value_return_dealy;
        /// <summary>
        /// Loaded by the Value setter whenever the peak rises, and decremented once per tick by
        /// OnTimerElapsed, which runs on a thread-pool thread.
        /// </summary>
        int _max_value_hold_counter;
        #endregion
        #region layout
        /// <summary>
        /// Both angles are in degrees. The setters only cap values above 360, so negative angles
        /// are stored as given.
        /// </summary>
        protected const int _start_angle_default = 150;
        protected const int _stop_angle_default = 30;

        [Browsable(true)]
        [Description("Gets or sets the layout start (degrees).")]
        [Category("Layout")]
        [DefaultValue(_start_angle_default)]
        public int StartAngle
        {
            get => _start_angle;

            set
            {
                if (value > 360)
                {
                    value = 360;
                }
                _start_angle = value;
                Invalidate();
            }
        }
        protected int _start_angle = _start_angle_default;

        [Browsable(true)]
        [Description("Gets or sets the layout stop (degrees).")]
        [Category("Layout")]
        [DefaultValue(_stop_angle_default)]
        public int StopAngle
        {
            get => _stop_angle;

            set
            {
                if (value > 360)
                {
                    value = 360;
                }
                _stop_angle = value;
                Invalidate();
            }
        }
        protected int _stop_angle = _stop_angle_default;
        #endregion
        #region values
        /// <summary>
        /// The setter clamps into Min..Max first and then raises the result to at least Value.
        /// Because Value is already inside the range, the result stays inside it. Example with Min
        /// 0, Max 100 and Value 40: setting 20 stores 40, and setting 150 stores 100. The next
        /// timer tick may move it again.
        /// </summary>
        [Browsable(true)]
        [Description("Gets or sets the stored max.")]
        [Category("Layout")]
        [DefaultValue(_default_min)]
        public float MaxValue
        {
            get => _max_value;

            set
            {
                if (value < _min)
                {
                    value = _min;
                }
                if (value > _max)
                {
                    value = _max;
                }
                if (value < Value)
                {
                    value = Value;
                }
                _max_value = value;
                Invalidate();
            }
        }
        protected const int _default_max = 100;
        protected const int _default_min = 0;

        [Browsable(true)]
        [Description("Gets or sets the value.")]
        [Category("Layout")]
        [DefaultValue(_default_min)]
        public float Value
        {
            get => _value;

            // Every set raises ValueChanged and repaints, even when the value is unchanged.
            // Example with Max 100: setting 130 stores _real_value 130 and _value 100. If the peak
            // was below 100 and the arrow is enabled, the peak becomes 100 and the hold counter is
            // loaded with MaxValueReturnDelay.
            set
            {

                // Captured before clamping, so the out-of-range input stays available even though
                // Value reports the clamped number.
                _real_value = value;
                {
                    if (value < _min)
                    {
                        value = _min;
                    }
                    if (value > _max)
                    {
                        value = _max;
                    }
                    _value = value;
                    // The peak is only ever raised here; lowering it is left to the timer, which
                    // decays it gradually.
                    if (value > _max_value)
                    {
                        if (_enable_max_value_arrow)
                        {
                            _max_value_hold_counter = _max_value_return_dealy;
                            _max_value = value;
                        }
                    }
                }
                // Raised before Invalidate, on whichever thread called the setter.
                ValueChanged?.Invoke(this, new EventArgs());
                Invalidate();
            }
        }
        protected float _max_value = _default_min;
        protected float _real_value;
        protected float _value = _default_min;

        /// <summary>
        /// Hidden from the property grid only; reads and writes pass straight through to
        /// Control.Text.
        /// </summary>
        [Browsable(false)]
        public override string Text
        {
            get => base.Text;

            set => base.Text = value;
        }

        [Browsable(true)]
        [Description("Gets or sets the decimals.")]
        [Category("Appearance")]
        [DefaultValue(_default_decimals)]
        public int Decimals
        {
            get => _decimals;

            set
            {
                _decimals = value;
                Invalidate();
            }
        }
        protected const int _default_decimals = 2;
        protected int _decimals = _default_decimals;
        #endregion
        #region border
        /// <summary>
        /// Accepts 0 to 1000 inclusive. Anything else, including NaN (whose comparisons are all
        /// false), resets the width to 2.0 instead of throwing.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_border_width)]
        public double BorderSize
        {
            get => _border_width;

            set
            {
                if (value >= 0 && value <= 1000)
                {
                    _border_width = value;
                }
                else
                {
                    _border_width = _default_border_width;
                }
                Invalidate();
            }
        }
        protected const double _default_border_width = 2.0;
        protected double _border_width = _default_border_width;

        private Color _border_color;

        public Color BorderColor { get => _border_color; set => _border_color = value; }

        /// <summary>
        /// Like the other plain properties in this region, these setters store their value and do
        /// not repaint.
        /// </summary>
        private bool _rounded_border = false;

        public bool RoundedBorder { get => _rounded_border; set => _rounded_border = value; }
        private double _border_inner_margin;

        public double BorderInnerMargin { get => _border_inner_margin; set => _border_inner_margin = value; }
        private Color _gauge_back_color;

        public Color GaugeBackColor { get => _gauge_back_color; set => _gauge_back_color = value; }

        private Color _gauge_back_color_2nd;

        public Color GaugeBackColor2nd { get => _gauge_back_color_2nd; set => _gauge_back_color_2nd = value; }
        private double _gauge_extension;

        public double GaugeExtension { get => _gauge_extension; set => _gauge_extension = value; }
        private GaugeQuadrant _visible_quadrant;

        public GaugeQuadrant VisibleQuadrant { get => _visible_quadrant; set => _visible_quadrant = value; }
        private double _value_to_center_margin;

        public double ValueToCenterMargin { get => _value_to_center_margin; set => _value_to_center_margin = value; }
        private double _bars_inner_margin;

        public double BarsInnerMargin { get => _bars_inner_margin; set => _bars_inner_margin = value; }
        #endregion
        #region arrow
        /// <summary>
        /// Accepts 0 to 100 inclusive. Values outside that range fall back to 10.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_arrow_angle_span)]
        public int ArrowAngleSpan
        {
            get => _arrow_angle_span;

            set
            {
                if (value >= 0 && value <= 100)
                {
                    _arrow_angle_span = value;
                }
                else
                {
                    _arrow_angle_span = _default_arrow_angle_span;
                }
                Invalidate();
            }
        }
        protected const int _default_arrow_angle_span = 10;
        protected int _arrow_angle_span = _default_arrow_angle_span;

        /// <summary>
        /// Stored without a range check.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_divider_arrow_base)]
        public float DividerArrowBase
        {
            get => _divider_arrow_base;

            set
            {
                _divider_arrow_base = value;
                Invalidate();
            }
        }
        protected const float _default_divider_arrow_base = 1.4f;
        protected float _divider_arrow_base = _default_divider_arrow_base;
        #endregion
        #region bars_size
        /// <summary>
        /// Accepts 0 to 1000 inclusive. Values outside that range, or NaN, fall back to 5.0.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_bar_len)]
        public double BarsLength
        {
            get => _bar_len;

            set
            {
                if (value >= 0 && value <= 1000)
                {
                    _bar_len = value;
                }
                else
                {
                    _bar_len = _default_bar_len;
                }
                Invalidate();
            }
        }
        protected const double _default_bar_len = 5.0;
        protected double _bar_len = _default_bar_len;

        private double _bars_size;

        public double BarsSize { get => _bars_size; set => _bars_size = value; }

        /// <summary>
        /// Accepts 0 to 20 inclusive, otherwise falls back to 2. BarInnerMargin below follows the
        /// same rule with a fallback of 5.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_bar_outer_margin)]
        public int BarOuterMargin
        {
            get => _bar_outer_margin;

            set
            {
                if (value >= 0 && value <= 20)
                {
                    _bar_outer_margin = value;
                }
                else
                {
                    _bar_outer_margin = _default_bar_outer_margin;
                }
                Invalidate();
            }
        }
        protected const int _default_bar_outer_margin = 2;
        protected int _bar_outer_margin = _default_bar_outer_margin;

        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_bar_inner_margin)]
        public int BarInnerMargin
        {
            get => _bar_inner_margin;

            set
            {
                if (value >= 0 && value <= 20)
                {
                    _bar_inner_margin = value;
                }
                else
                {
                    _bar_inner_margin = _default_bar_inner_margin;
                }
                Invalidate();
            }
        }
        protected const int _default_bar_inner_margin = 5;
        protected int _bar_inner_margin = _default_bar_inner_margin;
        #endregion
        #region label
        /// <summary>
        /// An empty string is the designer default, so an unset description is not serialised.
        /// </summary>
        private const string _description_default = "";
        private string _description = _description_default;

        [Browsable(true)]
        [Description("Gets or sets the description.")]
        [Category("Layout")]
        [DefaultValue(_description_default)]
        [Localizable(true)]
        public string Description {
            get => _description;

            set
            {
                _description = value;
                Invalidate();
            }
        }
        protected const string _unit_default = "";

        protected string _unit = _unit_default;

        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(_unit_default)]
        [Localizable(true)]
        public string Unit
        {
            get => _unit;

            set
            {
                _unit = value;
                Invalidate();
            }
        }
        /// <summary>
        /// Feeds only the DefaultValue attribute. The field's initial value comes from
        /// cd.axh(10544) instead.
        /// </summary>
        private const string _value_format_default = "0.00";
        /// <summary>
        /// Separate from ValueFormat; this plain property does not repaint when set.
        /// </summary>
        string _format_string;

        public string FormatString { get => _format_string; set => _format_string = value; }

        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(_value_format_default)]
        [Localizable(true)]
        public string ValueFormat {
            get => _value_format;

            set
            {
                _value_format = value;
                Invalidate();
            }
        }
        string _value_format = cd.axh(10544);

        /// <summary>
        /// These attributes sit on the _gauge_margin field, not on the GaugeMargin property below.
        /// </summary>
        [Browsable(true)]
        [Category("Layout")]
        PaddingF _gauge_margin = new PaddingF(0);

        /// <summary>
        /// Replacing the margin repaints the control.
        /// </summary>
        public PaddingF GaugeMargin {
            get => _gauge_margin;

            set
            {
                _gauge_margin = value;
                Invalidate();
            }
        }
        #endregion
        /// <summary>
        /// Raised by every Value set, clamped or not, with empty EventArgs.
        /// </summary>
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [System.ComponentModel.Category("Property Changed")]
        public event EventHandler ValueChanged;
        /// <summary>
        /// Also sets the control's Name to the string from cd.axh(10541). AutoReset makes the 25 ms
        /// timer fire repeatedly rather than once. Elapsed is raised on thread-pool threads because
        /// no SynchronizingObject is set. The timer starts at construction, so it also runs while
        /// the control is hosted in a designer.
        /// </summary>
        private void InitializeTimer()
        {
            string name = cd.axh(10541);

            Name = name;
            _refresh_timer.Elapsed += OnTimerElapsed;
            _refresh_timer.Interval = 25;
            _refresh_timer.AutoReset = true;
            _refresh_timer.Start();
        }
        /// <summary>
        /// Stopping before unhooking and disposing keeps further ticks from reaching
        /// OnTimerElapsed. The timer is only released on the disposing path.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                _refresh_timer.Stop();
                _refresh_timer.Elapsed -= OnTimerElapsed;
                _refresh_timer.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Each tick first spends the hold counter, then lowers the peak by Max/75 and snaps it to
        /// Value once it falls below. Example with Max 100, peak 80 and Value 50: the step is about
        /// 1.333, so after 22 ticks the peak is about 50.67. Tick 23 gives about 49.33, which snaps
        /// to 50, roughly 575 ms after the hold ends.
        /// </summary>
        void OnTimerElapsed(object sender, EventArgs e)
        {
            // During the hold the method returns before Invalidate, so the peak stays put and
            // nothing is repainted by the timer.
            if (_max_value_hold_counter > 0) {
                _max_value_hold_counter--;
                return;
            }
            // Any exception thrown in this block is discarded, so the timer keeps running and the
            // next tick tries again.
            try {
                if (_max_value > Value) {
                    _max_value -= _max / 75;
                    if (_max_value < Value) {
                        _max_value = Value;
                    }
                }
                else {
                    // When the peak is at or below Value, it is set equal to Value. This branch is
                    // also what makes the peak follow Value when the max-value arrow is disabled.
                    _max_value = Value;
                }
                // This runs on every tick outside the hold, even when the peak did not move, so it
                // requests about 40 repaints per second.
                Invalidate();
            }
            catch (Exception) {
            }
        }

        /// <summary>
        /// The class only stores the choice in VisibleQuadrant.
        /// </summary>
        public enum GaugeQuadrant
        {
            TopLeft,
            TopOnly,
            TopRight,
            LeftOnly,
            RightOnly,
            BottomLeft,
            BottomOnly,
            BottomRight,
            Full
        }
        /// <summary>
        /// Derived meters get the running refresh timer as soon as the base constructor runs.
        /// </summary>
        protected BaseMeterAdv() => InitializeTimer();
    }
}
