/*
 * Provides an abstract Windows Forms control that holds the shared state of a meter: its range,
 * thresholds, colors, tick bars, arc angles and text formatting. Each property setter stores its
 * value and calls Invalidate, so the control repaints after any change. The Value setter clamps
 * the input to the range and raises ValueChanged. When the peak marker is enabled and the value
 * exceeds the stored peak, it also raises the peak and starts a hold countdown. A timer started in
 * the constructor fires every 25 ms; it first spends the hold countdown, then lowers the peak step
 * by step until it meets the current value. Dispose stops and releases that timer.
 */
using System;
using System.ComponentModel;
using System.Drawing;
namespace CommonLib.MaxMeters2
{
    [DefaultProperty("Value")]
    [DefaultEvent("ValueChanged")]
    [Description("Base class for meters")]
    [ToolboxBitmap(typeof(BaseMeter), "CommonLib.Resources.max_meters_icon")]
    public abstract class BaseMeter : System.Windows.Forms.Control
    {
        /// <summary>
        /// Drives the peak-marker decay; it is created with the control, started by
        /// InitializeAnimation and disposed in Dispose.
        /// </summary>
        System.Timers.Timer animateTimer = new System.Timers.Timer();
        #region Constructor
        protected const int _default_inner_shadow_width = 1;
        protected const int _default_outer_shadow_width = 0;
        protected const int _default_bar_width = 3;
        protected const int _default_max = 100;
        protected const int _default_min = 0;
        protected Color _bar_color = Color.Black;
        protected Color _value_color = Color.Gray;
        protected Color _bar_numbers_color = Color.Gray;
        protected Color _back_color = Color.Gainsboro;
        protected Color _over_th_back_color = Color.Red;
        protected Color _under_th_back_color = Color.Red;
        /// <summary>
        /// Remaining timer ticks before the peak starts to fall; Value reloads it from
        /// _max_value_return_dealy whenever a new peak is reached.
        /// </summary>
        int animationStepDelay;
        protected bool _enable_back_color_changes;
        /// <summary>
        /// Low and high thresholds; their setters do not check them against each other or against
        /// Min and Max.
        /// </summary>
        protected float _lo_th_value;
        protected float _hi_th_value = 100;
        protected Color _max_value_arrow_color = Color.Red;
        protected Color _arrow_color = Color.DarkRed;
        protected float _max = 100;
        protected float _min;
        protected const int _max_default = 100;
        protected const int _min_default = 0;
        protected int _num_bars = 11;
        protected const int _default_num_bars = 11;
        protected int _num_sub_bars = 4;
        protected const int _default_num_sub_bars = 4;
        protected bool _enable_max_value_arrow = true;
        /// <summary>
        /// Hold time for the peak, counted in timer ticks rather than milliseconds: the default 100
        /// ticks at 25 ms is about 2.5 s.
        /// </summary>
        protected int _max_value_return_dealy = 100;
        protected const int _default_max_value_return_dealy = 100;
        /// <summary>
        /// Arc start and stop in degrees; the setters only cap them at 360.
        /// </summary>
        protected int _start_angle = 150;
        protected int _stop_angle = 30;
        protected const int _start_angle_default = 150;
        protected const int _stop_angle_default = 30;
        /// <summary>
        /// Peak marker position, kept between Min and Max and never below _value by the Value and
        /// MaxValue setters and the timer tick.
        /// </summary>
        protected float _max_value;
        /// <summary>
        /// The last number given to Value before clamping, so a reading outside the range is still
        /// kept.
        /// </summary>
        protected float _real_value;
        protected float _value;
        protected int _decimals = 2;
        protected int _border_width = 2;
        protected int _arrow_angle_span = 10;
        protected float _divider_arrow_base = 1.4F;
        protected int _bar_height = 5;
        protected int _bar_outer_margin = 2;
        protected int _bar_inner_margin = 5;
        private string _description = "";
        protected string _unit = "";
        private string _value_format = "0.00";
        protected const int _default_decimals = 2;
        protected const int _default_border_width = 2;
        protected const int _default_arrow_angle_span = 10;
        protected const float _default_divider_arrow_base = 1.4F;
        protected const int _default_bar_height = 5;
        protected const int _default_bar_outer_margin = 2;
        protected const int _default_bar_inner_margin = 5;
        private const string _default_description = "";
        protected const string _unit_default = "";
        private const string _default_value_format = "0.00";
        protected BaseMeter()
        {
            // Starts the timer at construction, so peak decay runs from the moment the control
            // exists.
            InitializeAnimation();
        }
        private void InitializeAnimation()
        {
            Name = "CTRL_BASE_METER";
            animateTimer.Elapsed += animationTimer_Tick;
            animateTimer.Interval = 25;
            // AutoReset keeps Elapsed firing every interval instead of only once.
            animateTimer.AutoReset = true;
            animateTimer.Start();
        }
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Stopping the timer and detaching the handler before disposing it keeps the tick
                // from calling Invalidate on a control that is being torn down.
                animateTimer.Stop();
                animateTimer.Elapsed -= animationTimer_Tick;
                animateTimer.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion
        #region Color Properties
        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(typeof(Color), "Gray")]
        public Color ValueColor
        {
            get { return _value_color; }
            set { 
                _value_color = value; 
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(typeof(Color), "Gray")]
        public Color BarNumbersColor
        {
            get { return _bar_numbers_color; }
            set { 
                _bar_numbers_color = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Appearance")]
        public bool EnableBackColorChanges
        {
            get { return _enable_back_color_changes; }
            set { 
                _enable_back_color_changes = value;
                Invalidate(); 
            }
        }
        /// <summary>
        /// The normal color of the meter's background.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "Peru")]
        public Color BackColor
        {
            get { return _back_color; }
            set { 
                _back_color = value;
                Invalidate(); 
            }
        }
        /// <summary>
        /// The color of the meter's background when the value is over the threshold.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "Peru")]
        public Color OverThBackColor
        {
            get { return _over_th_back_color; }
            set { 
                _over_th_back_color = value;
                Invalidate(); 
            }
        }
        /// <summary>
        /// The color of the meter's background when the value is under the threshold.
        /// </summary>
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "Peru")]
        public Color UnderThBackColor
        {
            get { return _under_th_back_color; }
            set {
                _under_th_back_color = value;
                Invalidate(); 
            }
        }
        public float HiThValue
        {
            get { return _hi_th_value; }
            set { 
                _hi_th_value = value;
                Invalidate(); 
            }
        }
        public float LoThValue
        {
            get { return _lo_th_value; }
            set { 
                _lo_th_value = value;
                Invalidate(); 
            }
        }
        public Color MaxValueArrowColor
        {
            get { return _max_value_arrow_color; }
            set { 
                _max_value_arrow_color = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(typeof(Color), "DarkRed")]
        [Localizable(true)]
        public Color ArrowColor
        {
            get { return _arrow_color; }
            set { 
                _arrow_color = value;
                Invalidate(); 
            }
        }
        #endregion
        #region Layout Properties
        [Browsable(true)]
        [Description("Gets or sets the max value.")]
        [Category("Layout")]
        [DefaultValue(_max_default)]
        public float Max
        {
            // Changing Max or Min does not re-clamp the stored Value or MaxValue; they are clamped
            // only when next assigned. Max also sets the size of each decay step in the timer
            // tick.
            get { return _max; }
            set { 
                _max = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Description("Gets or sets the min value.")]
        [Category("Layout")]
        [DefaultValue(_min_default)]
        public float Min
        {
            get { return _min; }
            set { 
                _min = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Description("Numero di barre grandi da far vedere fra min e max.")]
        [Category("Layout")]
        [DefaultValue(_default_num_bars)]
        public int NumBars
        {
            get { return _num_bars; }
            set { 
                _num_bars = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Description("Numero di sotto barre da far vedere fra 2 barre grandi.")]
        [Category("Layout")]
        [DefaultValue(_default_num_sub_bars)]
        public int NumSubBars
        {
            get { return _num_sub_bars; }
            set { 
                _num_sub_bars = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Description("Gets or sets a value indicating whether to store the max value.")]
        [Category("Layout")]
        [DefaultValue(true)]
        public bool EnableMaxValueArrow
        {
            get { return _enable_max_value_arrow; }
            set { 
                _enable_max_value_arrow = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(true)]
        public int MaxValueReturnDelay
        {
            get { return _max_value_return_dealy; }
            set { 
                _max_value_return_dealy = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Description("Gets or sets the layout start (degrees).")]
        [Category("Layout")]
        [DefaultValue(_start_angle_default)]
        public int StartAngle
        {
            get { return _start_angle; }
            set
            {
                // Only the upper bound is enforced: 400 becomes 360, while negative angles pass
                // unchanged.
                if (value > 360)
                    value = 360;
                _start_angle = value;
                Invalidate();
            }
        }
        [Browsable(true)]
        [Description("Gets or sets the layout stop (degrees).")]
        [Category("Layout")]
        [DefaultValue(_stop_angle_default)]
        public int StopAngle
        {
            get { return _stop_angle; }
            set
            {
                if (value > 360)
                    value = 360;
                _stop_angle = value;
                Invalidate();
            }
        }
        [Browsable(true)]
        [Description("Gets or sets the stored max.")]
        [Category("Layout")]
        [DefaultValue(0)]
        public float MaxValue
        {
            get { return _max_value; }
            set
            {
                // Clamp order matters: first to [Min, Max], then raised to at least Value. With
                // Min 0, Max 100 and Value 40, setting 30 stores 40 and setting 150 stores 100.
                if (value < _min)
                    value = _min;
                if (value > _max)
                    value = _max;
                if (value < Value)
                    value = Value;
                _max_value = value;
                Invalidate();
            }
        }
        [Browsable(true)]
        [Description("Gets or sets the value.")]
        [Category("Layout")]
        [DefaultValue(0)]
        public float Value
        {
            get { return _value; }
            set
            {
                // Keeps the raw input before clamping; with Min 0 and Max 100, setting 120 leaves
                // _real_value at 120 and _value at 100.
                _real_value = value;
                if (value < _min)
                    value = _min;
                if (value > _max)
                    value = _max;
                _value = value;
                // A new peak is recorded only when the marker is enabled. Each new peak also
                // restarts the hold countdown: with a stored peak of 60 and the default delay,
                // setting 80 moves the peak to 80 and holds it for 100 ticks.
                if (value > _max_value && _enable_max_value_arrow)
                {
                    animationStepDelay = _max_value_return_dealy;
                    _max_value = value;
                }
                // Gestione evento di cambiamento del valore
                if (ValueChanged != null)
                    ValueChanged(this, new EventArgs());
                // ValueChanged fires on every assignment, even when the number is unchanged or was
                // clamped.
                Invalidate();
            }
        }
        /// <summary>
        /// Since it is redundant to the Value property, Text is not browsable.
        /// </summary>
        [Browsable(false)]
        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value; }
        }
        #endregion
        #region Appearance Properties
        [Browsable(true)]
        [Description("Gets or sets the decimals.")]
        [Category("Appearance")]
        [DefaultValue(_default_decimals)]
        public int Decimals
        {
            get { return _decimals; }
            set { 
                _decimals = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_border_width)]
        public int BorderWidth
        {
            get { return _border_width; }
            set { 
                // Out-of-range input is replaced with the default, not clamped to the nearest
                // limit: 15 and -1 both give 2.
                _border_width = 
                    ((value >= 0) && (value <= 10)) ? value : _default_border_width;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_arrow_angle_span)]
        public int ArrowAngleSpan
        {
            get { return _arrow_angle_span; }
            set { 
                // Any span outside 0 to 100 falls back to 10 rather than to the nearest bound.
                _arrow_angle_span =
                    ((value >= 0) && (value <= 100)) ? value : _default_arrow_angle_span;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(1.4F)]
        public float DividerArrowBase
        {
            get { return _divider_arrow_base; }
            set { 
                // Stored without any range check, unlike the other appearance sizes.
                _divider_arrow_base = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_bar_height)]
        public int BarHeight
        {
            get { return _bar_height; }
            set { 
                // Any height outside 0 to 20 resets to the default 5.
                _bar_height =
                    ((value >= 0) && (value <= 20)) ? value : _default_bar_height;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_bar_outer_margin)]
        public int BarOuterMargin
        {
            get { return _bar_outer_margin; }
            set { 
                // Any margin outside 0 to 20 resets to the default 2.
                _bar_outer_margin = 
                    ((value >= 0) && (value <= 20)) ? value : _default_bar_outer_margin;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Appearance")]
        [DefaultValue(_default_bar_inner_margin)]
        public int BarInnerMargin
        {
            get { return _bar_inner_margin; }
            set { 
                // Any margin outside 0 to 20 resets to the default 5.
                _bar_inner_margin =
                    ((value >= 0) && (value <= 20)) ? value : _default_bar_inner_margin;
                Invalidate(); 
            }
        }
        #endregion
        #region Content Properties
        /// <summary>
        /// Gets or sets the description.
        /// </summary>
        [Browsable(true)]
        [Description("Gets or sets the description.")]
        [Category("Layout")]
        [DefaultValue(_unit_default)]
        [Localizable(true)]
        public string Description
        {
            get { return _description; }
            set { 
                // A null or empty string is stored as given; no check is made.
                _description = value;
                Invalidate(); 
            }
        }
        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue(_unit_default)]
        [Localizable(true)]
        public string Unit
        {
            get { return _unit; }
            set
            {
                _unit = value;
                Invalidate();
            }
        }
        [Browsable(true)]
        [Category("Layout")]
        [DefaultValue("0.00")]
        [Localizable(true)]
        public string ValueFormat
        {
            get { return _value_format; }
            set
            {
                // Stored as given and not checked against Decimals; both stay separate settings
                // here.
                _value_format = value;
                Invalidate();
            }
        }
        #endregion
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [Category("Property Changed")]
        public event EventHandler ValueChanged;
        /// <summary>
        /// Runs on each timer interval. Once the hold countdown is used up, it lowers the peak by
        /// Max/75 per tick. With Max 100 the step is about 1.333, so a peak of 100 falls to a value
        /// of 20 in about 60 ticks, roughly 1.5 s.
        /// </summary>
        private void animationTimer_Tick(object sender, EventArgs e)
        {
            // While the hold countdown is positive, each tick only decrements it and leaves the
            // peak alone.
            if (animationStepDelay > 0)
            {
                animationStepDelay--;
                return;
            }
            try
            {
                if (_max_value > Value)
                {
                    _max_value -= _max / 75;
                    // Stops the last step from overshooting: a peak of 20.5 with a step of 1.333
                    // would reach 19.17, so it is snapped to a value of 20.
                    if (_max_value < Value)
                    {
                        _max_value = Value;
                    }
                }
                else
                {
                    // When the peak is at or below Value, it is set to Value. With the marker
                    // disabled, Value never raises the peak, so this branch makes the peak follow
                    // the value on each tick.
                    _max_value = Value;
                }
                // Repaints on every tick that gets past the hold countdown, even when the peak did
                // not move.
                Invalidate();
            }
            catch (Exception)
            {
            }
        }
    }
}
