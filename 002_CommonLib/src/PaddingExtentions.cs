/*
 * Provides a padding type with double-precision edges that converts to and from the Windows Forms
 * Padding. A TypeConverter lets design-time tools show it as text, expand its four edges, rebuild
 * it from edited values and serialize it as a constructor call. The string form is the four values
 * in Left, Top, Right, Bottom order, joined by the culture's list separator.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CommonLib
{
    /// <summary>
    /// Class is used to describe Padding values with a Floating Point support
    /// </summary>
    [Serializable]
    public class PaddingF : ICloneable
    {
        /// <summary>
        /// Leaves all four edges at 0.
        /// </summary>
        public PaddingF() { }

        public PaddingF(double all) {
            Left = all;
            Top = all;
            Right = all;
            Bottom = all;
        }

        /// <summary>
        /// Copies the values of another PaddingF; Clone uses this, so the clone is independent of
        /// its source.
        /// </summary>
        public PaddingF(PaddingF p)
        {
            Left = p.Left;
            Top = p.Top;
            Right = p.Right;
            Bottom = p.Bottom;
        }

        /// <summary>
        /// The integer edges of a Windows Forms Padding widen to double without loss.
        /// </summary>
        public PaddingF(Padding p)
        {
            Left = p.Left;
            Top = p.Top;
            Right = p.Right;
            Bottom = p.Bottom;
        }


        public PaddingF(double left, double top, double right, double bottom) {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }

        /// <summary>
        /// Clones self
        /// </summary>
        /// <returns>cloned object</returns>
        public object Clone()
        {
            return new PaddingF(this);
        }

        /// <summary>
        /// Every edge is multiplied by f; 2 turns (1, 2, 3, 4) into (2, 4, 6, 8).
        /// </summary>
        public void Scale(double f)
        {
            double newleft = Left * f;
            Left = newleft;
            Top *= f;
            Right *= f;
            Bottom *= f;
        }

        /// <summary>
        /// Math.Round with no mode rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
        /// </summary>
        public Padding Round()
        {
            Padding rounded = new Padding();
            rounded.Left = (int)Math.Round(this.Left);
            rounded.Top = (int)Math.Round(this.Top);
            rounded.Right = (int)Math.Round(this.Right);
            rounded.Bottom = (int)Math.Round(this.Bottom);
            return rounded;
        }

        public double Left { get; set; }
        public double Top { get; set; }
        public double Right { get; set; }
        public double Bottom { get; set; }

    }

    public class PaddingFConverter : TypeConverter
    {
        /// <summary>
        /// Converts a PaddingF to a string; or string to PaddingF value.
        /// </summary>
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            // Reports no source type as convertible, string included; ConvertFrom below still
            // parses strings when called directly.
            return false;
        }

        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            // InstanceDescriptor support lets designer code serialization emit a constructor call.
            return destinationType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor) || base.CanConvertTo(context, destinationType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            if (value is string)
            {
                var s = ((string)value).Trim();

                // A blank string yields null rather than a PaddingF.
                if (s.Length == 0)
                    return null;
                if (culture == null)
                    culture = System.Globalization.CultureInfo.CurrentCulture;

                // Only the first character of the list separator splits the text, e.g. ',' in
                // en-US, so '1, 2.5, 3, 4' there gives four parts, each parsed by the double
                // converter with the same culture.
                char[] sep = { culture.TextInfo.ListSeparator[0] };
                string[] values = s.Split(sep);
                double[] intValues = new double[values.Length];
                TypeConverter intConverter = TypeDescriptor.GetConverter(typeof(double));

                for (var i = 0; i < intValues.Length; i++)
                {
                    // A part that is not a valid number makes the double converter throw, so no
                    // partial PaddingF is returned.
                    intValues[i] = (double)intConverter.ConvertFromString(context, culture, values[i]);
                }

                // Exactly four values are accepted; three or five throw.
                if (intValues.Length == 4)
                    return new PaddingF(intValues[0], intValues[1], intValues[2], intValues[3]);

                else
                    throw new ArgumentException("не корректная строка данных 'left, top, right, bottom'");
            }

            return base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture,
            object value, Type destinationType)
        {
            if (destinationType == null)
                throw new ArgumentNullException("destinationType");

            if (destinationType == typeof(string) && value is PaddingF)
            {
                PaddingF p = (PaddingF)value;

                if (culture == null)
                    culture = System.Globalization.CultureInfo.CurrentCulture;

                // Joins the values with the list separator and a space, giving e.g. '1, 2.5, 3, 4'
                // in en-US.
                string sep = culture.TextInfo.ListSeparator + " ";
                TypeConverter intConverter = TypeDescriptor.GetConverter(typeof(double));
                string[] args = new string[4];
                var i = 0;
                args[i++] = intConverter.ConvertToString(context, culture, p.Left);
                args[i++] = intConverter.ConvertToString(context, culture, p.Top);
                args[i++] = intConverter.ConvertToString(context, culture, p.Right);
                args[i++] = intConverter.ConvertToString(context, culture, p.Bottom);
                return string.Join(sep, args);
            }
            if (destinationType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor) && value is PaddingF)
            {
                PaddingF p = (PaddingF)value;

                // The four-double constructor is used, so serialized code builds the value as new
                // PaddingF(left, top, right, bottom) with the current values.
                System.Reflection.ConstructorInfo ctor = typeof(PaddingF).GetConstructor(new Type[] { typeof(double), typeof(double), typeof(double), typeof(double) });
                if (ctor != null)
                {
                    return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ctor, new object[] { p.Left, p.Top, p.Right, p.Bottom });
                }
            }
            // Other destinations and values that are not PaddingF fall back to the base converter.
            return base.ConvertTo(context, culture, value, destinationType);
        }

        public override object CreateInstance(ITypeDescriptorContext context, System.Collections.IDictionary propertyValues)
        {
            if (propertyValues == null)
            {
                ArgumentNullException e = new ArgumentNullException("propertyValues");
                throw e;
            }

            object left = propertyValues["Left"];
            object top = propertyValues["Top"];
            object right = propertyValues["Right"];
            object bottom = propertyValues["Bottom"];
            bool flag = false;

            // Each value must be a boxed double; a null or an int-typed value makes the whole call
            // throw.
            if ((left == null) || !(left is double))
                flag = true;
            if ((top == null) || !(top is double))
                flag = true;
            if ((right == null) || !(right is double))
                flag = true;
            if ((bottom == null) || !(bottom is double))
                flag = true;

            if (flag)
            {
                throw new ArgumentException("Invalid property value entry.");
            }

            return new PaddingF((double)left, (double)top, (double)right, (double)bottom);
        }

        public override bool GetCreateInstanceSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
        {
            // Sorting by the name array fixes the edge order shown when the value is expanded.
            return TypeDescriptor.GetProperties(typeof(PaddingF), attributes).Sort(new string[] { "Left", "Top", "Right", "Bottom" });
        }

        public override bool GetPropertiesSupported(ITypeDescriptorContext context)
        {
            // Together with CreateInstance support, this lets a property grid expand the four
            // edges and build a new PaddingF after one is edited.
            return true;
        }
    }
}
