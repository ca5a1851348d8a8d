/*
 * Static helpers for component-wise subtraction and addition of PointF values;
 * DifferanceInPoints(a, b) returns a minus b, used as a direction vector.
 */
using System.Drawing.Drawing2D;
using System.Drawing;

namespace Syrivik.Drawing.Drawing2D
{
	public class Inline
	{
		public static PointF DifferanceInPoints( PointF pntA, PointF pntB )
		{
			return ( new PointF( 
				pntA.X - pntB.X,
				pntA.Y - pntB.Y ) );
		}

		public static PointF AdditionOfPoints( PointF pntA, PointF pntB )
		{
			return ( new PointF(
				pntA.X + pntB.X,
				pntA.Y + pntB.Y ) );
		}
	}
}
