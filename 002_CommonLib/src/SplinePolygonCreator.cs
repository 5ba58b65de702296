/*
 * Turns control points into a smooth polyline by sampling a Catmull-Rom segment between each
 * neighbouring pair. Two entry points take an ArrayList of boxed Point values, defaulting to 20
 * samples per segment, and one takes List<PointF>; both builders use the same per-segment formula.
 */
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace CommonLib
{
	public static class SplinePolygonCreator
	{
		public static List<PointF> CreateSplinePoints( ArrayList pointArray, int granularity )
		{
			return _buildSplinePoints( pointArray, granularity );
		}

		public static List<PointF> CreateSplinePoints( ArrayList pointArray )
		{
			return _buildSplinePoints( pointArray, 20 );
		}

		public static List<PointF> CreateSplinePoints( List<PointF> pointArray, int granularity )
		{
			int nPointArraysizeM1 = pointArray.Count;
			// Fewer than two control points returns null; otherwise the result holds 1 +
			// (Count−1)·granularity points, e.g. 3 points at granularity 20 give 41.
			if ( nPointArraysizeM1 < 2 ) return null;
			List<PointF> Points = new List<PointF>();
			Points.Add( pointArray[0] );
			for ( int i = 0; i < pointArray.Count - 1; i++ ) {
				List<PointF> newPoints = new List<PointF>();
				// At the ends the missing neighbour is replaced by the endpoint itself, so the
				// curve starts and stops on the first and last control points.
				PointF p0 = i == 0 ? pointArray[i] : pointArray[i - 1];
				PointF p1 = pointArray[i];
				PointF p2 = pointArray[i + 1];
				PointF p3 = i == pointArray.Count - 2 ? pointArray[i + 1] : pointArray[i + 2];
				for ( int j = 1; j <= granularity; j++ ) {
					// h runs from 1/granularity to 1; at h = 1 the coefficients of p0, p1 and p3
					// cancel and the sample equals p2 exactly, so each segment ends on its control
					// point. With granularity 0 or less no samples are added.
					float h = j * ( (float)( 1.0f / granularity ) );
					float h_2 = h * h;
					float h_3 = h_2 * h;
					PointF petmp = new PointF();
					petmp.X = 0.5f * (
					2.0f * p1.X
					+ ( p2.X - p0.X ) * h
					+ ( 2.0f * p0.X - 5.0f * p1.X + 4.0f * p2.X - p3.X ) * h_2
					+ ( 3.0f * p1.X - p0.X - 3.0f * p2.X + p3.X ) * h_3
					);
					petmp.Y = 0.5f * (
					2.0f * p1.Y
					+ ( p2.Y - p0.Y ) * h
					+ ( 2.0f * p0.Y - 5.0f * p1.Y + 4.0f * p2.Y - p3.Y ) * h_2
					+ ( 3.0f * p1.Y - p0.Y - 3.0f * p2.Y + p3.Y ) * h_3
					);
					newPoints.Add( petmp );
				}
				Points.AddRange( newPoints );
			}
			return Points;
		}

		private static List<PointF> _buildSplinePoints( ArrayList pos, int granularity )
		{
			int nPointArraysizeM1 = pos.Count;
			if ( nPointArraysizeM1 < 2 ) return null;
			List<PointF> Points = new List<PointF>();
			// Each element is unboxed as Point before widening to PointF, so any other element
			// type throws InvalidCastException.
			Points.Add( (PointF)(Point)pos[0] );
			for ( int i = 0; i < pos.Count - 1; i++ ) {
				List<PointF> newPoints = new List<PointF>();
				PointF p0 = (PointF)( i == 0 ? (Point)pos[i] : (Point)pos[i - 1] );
				PointF p1 = (PointF)(Point)pos[i];
				PointF p2 = (PointF)(Point)pos[i + 1];
				PointF p3 = (PointF)( i == pos.Count - 2 ? (Point)pos[i + 1] : (Point)pos[i + 2] );
				for ( int j = 1; j <= granularity; j++ ) {
					float h = j * ( (float)( 1.0f / granularity ) );
					float h_2 = h * h;
					float h_3 = h_2 * h;
					PointF petmp = new PointF();
					petmp.X = 0.5f * (
					2.0f * p1.X
					+ ( p2.X - p0.X ) * h
					+ ( 2.0f * p0.X - 5.0f * p1.X + 4.0f * p2.X - p3.X ) * h_2
					+ ( 3.0f * p1.X - p0.X - 3.0f * p2.X + p3.X ) * h_3
					);
					petmp.Y = 0.5f * (
					2.0f * p1.Y
					+ ( p2.Y - p0.Y ) * h
					+ ( 2.0f * p0.Y - 5.0f * p1.Y + 4.0f * p2.Y - p3.Y ) * h_2
					+ ( 3.0f * p1.Y - p0.Y - 3.0f * p2.Y + p3.Y ) * h_3
					);
					newPoints.Add( petmp );
				}
				Points.AddRange( newPoints );
			}
			return Points;
		}
	}
}
