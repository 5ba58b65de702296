/*
 * Collects static helpers for a Windows Forms program: rounded-rectangle and rounded-corner
 * geometry for GDI+, a registry probe for installed .NET Framework versions, byte-array rotation,
 * and UI-thread marshalling for control updates. It also holds UTF-8, hex and Base64 conversion,
 * fixed-order packing of uint and float, and circle and line-intersection math. The drawing
 * extensions build a GraphicsPath with RoundedRect and dispose it after use, while RoundedCorner
 * relies on GetTheta, Distance and MoveTowards to place a fillet arc. Inside Utils, the nested
 * Convert and BitConverter classes hide the System types of the same names.
 */
using System;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Text;
using System.Windows.Forms;
using System.Reflection;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using Microsoft.Win32;

namespace CommonLib
{
    #region Helper classes

    /// <summary>
    /// The class is static, so its first three methods act as extension methods on Graphics in any
    /// file that imports CommonLib.
    /// </summary>
    public static class Utils
    {
        #region Extensions

        /// <summary>
        /// Fill a rounded rectangle.
        /// </summary>
        /// <param name="graphics"></param>
        /// <param name="brush"></param>
        /// <param name="bounds"></param>
        /// <param name="cornerRadius"></param>
        public static void FillRoundedRectangle(this Graphics graphics, Brush brush, Rectangle bounds, double cornerRadius)
        {
            if (graphics == null) throw new ArgumentNullException("graphics");
            if (brush == null) throw new ArgumentNullException("pen");

            // Rectangle converts implicitly to RectangleF and the radius is a double, so this
            // reaches the double overload of RoundedRect. The using block disposes the temporary
            // path once it has been filled.
            using (var path = RoundedRect(bounds, cornerRadius))
            {
                graphics.FillPath(brush, path);
            }
        }

        /// <summary>
        /// Draw a outline of rounded rectangle with integer coordinates.
        /// </summary>
        /// <param name="graphics"></param>
        /// <param name="pen"></param>
        /// <param name="bounds"></param>
        /// <param name="cornerRadius"></param>
        public static void DrawRoundedRectangle(this Graphics graphics, Pen pen, Rectangle bounds, double cornerRadius)
        {
            if (graphics == null) throw new ArgumentNullException("graphics");
            if (pen == null) throw new ArgumentNullException("pen");

            // Builds the same path as the fill, but only strokes its outline with the pen.
            using (var path = RoundedRect(bounds, cornerRadius))
            {
                graphics.DrawPath(pen, path);
            }
        }

        /// <summary>
        /// Draw a outline of rounded rectangle with float coordinates.
        /// </summary>
        /// <param name="graphics"></param>
        /// <param name="pen"></param>
        /// <param name="bounds"></param>
        /// <param name="cornerRadius"></param>
        public static void DrawRoundedRectangle(this Graphics graphics, Pen pen, RectangleF bounds, double cornerRadius)
        {
            if (graphics == null) throw new ArgumentNullException("graphics");
            if (pen == null) throw new ArgumentNullException("pen");

            // This overload passes the RectangleF straight through, so fractional positions are
            // kept.
            using (var path = RoundedRect(bounds, cornerRadius))
            {
                graphics.DrawPath(pen, path);
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Builds a closed rounded-rectangle outline by placing a square of side 2 × radius in each
        /// corner in turn and adding a 90-degree arc from it; GraphicsPath joins consecutive arcs
        /// with straight edges. Example: bounds (0, 0, 100, 50) with radius 10 put the arc squares
        /// at (0, 0), (80, 0), (80, 30) and (0, 30). The caller owns the returned path and must
        /// dispose it.
        /// </summary>
        public static GraphicsPath RoundedRect(RectangleF bounds, double radius)
        {
            double diameter = radius * 2;
            SizeF size = new SizeF((float)diameter, (float)diameter);
            // The arc square starts at the top-left corner, and only its X and Y move for the
            // later corners, so its size stays 2 × radius.
            RectangleF arc = new RectangleF(bounds.Location, size);
            GraphicsPath path = new GraphicsPath();

            // A zero radius returns the bounds as a plain rectangle with no arcs.
            if (radius == 0)
            {
                path.AddRectangle(bounds);
                return path;
            }

            // top left arc  
            path.AddArc(arc, 180, 90);

            // top right arc  
            arc.X = bounds.Right - (float)diameter;
            // GDI+ angles are in degrees, measured clockwise from the positive x-axis with y
            // pointing down, so 270 to 360 traces the top-right corner.
            path.AddArc(arc, 270, 90);

            // bottom right arc  
            arc.Y = bounds.Bottom - (float)diameter;
            path.AddArc(arc, 0, 90);

            // bottom left arc 
            arc.X = bounds.Left;
            path.AddArc(arc, 90, 90);

            // Closing the figure adds the last left edge, from the end of the bottom-left arc back
            // to the start of the top-left arc.
            path.CloseFigure();
            return path;
        }

        /// <summary>
        /// Integer-radius variant with the same steps. The diameter is an int, so the arc squares
        /// have whole-number sizes while the bounds stay floating-point.
        /// </summary>
        public static GraphicsPath RoundedRect(RectangleF bounds, int radius)
        {
            int diameter = radius * 2;
            Size size = new Size(diameter, diameter);
            RectangleF arc = new RectangleF(bounds.Location, size);
            GraphicsPath path = new GraphicsPath();

            if (radius == 0)
            {
                path.AddRectangle(bounds);
                return path;
            }

            // top left arc  
            path.AddArc(arc, 180, 90);

            // top right arc  
            arc.X = bounds.Right - diameter;
            path.AddArc(arc, 270, 90);

            // bottom right arc  
            arc.Y = bounds.Bottom - diameter;
            path.AddArc(arc, 0, 90);

            // bottom left arc 
            arc.X = bounds.Left;
            path.AddArc(arc, 90, 90);

            path.CloseFigure();
            return path;
        }

        /// <summary>
        /// Length of the vector (x1, y1), used by RoundedCorner for edge lengths and the center
        /// offset.
        /// </summary>
        static double Distance(double x1, double y1)
        {
            return (double)Math.Sqrt(x1 * x1 + y1 * y1);
        }

        /// <summary>
        /// Returns start minus the fraction dist_start / dist_total of (delta_x, delta_y).
        /// RoundedCorner passes delta as corner minus target, so the result lies dist_start along
        /// the way from start toward the target. Example: start (10, 0), delta (10, 0), dist_start
        /// 4 and dist_total 10 give ratio 0.4 and the point (6, 0). A dist_total of zero gives an
        /// infinite or NaN ratio.
        /// </summary>
        static PointF MoveTowards(PointF start, double dist_start, double dist_total, double delta_x, double delta_y)
        {
            // Find the distance ratio.
            double ratio = dist_start / dist_total;

            // Find the new point.
            double new_x = start.X - delta_x * ratio;
            double new_y = start.Y - delta_y * ratio;
            return new PointF((float)new_x, (float)new_y);
        }

        /// <summary>
        /// Determine whether the triangle P1, AngularPoint, P2 is clock wise or not.
        /// </summary>
        /// <param name="angularPoint"></param>
        /// <param name="p1"></param>
        /// <param name="p2"></param>
        /// <returns></returns>
        public static bool IsClockWise(PointF angularPoint, PointF p1, PointF p2)
        {
            // Get the angle of P1.
            double dx1 = angularPoint.X - p1.X;
            double dy1 = angularPoint.Y - p1.Y;
            // theta1 is the heading of the incoming edge p1 → angularPoint, and theta2 below is
            // the heading of the outgoing edge angularPoint → p2, both in radians from Math.Atan2.
            double theta1 = Math.Atan2(dy1, dx1);

            // Get the angle of P2.
            double dx2 = p2.X - angularPoint.X;
            double dy2 = p2.Y - angularPoint.Y;
            double theta2 = Math.Atan2(dy2, dx2);

            // Find th difference.
            if (theta1 < 0) theta1 += (double)(2 * Math.PI);
            if (theta2 < 0) theta2 += (double)(2 * Math.PI);
            double theta = theta2 - theta1;
            // Both headings are moved into [0, 2π) and so is their difference, so the turn is
            // always measured the same way round. Example: p1 (0, 0), angularPoint (1, 0) and p2
            // (1, 1) give headings 0 and π/2, a 90-degree turn, and false. With p2 (1, -1) the
            // turn is 270 degrees and the result is true.
            if (theta < 0) theta = (double)(2 * Math.PI) + theta;

            // Find the angle in degrees.
            double degrees = theta / (double)(Math.PI) * 180;

            // See if we're turning more than 180 degrees.
            bool clock_wise = true;
            // A turn of exactly 180 degrees counts as not clockwise.
            if (degrees <= 180) clock_wise = false;
            return clock_wise;
        }

        /// <summary>
        /// Computes the same turn as IsClockWise, with a as the corner, b as the previous point and
        /// c as the next. It also returns the turn in radians and reports whether the corner is
        /// sharp enough to round. It returns false when the turn lies from 165 to 195 degrees
        /// inclusive, and RoundedCorner then fits no arc.
        /// </summary>
        private static bool GetTheta(PointF a, PointF b, PointF c, out bool clock_wise, out double theta)
        {
            // Get the angle of P1.
            double dx1 = a.X - b.X;
            double dy1 = a.Y - b.Y;
            double theta1 = Math.Atan2(dy1, dx1);

            // Get the angle of P2.
            double dx2 = c.X - a.X;
            double dy2 = c.Y - a.Y;
            double theta2 = Math.Atan2(dy2, dx2);

            // Find th difference.
            if (theta1 < 0) theta1 += (double)(2 * Math.PI);
            if (theta2 < 0) theta2 += (double)(2 * Math.PI);
            theta = theta2 - theta1;
            if (theta < 0) theta = (double)(2 * Math.PI) + theta;

            // Find the angle in degrees.
            double degrees = theta / (double)(Math.PI) * 180;

            // See if we're turning more than 180 degrees.
            clock_wise = true;
            if (degrees <= 180) clock_wise = false;

            // See if we're nearly tangent.
            double tangent_limit = 15;
            // Example: a turn of 90 or 270 degrees returns true, and a turn of 170 degrees returns
            // false.
            if (degrees < 180 - tangent_limit) return true;
            if (degrees > 180 + tangent_limit) return true;

            // It's nearly tangent, not a real corner.
            return false;
        }

        /// <summary>
        /// Fits a fillet arc into the corner at angularPoint between the edges to p1 and p2. It
        /// checks the turn with GetTheta and takes the shorter edge length as the tangent distance
        /// from the corner. It derives the radius from the half-angle, places the center on the
        /// angle bisector, and reports start and sweep angles in radians, with the sweep in [0, π].
        /// On success p1 and p2 become the tangent points and p_mid is the midpoint of the arc; on
        /// false the outputs keep their zero defaults and p1 and p2 are unchanged.
        /// </summary>
        public static bool RoundedCorner(PointF angularPoint,
            ref PointF p1, ref PointF p2,
            out PointF arc_center,
            out PointF p_mid, out float arc_radius,
            out bool clockwise, out double start_angle,
            out double sweep_angle,
            Graphics g)
        {
            // Every out parameter gets a value before the early return, as C# requires.
            arc_center = new PointF(0, 0);
            p_mid = new PointF(0, 0);
            arc_radius = (float)0;
            clockwise = false;
            start_angle = 0;
            sweep_angle = 0;

            // Find the turn direction and theta.
            double theta;
            if (!GetTheta(angularPoint, p1, p2, out clockwise, out theta))
                return false;

            // Find the start angle and sweep angle for the arc.
            double a = angularPoint.X - p1.X;
            double b = angularPoint.Y - p1.Y;
            double c = angularPoint.X - p2.X;
            double d = angularPoint.Y - p2.Y;
            // (a, b) and (c, d) point from p1 and from p2 toward the corner, and dist1 and dist2
            // are the two edge lengths.
            double dist1 = Distance(a, b);
            double dist2 = Distance(c, d);

            // arc_angle = (theta1 - theta2) / 2
            double arc_angle = (Math.Atan2(b, a) - Math.Atan2(d, c)) / 2.0;
            double theta1 = Math.Atan2(b, a);
            double theta2 = Math.Atan2(d, c);
            if (theta1 < 0) theta1 += 2d * Math.PI;
            if (theta2 < 0) theta2 += 2d * Math.PI;
            // This is half the difference of the two edge headings, wrapped into [0, 2π); its
            // tangent turns the tangent distance into the radius.
            arc_angle = (theta2 - theta1) / 2.0;
            if (arc_angle < 0) arc_angle = 2d * Math.PI + arc_angle;

            double x = Math.Abs(Math.Tan(arc_angle));
            // The tangent distance is the shorter edge length, so both tangent points stay on
            // their edges and the shorter edge is used up entirely.
            double max_dist = Math.Min(dist1, dist2);
            // Worked example: corner (0, 0), p1 (10, 0) and p2 (0, 20) give headings π and 3π/2,
            // half-angle π/4, tan 1, tangent distance 10 and radius 10. The tangent points are
            // then (10, 0) and (0, 10).
            arc_radius = (float)(max_dist * x);

            PointF new_p1 = MoveTowards(angularPoint, max_dist, dist1, a, b);
            PointF new_p2 = MoveTowards(angularPoint, max_dist, dist2, c, d);

            // Find the shifted point D.
            double dx = (double)(angularPoint.X * 2 - new_p1.X - new_p2.X);
            // Adding the two vectors from the tangent points to the corner gives a direction along
            // the angle bisector; in the example it is (-10, -10).
            double dy = (double)(angularPoint.Y * 2 - new_p1.Y - new_p2.Y);
            double dist3 = Distance(dx, dy);
            // The distance from corner to center is the hypotenuse of tangent distance and radius.
            // Moving that far against the bisector vector puts the center at (10, 10) in the
            // example, 10 away from both edges.
            double max_dist2 = Distance(max_dist, arc_radius);
            arc_center = MoveTowards(angularPoint, max_dist2, dist3, dx, dy);
            // These are the angles of the tangent points as seen from the center, moved into [0,
            // 2π); in the example, 3π/2 for new_p1 and π for new_p2.
            start_angle = Math.Atan2((double)(new_p1.Y - arc_center.Y), (double)(new_p1.X - arc_center.X));
            double stop_angle = Math.Atan2((double)(new_p2.Y - arc_center.Y), (double)(new_p2.X - arc_center.X));

            if (start_angle < 0) start_angle += 2d * Math.PI;
            if (stop_angle < 0) stop_angle += 2d * Math.PI;

            sweep_angle = stop_angle - start_angle;

            // Overwrites the caller's points with the tangent points, so the straight edges can be
            // drawn up to the arc.
            p1 = new_p1;
            p2 = new_p2;

            // Swapping the ends makes the sweep positive: the example gives -π/2, so start becomes
            // π and sweep π/2.
            if (sweep_angle < 0)
            {
                double tmp = start_angle;
                start_angle = stop_angle;
                stop_angle = tmp;
                sweep_angle = -sweep_angle;
            }
            // A sweep over π would go the long way round, so the ends are swapped again and the
            // complement is used.
            if (sweep_angle > Math.PI)
            {
                double tmp = start_angle;
                start_angle = stop_angle;
                stop_angle = tmp;
                sweep_angle = 2 * Math.PI - sweep_angle;
            }

            // p_mid lies on the arc at the middle angle. In the example, start π plus half of π/2
            // gives 5π/4, so p_mid is about (2.93, 2.93).
            float new_x = (float)(arc_center.X + arc_radius * Math.Cos(start_angle + sweep_angle / 2));
            float new_y = (float)(arc_center.Y + arc_radius * Math.Sin(start_angle + sweep_angle / 2));
            p_mid = new PointF(new_x, new_y);
            return true;
        }

        #endregion

        #region
        /// <summary>
        /// Reports whether a .NET Framework version is installed by reading HKEY_LOCAL_MACHINE. For
        /// major version 4 or above, it looks only in the 1033 subkey of the v4.0 setup key and
        /// handles only two versions: 4.0, by the Client or Full Install flag being 1, and 4.5, by
        /// a Release value being present, full profile only. Any other version of 4 or above
        /// returns false. Below 4 it scans the subkeys of the .NETFramework key instead and ignores
        /// client.
        /// </summary>
        public static bool IsDotNetInstalled(int majorVersion, int minorVersion, bool client)
        {
            string key;
            string[] install_types;
            object install_path;
            bool is_install;
            int catg_maj = 0;
            int catg_min = 0;

            if (majorVersion >= 4)
            {
                key = @"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4.0";
                RegistryKey setup_key = Registry.LocalMachine.OpenSubKey(key);
                // A missing v4.0 key means no 4.x install, so the method returns false.
                if (setup_key == null) return false;
                install_types = setup_key.GetSubKeyNames();
                foreach (var s in install_types)
                {
                    if (s == "1033")
                    {
                        string[] install_flags = Registry.LocalMachine.OpenSubKey(key + @"\" + s).GetSubKeyNames();

                        foreach (var s_str in install_flags)
                        {
                            // For 4.0 the loop keeps going until it finds the Client or Full
                            // subkey that matches the client flag. The 4.5 branch and the branch
                            // for other versions return on the first subkey.
                            if (majorVersion == 4 && minorVersion == 0)
                            {
                                if (client && s_str == "Client")
                                {
                                    // The Install value is cast to int, and only the value 1
                                    // counts as installed.
                                    return (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\" + key + @"\" + s + @"\" + s_str, "Install", null) == 1 ? true : false;
                                }
                                else if (!client && s_str == "Full")
                                {
                                    return (int)Registry.GetValue(@"HKEY_LOCAL_MACHINE\" + key + @"\" + s + @"\" + s_str, "Install", null) == 1 ? true : false;
                                }

                            }
                            else if (majorVersion == 4 && minorVersion == 5)
                            {
                                if (client)
                                {
                                    return false;
                                }
                                else
                                {
                                    // Only the presence of a Release value is checked; its number
                                    // is not compared.
                                    is_install = Registry.GetValue(@"HKEY_LOCAL_MACHINE\" + key + @"\" + s, "Release", null) == null ? false : true;
                                    return is_install;
                                }
                            }
                            else
                            {
                                return false;
                            }
                        }
                    }
                }

                return false;
            }


            key = @"SOFTWARE\Microsoft\\.NETFramework";
            install_types = Registry.LocalMachine.OpenSubKey(key).GetSubKeyNames();
            foreach (var s in install_types)
            {
                catg_maj = 0;
                catg_min = 0;

                // Only subkey names containing "policy" get a version parsed. The code turns 'v'
                // characters into spaces, splits the name on '.', and parses the first two pieces
                // as major and minor. Any other name keeps 0.0.
                if (s.Contains("policy"))
                {
                    string[] splits = s.Replace('v', ' ').Split(new char[] { '.' }, StringSplitOptions.RemoveEmptyEntries);

                    if (splits.Length >= 1)
                    {
                        int key_maj_ver = 0;
                        if (int.TryParse(splits[0], out key_maj_ver))
                        {
                            catg_maj = key_maj_ver;
                        }
                    }
                    if (splits.Length >= 2)
                    {
                        int key_min_ver = 0;
                        if (int.TryParse(splits[1], out key_min_ver))
                        {
                            catg_min = key_min_ver;
                        }
                    }
                }

                // 只允许大版本小版本都大于参数提供的，或者大版本相同小版本大于等于的
                if (!(catg_maj > majorVersion || (catg_maj == majorVersion && catg_min >= minorVersion)))
                {
                    // Candidates below the requested version are skipped: a higher major always
                    // qualifies, and an equal major needs a minor at least as high. Example: a
                    // request for 2.0 accepts 2.0 and 3.5 but skips 1.1.
                    continue;
                }

                // The first qualifying subkey that has an Install value decides the result, with 1
                // meaning installed. Qualifying subkeys without that value are passed over.
                install_path = Registry.GetValue(@"HKEY_LOCAL_MACHINE\" + key + @"\" + s, "Install", null);
                if (install_path != null)

                    return (int)install_path == 1 ? true : false;
                else
                    continue;
            }

            return false;
        }

        //将src数据向左循环移动shift(0~3)个字节后存入dst中
        public static void RotateLeft(byte[] src, ref byte[] dst, uint shift)
        {
            // Writes a new array into dst and leaves src unchanged. The rotation is by shift
            // modulo the length, so any shift value works. Example: {1, 2, 3, 4} with shift 1
            // gives {2, 3, 4, 1}, and shift 5 gives the same. An empty src makes the modulo throw
            // DivideByZeroException.
            byte[] tmpData = new byte[src.Length];
            dst = tmpData;
            int cnt = (int)shift % src.Length;

            // The bytes from cnt onward move to the front, then the first cnt bytes fill the tail.
            Buffer.BlockCopy(src, cnt, dst, 0, src.Length - cnt);
            Buffer.BlockCopy(src, 0, dst, src.Length - cnt, cnt);
        }

        //将src数据向右循环移动shift(0~3)个字节后存入dst中
        public static void RotateRight(byte[] src, ref byte[] dst, uint shift)
        {
            byte[] tempData = new byte[src.Length];
            dst = tempData;
            // A right rotation by shift is done as a left rotation by length minus shift. Example:
            // {1, 2, 3, 4} with shift 1 gives cnt 3 and {4, 1, 2, 3}. Shift 0 gives cnt 4, an
            // empty first copy and an unchanged result.
            int cnt = src.Length - (int)shift % src.Length;

            Buffer.BlockCopy(src, cnt, dst, 0, src.Length - cnt);
            Buffer.BlockCopy(src, 0, dst, src.Length - cnt, cnt);
        }

        // The code for this delegate must be implemented for safe thread invoking of TextBox Text property change
        public delegate void SetControlPropertyThreadSafeDelegate(Control control, string propertyName, object propertyValue);
        /// <summary>
        /// Sets a property by name on a control from any thread. Off the UI thread it calls itself
        /// again through Control.Invoke, which blocks until the UI thread has run it. On the UI
        /// thread it looks up the property by its name string at run time and sets it through
        /// reflection.
        /// </summary>
        public static void SetControlPropertyThreadSafe(Control control, string propertyName, object propertyValue)
        {
            if (control.InvokeRequired)
            {
                control.Invoke(new SetControlPropertyThreadSafeDelegate(SetControlPropertyThreadSafe), new object[] { control, propertyName, propertyValue });
            }
            else
            {
                control.GetType().InvokeMember(propertyName, BindingFlags.SetProperty, null, control, new object[] { propertyValue });
            }
        }

        // The code for this delegate must be implemented for safe thread invoking of TextBox AppendText method
        public delegate void AppendTextThreadSafeDelegate(TextBox textBox, string text);
        /// <summary>
        /// Appends text on the UI thread, marshalling itself through Invoke in the same way. The
        /// return after Invoke keeps the caret and scroll steps off the calling thread, because the
        /// marshalled call performs them.
        /// </summary>
        public static void AppendTextThreadSafe(TextBox textBox, string text)
        {
            if (textBox.InvokeRequired)
            {
                textBox.Invoke(new AppendTextThreadSafeDelegate(AppendTextThreadSafe), new object[] { textBox, text });
                return;
            }
            else
            {
                textBox.AppendText(text);
                // Putting the caret at the end with zero selection length and then scrolling to it
                // keeps the newest text in view.
                textBox.SelectionStart = textBox.TextLength - 1;
            }
            textBox.SelectionLength = 0;
            textBox.ScrollToCaret();
        }

        #endregion

        #region 将字符串、数组、结构体之间转换
        /// <summary>
        /// This class is nested in Utils and hides System.Convert there, which is why its Base64
        /// methods name System.Convert in full. All of its string conversions use UTF-8.
        /// </summary>
        public class Convert
        {
            /// <summary>
            /// 将字符串转换为数组
            /// </summary>
            /// <param name="str">需要转换的字符串</param>
            /// <returns>转换后的字节数组</returns>
            public static byte[] GetBytes(string str)
            {
                return System.Text.Encoding.UTF8.GetBytes(str);
            }

            /// <summary>
            /// 将字节数组转换为字符串
            /// </summary>
            /// <param name="bytes">需要转换的字节数组</param>
            /// <returns>转换后的字符串</returns>
            public static string GetString(byte[] bytes)
            {
                return System.Text.Encoding.UTF8.GetString(bytes);
            }

            /// <summary>
            /// 将字节数组转换成十六进制的字符串，比如用来转换计算机的物理地址
            /// </summary>
            /// <param name="ba">需要转换的字节数组</param>
            /// <returns>转换后的字符串</returns>
            public static string ByteArrayToHexString(byte[] ba)
            {
                // Writes two lowercase hex digits per byte with no separators; for example, {0x0A,
                // 0xFF} becomes "0aff".
                StringBuilder hex = new StringBuilder(ba.Length * 2);
                foreach (byte b in ba)
                    hex.AppendFormat("{0:x2}", b);

                return hex.ToString();
            }

            /// <summary>
            /// 将字符串进行Base64编码
            /// </summary>
            /// <param name="plainText">字符串</param>
            /// <returns>字符串</returns>
            public static string Base64Encode(string plainText)
            {
                var plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText);
                return System.Convert.ToBase64String(plainTextBytes);
            }

            /// <summary>
            /// 将字符串进行Base64解码
            /// </summary>
            /// <param name="base64EncodedData">Base64字符串</param>
            /// <returns>字符串</returns>
            public static string Base64Decode(string base64EncodedData)
            {
                // Input that is not valid Base64 makes FromBase64String throw FormatException.
                var base64EncodedBytes = System.Convert.FromBase64String(base64EncodedData);
                return System.Text.Encoding.UTF8.GetString(base64EncodedBytes);
            }
        }
        #endregion

        #region BitConverter

        /// <summary>
        /// These conversions use a fixed byte order instead of the host's, as System.BitConverter
        /// would. The overloads without ByteOrder are always little-endian, and the ByteOrder
        /// overloads follow the order given. The unsafe members need the assembly to be compiled
        /// with unsafe code allowed.
        /// </summary>
        public static class BitConverter
        {
            /// <summary>
            /// Byte order (byte endian).
            /// </summary>
            public enum ByteOrder
            {
                LittleEndian,
                BigEndian
            }

            /// <summary>
            /// Least significant byte first: 0x12345678 becomes {0x78, 0x56, 0x34, 0x12}.
            /// </summary>
            public static byte[] GetBytes(uint value)
            {
                return new byte []
                {
                    (byte)((value >> 0) & 0xFF),
                    (byte)((value >> 8) & 0xFF),
                    (byte)((value >> 16) & 0xFF),
                    (byte)((value >> 24) & 0xFF)
                };
            }

            public static byte[] GetBytes(uint value, ByteOrder order)
            {
                byte[] bytes = new byte[]
                {
                    (byte)((value >> 0) & 0xFF),
                    (byte)((value >> 8) & 0xFF),
                    (byte)((value >> 16) & 0xFF),
                    (byte)((value >> 24) & 0xFF)
                };

                // BigEndian reverses the little-endian array, which gives {0x12, 0x34, 0x56, 0x78}
                // for the same value.
                if (order == ByteOrder.BigEndian)
                {
                    System.Array.Reverse(bytes);
                }

                return bytes;
            }

            public static unsafe byte[] GetBytes(float value)
            {
                // Reads the float's IEEE 754 bit pattern as a uint with no numeric conversion;
                // 1.0f is 0x3F800000 and yields {0x00, 0x00, 0x80, 0x3F}.
                uint tmp_value = *((uint*)&value);
                return GetBytes(tmp_value);
            }


            public static byte[] GetBytes(float value, ByteOrder order)
            {
                byte[] bytes = GetBytes(value);

                if (order == ByteOrder.BigEndian)
                {
                    System.Array.Reverse(bytes);
                }

                return bytes;
            }

            /// <summary>
            /// Assembles four bytes from index as little-endian; the array needs at least index + 4
            /// bytes, or an IndexOutOfRangeException is thrown.
            /// </summary>
            public static uint ToUInt32(byte[] value, int index)
            {
                return
                    value[index + 0] |
                    (uint)value[index + 1] << 8 |
                    (uint)value[index + 2] << 16 |
                    (uint)value[index + 3] << 24;
            }

            public static uint ToUInt32(byte[] value, int index, ByteOrder order)
            {
                if (order == ByteOrder.BigEndian)
                {
                    // The four bytes are copied in reverse into a new array that is read from 0,
                    // so the caller's array is not modified.
                    value = new byte[] { value[index + 3], value[index + 2], value[index + 1], value[index + 0] };
                    index = 0;
                }

                return
                    value[index + 0] |
                    (uint)value[index + 1] << 8 |
                    (uint)value[index + 2] << 16 |
                    (uint)value[index + 3] << 24;
            }

            public static unsafe float ToSingle(byte[] value, int index)
            {
                // Rebuilds the bit pattern and reinterprets it as a float, the inverse of
                // GetBytes(float).
                uint tmp_value = ToUInt32(value, index);
                return *((float*)&tmp_value);
            }

            public static float ToSingle(byte[] value, int index, ByteOrder order)
            {
                if (order == ByteOrder.BigEndian)
                {
                    value = new byte[] { value[index + 3], value[index + 2], value[index + 1], value[index + 0] };
                    index = 0;
                }

                return ToSingle(value, index);
            }

            /// <summary>
            /// Получить флаг порядка байтов в числе, если true - число хранится в формате LittleEndian
            /// </summary>
            public static unsafe bool IsLittleEndian
            {
                get
                {
                    // Reads the lowest-addressed byte of the int 1, which holds 1 only on a
                    // little-endian host.
                    int tmp_value = 0x01;
                    byte* ptmp_value = (byte*)(&tmp_value);
                    return (*ptmp_value == 0x01);
                }
            }
        }

        #endregion

        #region Circle

        public static class Circle
        {
            // Find the circle through the three points.
            public static bool FindCircle(PointF pt1, PointF pt2, PointF pt3,
                out PointF center, out float radius)
            {
                // The center is where the perpendicular bisectors of pt1–pt2 and pt2–pt3 meet,
                // since that point is equally far from all three. Each bisector is passed as its
                // midpoint plus that midpoint shifted by the edge vector turned 90 degrees, (-dy,
                // dx).
                double x1 = (double)pt1.X;
                double y1 = (double)pt1.Y;
                double x2 = (double)pt2.X;
                double y2 = (double)pt2.Y;
                double x3 = (double)pt3.X;
                double y3 = (double)pt3.Y;

                // Get the perpendicular bisector of (x1, y1) and (x2, y2).
                double x12 = (x1 + x2) / 2;
                double y12 = (y1 + y2) / 2;
                double dx12 = x2 - x1;
                double dy12 = y2 - y1;

                // Get the perpendicular bisector of (x2, y2) and (x3, y3).
                double x23 = (x2 + x3) / 2;
                double y23 = (y2 + y3) / 2;
                double dx23 = x3 - x2;
                double dy23 = y3 - y2;

                // Intersect the lines.
                bool lines_intersect, segments_intersect;
                double cx, cy, close_x1, close_y1, close_x2, close_y2;
                FindIntersection(x12, y12, x12 - dy12, y12 + dx12,
                    x23, y23, x23 - dy23, y23 + dx23,
                    out lines_intersect, out segments_intersect,
                    out cx, out cy, out close_x1, out close_y1, out close_x2, out close_y2);
                // Collinear points give parallel bisectors, reported as false with center (0, 0)
                // and radius 0. Example: (0, 0), (2, 0) and (0, 2) give the bisectors x = 1 and y
                // = x, center (1, 1) and radius √2 ≈ 1.414.
                if (!lines_intersect)
                {
                    // The three points make a straight line.
                    center = new PointF(0, 0);
                    radius = 0;
                    return false;
                }
                else
                {
                    // The value (cx, cy) is the center of the circle.
                    center = new PointF((float)cx, (float)cy);

                    // The radius of the circle is the distance to the center.
                    double dx = center.X - pt1.X;
                    double dy = center.Y - pt1.Y;
                    radius = (float)Math.Sqrt(dx * dx + dy * dy);
                    return true;
                }
            }

            // Find the intersection between two lines.
            public static void FindIntersection(PointF p1, PointF p2, PointF p3, PointF p4,
                out bool lines_intersect, out bool segments_intersect,
                out PointF intersection,
                out PointF close_p1, out PointF close_p2)
            {
                // Get the segments' parameters.
                float dx12 = p2.X - p1.X;
                float dy12 = p2.Y - p1.Y;
                float dx34 = p4.X - p3.X;
                float dy34 = p4.Y - p3.Y;

                // Solve for t1 and t2
                float denominator = (dy12 * dx34 - dx12 * dy34);

                // Treats the lines as p1 + t1·(p2 − p1) and p3 + t2·(p4 − p3). The denominator is
                // the cross product of the two directions; it is zero for parallel lines, which
                // makes t1 infinite, and the check below catches that. Example: p1 (0, 0), p2 (2,
                // 0), p3 (1, -1) and p4 (1, 1) give denominator -4, t1 = 0.5, t2 = 0.5 and
                // intersection (1, 0).
                float t1 =
                    ((p1.X - p3.X) * dy34 + (p3.Y - p1.Y) * dx34)
                        / denominator;
                if (float.IsInfinity(t1))
                {
                    // The lines are parallel (or close enough to it).
                    lines_intersect = false;
                    segments_intersect = false;
                    intersection = new PointF(float.NaN, float.NaN);
                    close_p1 = new PointF(float.NaN, float.NaN);
                    close_p2 = new PointF(float.NaN, float.NaN);
                    return;
                }
                // From here on, the lines meet at a single point even when the segments do not.
                lines_intersect = true;

                float t2 =
                    ((p3.X - p1.X) * dy12 + (p1.Y - p3.Y) * dx12)
                        / -denominator;

                // Find the point of intersection.
                intersection = new PointF(p1.X + dx12 * t1, p1.Y + dy12 * t1);

                // The segments intersect if t1 and t2 are between 0 and 1.
                segments_intersect =
                    ((t1 >= 0) && (t1 <= 1) &&
                     (t2 >= 0) && (t2 <= 1));

                // Find the closest points on the segments.
                if (t1 < 0)
                {
                    t1 = 0;
                }
                else if (t1 > 1)
                {
                    t1 = 1;
                }

                if (t2 < 0)
                {
                    t2 = 0;
                }
                else if (t2 > 1)
                {
                    t2 = 1;
                }

                // Each parameter is clamped to [0, 1] on its own, so each close point is either an
                // endpoint or the crossing point on its segment. When the segments cross, both
                // close points equal the intersection.
                close_p1 = new PointF(p1.X + dx12 * t1, p1.Y + dy12 * t1);
                close_p2 = new PointF(p3.X + dx34 * t2, p3.Y + dy34 * t2);
            }


            // Find the intersection between two lines.
            public static void FindIntersection(
                double p1_x, double p1_y, double p2_x, double p2_y,
                double p3_x, double p3_y, double p4_x, double p4_y,
                out bool lines_intersect, out bool segments_intersect,
                out double intersection_x, out double intersection_y,
                out double close_p1_x, out double close_p1_y,
                out double close_p2_x, out double close_p2_y)
            {
                // Get the segments' parameters.
                double dx12 = p2_x - p1_x;
                // Double-precision twin of the PointF overload, with the same formulas,
                // parallel-line test and clamping; FindCircle uses it so intermediate results are
                // not rounded to float.
                double dy12 = p2_y - p1_y;
                double dx34 = p4_x - p3_x;
                double dy34 = p4_y - p3_y;

                // Solve for t1 and t2
                double denominator = (dy12 * dx34 - dx12 * dy34);

                double t1 =
                    ((p1_x - p3_x) * dy34 + (p3_y - p1_y) * dx34)
                        / denominator;
                if (double.IsInfinity(t1))
                {
                    // The lines are parallel (or close enough to it).
                    lines_intersect = false;
                    segments_intersect = false;
                    intersection_x = double.NaN;
                    intersection_y = double.NaN;
                    close_p1_x = double.NaN;
                    close_p1_y = double.NaN;
                    close_p2_x = double.NaN;
                    close_p2_y = double.NaN;
                    return;
                }
                lines_intersect = true;

                double t2 =
                    ((p3_x - p1_x) * dy12 + (p1_y - p3_y) * dx12)
                        / -denominator;

                // Find the point of intersection.
                intersection_x = p1_x + dx12 * t1;
                intersection_y = p1_y + dy12 * t1;

                // The segments intersect if t1 and t2 are between 0 and 1.
                segments_intersect =
                    ((t1 >= 0) && (t1 <= 1) &&
                     (t2 >= 0) && (t2 <= 1));

                // Find the closest points on the segments.
                if (t1 < 0)
                {
                    t1 = 0;
                }
                else if (t1 > 1)
                {
                    t1 = 1;
                }

                if (t2 < 0)
                {
                    t2 = 0;
                }
                else if (t2 > 1)
                {
                    t2 = 1;
                }

                // Example: for the segments (0, 0)–(2, 0) and (3, -1)–(3, 1), t1 is 1.5, so the
                // segments miss. Clamping then gives the close points (2, 0) and (3, 0).
                close_p1_x = p1_x + dx12 * t1;
                close_p1_y = p1_y + dy12 * t1;
                close_p2_x = p3_x + dx34 * t2;
                close_p2_y = p3_y + dy34 * t2;
            }
        }
        #endregion
    }
    #endregion
}
