/*
 * Builds closed point lists approximating the ellipse inscribed in a RectangleF, centred on the
 * rectangle's middle with semi-axes of half its width and height. The public overloads reduce
 * their inputs to a rectangle and a point density, then hand off to one of two private builders
 * that walk the four quadrants through a shared point helper, or, in CreateEllipsePoints2, sample
 * the parametric angle directly. Points are appended quadrant by quadrant, so list order follows
 * the outline.
 */
using System;
using System.Drawing;
using System.Collections.Generic;

namespace CommonLib
{
	public static class EllipsePolygonCreator2
	{
		public static List<PointF> CreateEllipsePoints( PointF p_center, float w, float h )
		{
			// The point is treated as the centre, so half the size is subtracted to get the
			// rectangle's top-left corner.
			float center_x = p_center.X - w / 2.0f;
			float center_y = p_center.Y - h / 2.0f;
			return _buildEllipsePoints( new RectangleF( center_x, center_y, w, h ), 40, 20 );
		}

		public static List<PointF> CreateEllipsePoints( float x, float y, float w, float h )
		{
			return _buildEllipsePoints( new RectangleF( x, y, w, h ), 40, 20 );
		}

		public static List<PointF> CreateEllipsePoints( RectangleF r )
		{
			return _buildEllipsePoints( r, 40, 20 );
		}

		public static List<PointF> CreateEllipsePoints( RectangleF r, int granularity )
		{
			return _buildEllipsePoints( r, granularity );
		}

		public static List<PointF> CreateEllipsePoints( RectangleF r, int norm_granularity, int min_granularity )
		{
			return _buildEllipsePoints( r, norm_granularity, min_granularity );
		}
		static private List<PointF> _buildEllipsePoints( RectangleF r, int norm_granularity, int min_granularity )
		{
			List<PointF> ellipsepoints = new List<PointF>();
			double x = Convert.ToDouble( r.X + ( r.Width / 2.0 ) );
			double y = Convert.ToDouble( r.Y + ( r.Height / 2.0 ) );
			double a = Convert.ToDouble( r.Width / 2.0 );
			double b = Convert.ToDouble( r.Height / 2.0 );
			double c = Math.Sqrt( a * a + b * b );
			double circumference = 565;
			// Scales norm_granularity by c/565 and rounds, then raises it to min_granularity; a
			// 200x100 rectangle gives c ≈ 111.8 and 40/565·111.8 ≈ 7.9 → 8, lifted to 20, while
			// 800x600 gives c = 500 → 35.
			int granularity = (int)Math.Round( ( norm_granularity / circumference ) * c );
			if ( granularity < min_granularity ) granularity = min_granularity;
			// draw the first quarter of the ellipse
			for ( int i = 0; i < granularity; i++ ) {
				// i stops below granularity so e never reaches π/2, where the helper's tangent
				// would be undefined; the axis point (x+a, y) is added explicitly afterwards.
				double e = ( 90.0 * i / granularity ) * Math.PI / 180.0;
				_draw_x_to_y_ellipse( ref ellipsepoints, x, y, a, b, e, 1.0, 1.0 );
			}
			double p = x + a * Math.Cos( 0 * Math.PI / 180 );
			double q = y + b * Math.Sin( 0 * Math.PI / 180 );
			PointF pe = new PointF( (float)p, (float)q );
			ellipsepoints.Add( pe );
			// draw the second quarter of the ellipse
			for ( int i = granularity - 1; i >= 0; i-- ) {
				double e = ( 90.0 * i / granularity ) * Math.PI / 180.0;
				// Runs i downward with y mirrored, continuing from (x+a, y) to (x, y−b) so the
				// outline stays in order.
				_draw_x_to_y_ellipse( ref ellipsepoints, x, y, a, b, e, 1.0, -1.0 );
			}
			// draw the third quarter of the ellipse
			for ( int i = 0; i < granularity; i++ ) {
				double e = ( 90.0 * i / granularity ) * Math.PI / 180.0;
				_draw_x_to_y_ellipse( ref ellipsepoints, x, y, a, b, e, -1.0, -1.0 );
			}
			double r0 = x - a * Math.Cos( 0 * Math.PI / 180 );
			double s = y - b * Math.Sin( 0 * Math.PI / 180 );
			// Adds (x−a, y), the axis point the third quarter's loop never reaches.
			ellipsepoints.Add( new PointF( (float)r0, (float)s ) );
			// draw the forth quarter of the ellipse
			for ( int i = granularity - 1; i >= 0; i-- ) {
				double e = ( 90.0 * i / granularity ) * Math.PI / 180.0;
				_draw_x_to_y_ellipse( ref ellipsepoints, x, y, a, b, e, -1.0, 1.0 );
			}
			// Holds 4·granularity + 2 points; the fourth quarter ends at e = 0, which repeats the
			// first point (x, y+b) and closes the outline.
			return ellipsepoints;
		}

		private static void _draw_x_to_y_ellipse( ref List<PointF> ellipsepoints, double x, double y, double a, double b, double e, double x_sign, double y_sign )
		{
			// Converts e to the parametric angle t = π/2 − atan(tan(e)·a/b), so e = 0 lands on (x,
			// y ± b) and e toward π/2 approaches (x ± a, y); the signs pick the quadrant.
			double slopewo90 = 90 * Math.PI / 180.0 - Math.Atan( Math.Tan( e ) * a / b );
			double px = x + x_sign * a * Math.Cos( slopewo90 );
			double py = y + y_sign * b * Math.Sin( slopewo90 );
			ellipsepoints.Add( new PointF( (float)px, (float)py ) );
		}
		static private List<PointF> _buildEllipsePoints( RectangleF r, int granularity )
		{
			// Same quadrant walk as the scaled builder but uses granularity as given; with
			// granularity 0 the loops do nothing and only the two axis points are returned.
			List<PointF> ellipsepoints = new List<PointF>();
			double x = r.X + ( r.Width / 2.0 );
			double y = r.Y + ( r.Height / 2.0 );
			double a = r.Width / 2.0;
			double b = r.Height / 2.0;
			// draw the first quarter of the ellipse
			for ( int i = 0; i < granularity; i++ ) {
				double e = ( 90.0 * i / granularity ) * Math.PI / 180.0;
				_draw_x_to_y_ellipse( ref ellipsepoints, x, y, a, b, e, 1.0, 1.0 );
			}
			double p = x + a * Math.Cos( 0 * Math.PI / 180 );
			double q = y + b * Math.Sin( 0 * Math.PI / 180 );
			PointF pe = new PointF( (float)p, (float)q );
			ellipsepoints.Add( pe );
			// draw the second quarter of the ellipse
			for ( int i = granularity - 1; i >= 0; i-- ) {
				double e = ( 90.0 * i / granularity ) * Math.PI / 180.0;
				_draw_x_to_y_ellipse( ref ellipsepoints, x, y, a, b, e, 1.0, -1.0 );
			}
			// draw the third quarter of the ellipse
			for ( int i = 0; i < granularity; i++ ) {
				double e = ( 90.0 * i / granularity ) * Math.PI / 180.0;
				_draw_x_to_y_ellipse( ref ellipsepoints, x, y, a, b, e, -1.0, -1.0 );
			}
			double r0 = x - a * Math.Cos( 0 * Math.PI / 180 );
			double s = y - b * Math.Sin( 0 * Math.PI / 180 );
			ellipsepoints.Add( new PointF( (float)r0, (float)s ) );
			// draw the forth quarter of the ellipse
			for ( int i = granularity - 1; i >= 0; i-- ) {
				double e = ( 90.0 * i / granularity ) * Math.PI / 180.0;
				_draw_x_to_y_ellipse( ref ellipsepoints, x, y, a, b, e, -1.0, 1.0 );
			}
			return ellipsepoints;
		}
		/// <summary>
		/// Given a rectangle, this function calculates ellipses points of that rectangle.
		/// </summary>
		public static List<PointF> CreateEllipsePoints2( RectangleF r, int granularity )
		{
			// Steps the parametric angle evenly, 4·granularity points in total, starting just past
			// (x+a, y) at e = π/(2·granularity) and ending exactly on (x+a, y), so no point
			// repeats; granularity 0 yields an empty list.
			List<PointF> ellipsepoints = new List<PointF>();
			double x = r.X + ( r.Width / 2.0 );
			double y = r.Y + ( r.Height / 2.0 );
			double a = r.Width / 2.0;
			double b = r.Height / 2.0;

			// draw the first quarter of the ellipse
			for ( int i = 1; i <= granularity; i++ ) {
				// take fixed parametric intervals (rather than (x,y) intervals)
				double e = Math.PI / 2.0 * i / granularity;
				double px = x + a * Math.Cos( e );
				double py = y + b * Math.Sin( e );
				PointF pt = new PointF( (float)px, (float)py );
				ellipsepoints.Add( pt );
			}

			// draw the second quarter of the ellipse
			for ( int i = granularity - 1; i >= 0; i-- ) {
				double e = Math.PI / 2.0 * i / granularity;
				double px = x - a * Math.Cos( e );
				double py = y + b * Math.Sin( e );
				PointF pt = new PointF( (float)px, (float)py );
				ellipsepoints.Add( pt );
			}

			// draw the third quarter of the ellipse
			for ( int i = 1; i <= granularity; i++ ) {
				double e = Math.PI / 2.0 * i / granularity;
				double px = x - a * Math.Cos( e );
				double py = y - b * Math.Sin( e );
				PointF pt = new PointF( (float)px, (float)py );
				ellipsepoints.Add( pt );
			}

			// draw the forth quarter of the ellipse
			for ( int i = granularity - 1; i >= 0; i-- ) {
				double e = Math.PI / 2.0 * i / granularity;
				double px = x + a * Math.Cos( e );
				double py = y - b * Math.Sin( e );
				PointF pt = new PointF( (float)px, (float)py );
				ellipsepoints.Add( pt );
			}

			return ellipsepoints;
		}
	}
}
