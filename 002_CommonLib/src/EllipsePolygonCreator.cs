/*
 * Produces points on an origin-centred ellipse whose x and y semi-axes are the width and height
 * arguments. Parameter values for the first quadrant come from a recursive bisection that splits
 * each range until its chord's angle is within the given error of one of the bound angles carried
 * for its ends. Those values are mirrored into the second quadrant, then shifted by π for the
 * lower half, and each value is mapped to a point.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;

namespace CommonLib
{
	public static class EllipsePolygonCreator
	{
		public static IEnumerable<PointF> CreateEllipsePoints( double maxAngleErrorRadians, double width, double height )
		{
			return from a in CreateEllipseEquallySpacedAngles( maxAngleErrorRadians, width / height ) select EllipsePointAtAngle( a, width, height );
		}

		private static IEnumerable<double> CreateEllipseEquallySpacedAngles( double maxAngleErrorRadians,
		double yOverXAspectRatio )
		{
			var beginAngle = 0;
			double endAngle = Math.PI / 2;
			var maxXAxisAngle = Math.PI / 2;
			var minXAxisAngle = 0.0;

			var upperAngles = CreateEllipseAnglesSubset(
			beginAngle,
			endAngle,
			maxAngleErrorRadians,
			yOverXAspectRatio,
			maxXAxisAngle,
			minXAxisAngle ).ToArray();

			// Reflects the first-quadrant values about π/2 in reverse order so the sequence keeps
			// rising; upper values {π/4, π/2} give {π/2, 3π/4}.
			var mirroredAngles = new double[ upperAngles.Length ];
			for ( var i = 0; i < upperAngles.Length; i++ )
				mirroredAngles[ i ] = Math.PI - upperAngles[ upperAngles.Length - i - 1 ];


			var angles = upperAngles.Concat( mirroredAngles );

			return angles.Concat( angles.Select( i => i + Math.PI ) );
		}

		private static IEnumerable<double> CreateEllipseAnglesSubset(
		double thetaBegin,
		double thetaEnd,
		double desiredAngleError,
		double yOverXAspectRatio,
		double maxXAxisAngle,
		double minXAxisAngle )
		{
			var yValueAtBegin = Math.Sin( thetaEnd ) - Math.Sin( thetaBegin );
			var xValueAtBegin = Math.Cos( thetaBegin ) - Math.Cos( thetaEnd );

			var recursiveXAxisAngle = Math.Atan2(
			yValueAtBegin,
			xValueAtBegin * yOverXAspectRatio );

			// Stops splitting once the chord from thetaBegin to thetaEnd lies within
			// desiredAngleError of either bound; only thetaEnd is returned, so the range start is
			// never emitted and concatenated leaves stay ascending.
			if ( Math.Abs( recursiveXAxisAngle - maxXAxisAngle ) < desiredAngleError ||
			Math.Abs( recursiveXAxisAngle - minXAxisAngle ) < desiredAngleError )
				return new[] { thetaEnd };

			var currentTheta = ( thetaBegin + thetaEnd ) / 2;

			var currentXAxisAngle = GetXAxisAngle( currentTheta, yOverXAspectRatio );

			var anglesLower = CreateEllipseAnglesSubset(
			thetaBegin,
			currentTheta,
			desiredAngleError,
			yOverXAspectRatio,
			maxXAxisAngle,
			currentXAxisAngle );


			var anglesUpper = CreateEllipseAnglesSubset(
			currentTheta,
			thetaEnd,
			desiredAngleError,
			yOverXAspectRatio,
			currentXAxisAngle,
			minXAxisAngle );


			return anglesLower.Concat( anglesUpper );
		}

		/// <summary>
		/// At θ = π/4 with ratio 1 this gives atan(1) = π/4.
		/// </summary>
		private static double GetXAxisAngle( double theta,
			double yOverXAspectRatio )
		{
			return Math.Atan( 1.0 / ( Math.Tan( theta ) * yOverXAspectRatio ) );
		}

		private static PointF EllipsePointAtAngle( double angle,
			double width,
			double height )
		{
			var x = width * Math.Cos( angle );
			var y = height * Math.Sin( angle );
			return new PointF( (float)x, (float)y );
		}
	}
}
