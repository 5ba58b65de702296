using System.Drawing;
using System;

namespace CommonLib
{
    public static class BezierSpline
    {
        public static void GetCurveControlPoints(Point[] knots, out Point[] firstControlPoints, out Point[] secondControlPoints)
        {
            if (knots == null)
                throw new ArgumentNullException("knots");
            int n = knots.Length - 1;//'knots' is an array of knot values
            if (n < 1)
                throw new ArgumentException("At least two knot values must be given (in the 'knots' array).", "knots");
            if (n == 1)
            { //Special case: Bezier curve should be a straight line.

                firstControlPoints = new Point[1];

                // 3P1 = 2P0 + P3
                firstControlPoints[0].X = (2 * knots[0].X + knots[1].X) / 3;
                firstControlPoints[0].Y = (2 * knots[0].Y + knots[1].Y) / 3;

                // P2 = 2P1 – P0
                secondControlPoints = new Point[1];
                secondControlPoints[0].X = 2 * firstControlPoints[0].X - knots[0].X;
                secondControlPoints[0].Y = 2 * firstControlPoints[0].Y - knots[0].Y;
                return;
            }

            double[] vector = new double[n];//Right hand side vector.

            // Set right hand side X values.
            for (int i = 1; i < n - 1; ++i)
                vector[i] = 4 * knots[i].X + 2 * knots[i + 1].X;
            vector[0] = knots[0].X + 2 * knots[1].X;
            vector[n - 1] = (8 * knots[n - 1].X + knots[n].X) / 2.0;
            // Get first control points X-values.

            double[] xs = _GetFirstControlPoints(vector);

            // Set right hand side Y values.

            for (int i = 1; i < n - 1; ++i)

                vector[i] = 4 * knots[i].Y + 2 * knots[i + 1].Y;

            vector[0] = knots[0].Y + 2 * knots[1].Y;

            vector[n - 1] = (8 * knots[n - 1].Y + knots[n].Y) / 2.0;

            // Get first control points Y-values.

            double[] ys = _GetFirstControlPoints(vector);

            //Compute output control points

            firstControlPoints = new Point[n];
            secondControlPoints = new Point[n];

            for (int i = 0; i < n; ++i)
            {
                firstControlPoints[i] = new Point((int)xs[i], (int)ys[i]);
                if (i < n - 1)
                {
                    secondControlPoints[i] = new Point((int)(2 * knots[i + 1].X - xs[i + 1]), (int)(2 * knots[i + 1].Y - ys[i + 1]));
                }
                else
                {
                    secondControlPoints[i] = new Point((int)((knots[n].X + xs[n - 1]) / 2.0), (int)((knots[n].Y + ys[n - 1]) / 2.0));
                }
            }
        }

        /// <summary>
        /// Solves a tridiagonal system for one of coordinates (x or y) of first Bezier control points.
        /// </summary>
        /// <param name="rhs">Right hand side vector.</param>
        /// <returns>Solution vector.</returns>
        private static double[] _GetFirstControlPoints(double[] rhs)
        {
            int n = rhs.Length;
            double[] x = new double[n];// Solution vector.
            double[] tmp = new double[n];// Temp workspace.

            double b = 2.0;
            x[0] = rhs[0] / b;
            for (int i = 1; i < n; i++) // Decomposition and forward substitution.
            {
                tmp[i] = 1 / b;
                b = (i < n - 1 ? 4.0 : 3.5) - tmp[i];
                x[i] = (rhs[i] - x[i - 1]) / b;
            }
            for (int i = 1; i < n; i++)
                x[n - i - 1] -= tmp[n - i] * x[n - i];  // Backsubstitution.

            return x;
        }
    }
}
