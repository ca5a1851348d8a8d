/*
 * Lays text out along a guide path that is flattened to a polyline, with positions on it written
 * as segment index plus fraction, so 2.25 is a quarter of the way from point 2 to point 3.
 * GetPathText turns an indent into a starting position. AddCharacter then takes each glyph outline
 * from the base class, finds where its width ends with FindRightPosition, and maps the outline
 * onto the chord between those two points. Each call returns the next character's start; once a
 * call returns -1, every later character is skipped, so text that runs past the path end is
 * dropped. Closed paths store their points twice so text can wrap across the starting point.
 */
using System;
using System.Drawing.Drawing2D;
using System.Drawing;
using Syrivik.Drawing.Drawing2D;

namespace Syrivik.Drawing.Drawing2D
{
    public class CurvedText : GraphicsText
    {
        #region Fields

        /// <summary>
        /// The same object the constructor received, flattened in place; GuidePathPoints holds its
        /// vertices, stored twice for closed paths.
        /// </summary>
        protected internal GraphicsPath guidePath;
        /// <summary>
        /// Length of GuidePathPoints; valid positions lie in [0, GuidePathPointCount - 1).
        /// </summary>
        protected internal int GuidePathPointCount;
        /// <summary>
        /// Points describing the path
        /// </summary>
        protected internal PointF[] GuidePathPoints;
        /// <summary>
        /// Indicates if the GuidePath is closed e.g. circle
        /// </summary>
        protected internal bool pathIsClosed;
        /// <summary>
        /// Scaling of the characters
        /// </summary>
        protected internal float rotation = 1.0f;
        /// <summary>
        /// Text represented by the path
        /// </summary>
        protected internal string Text = "";
        #endregion

        #region Init

        private void DoInit(ref GraphicsPath GuidePath, bool closed)
        {
            guidePath = GuidePath;
            pathIsClosed = closed;
            // Flatten changes the caller's path object itself, since guidePath refers to it; all
            // later lookups use the resulting line-segment vertices.
            guidePath.Flatten();

            if (closed)
            {
                int count = guidePath.PointCount;

                // Two copies back to back: the segment from index count-1 to count is the closing
                // edge, and the second copy lets a line that starts near the end continue past the
                // start. With 4 points, GuidePathPointCount is 8.
                GuidePathPointCount = count * 2;
                GuidePathPoints = new PointF[GuidePathPointCount];
                for (int i = 0; i < count; i++)
                    GuidePathPoints[i] = guidePath.PathPoints[i];
                for (int i = 0; i < count; i++)
                    GuidePathPoints[count + i] = guidePath.PathPoints[i];

            }
            else
            {
                GuidePathPointCount = guidePath.PointCount;
                GuidePathPoints = guidePath.PathPoints;
            }
        }

        /// <summary>
        /// A path given to this constructor is treated as closed.
        /// </summary>
        public CurvedText(ref GraphicsPath GuidePath)
        {
            DoInit(ref GuidePath, true);
        }

        public CurvedText(ref GraphicsPath GuidePath, bool closed)
        {
            DoInit(ref GuidePath, closed);
        }

        ~CurvedText()
        {
        }
        #endregion

        // Properties:
        /// <summary>
        /// Set or get the scaling of characters
        /// </summary>
        public float Rotation
        {
            get
            {
                return (rotation);
            }
            set
            {
                rotation = value;
            }
        }

        // Methods:
        protected GraphicsPath GuidePathRef
        {
            get { return guidePath; }
            set
            {
                System.Runtime.Remoting.ObjRef oRef = value.CreateObjRef(
                    typeof(GraphicsPath));
                guidePath =
                    (GraphicsPath)oRef.GetRealObject(
                    new System.Runtime.Serialization.StreamingContext(
                    System.Runtime.Serialization.StreamingContextStates.
                    Other));
            }
        }
        /// <summary>
        /// Draw Text into Path->Called from DrawString
        /// </summary>
        internal int GetPathText(ref GraphicsPath path, string TextValue, TextPosition TPos)
        {
            // Starts with no indent, i.e. at the path's first point.
            return GetPathText(ref path, TextValue, 0.0F, TPos);
        }

        internal int GetPathText(ref GraphicsPath path, string TextValue, float Indent, TextPosition TPos)
        {
            float advance = 0F;
            path.FillMode = FillMode.Winding;
            // If the indent exceeds the path length this is -1, and no character is added.
            float pos = GetPathPosition(Indent);
            for (int i = 0; i < TextValue.Length; i++)
                pos = AddCharacter(TextValue[i], ref path, pos, TPos, ref advance);
            // Returns 1 regardless of how many characters fit; those that did not fit are dropped
            // without notice.
            return 1;
        }
        /// <summary>
        /// Save version for printing in background threads !
        /// </summary>
        public float GetPathText(ref GraphicsPath path, string TextValue, Font font, float pos, Syrivik.Drawing.Drawing2D.TextPosition TPos)
        {
            float advance = 0f;
            // Resets the base class m_Cache and sets m_hFont from the argument before laying out.
            m_Cache.Clear();
            m_hFont = font;
            path.FillMode = FillMode.Winding;
            for (int i = 0; i < TextValue.Length; i++)
                pos = AddCharacter(TextValue[i], ref path, pos, TPos, ref advance);
            // Returns the position after the last placed character, or -1 if the text ran off the
            // path, so a caller can continue a later string from here.
            return pos;
        }
        #region Calculations

        /// <summary>
        /// Returns the fraction u in [0,1] along A to B where the segment meets the circle of
        /// squared radius r2 around center, or -1. It solves |A + u(B-A)|^2 = r2 as a quadratic
        /// with coefficients vecDist2, Factor_B_to_A and distToA2 - r2. Example: center (0,0), r2
        /// 25, A (3,0), B (13,0) gives roots 0.2 and -0.8, so 0.2, the point (5,0).
        /// </summary>
        protected internal float LineSegmentCircle(PointF pntA, PointF pntB, PointF center, float r2)
        {
            pntA.X -= center.X;       // Shift the points to put the center
            pntA.Y -= center.Y;       // of the circle at (0,0)
            pntB.X -= center.X;
            pntB.Y -= center.Y;

            float distToA2 = pntA.X * pntA.X + pntA.Y * pntA.Y;
            float distToB2 = pntB.X * pntB.X + pntB.Y * pntB.Y;
            // Only a segment with one endpoint inside and one outside, or one exactly on the
            // circle, is solved further.
            if (distToA2 > r2 && distToB2 > r2)        // Both points are outside the circle
                return (-1.0f);
            if (distToA2 < r2 && distToB2 < r2)   // Both points are inside the circle
                return (-1.0f);

            PointF vecA_to_B = Inline.DifferanceInPoints(pntB, pntA);

            float vecDist2 = vecA_to_B.X * vecA_to_B.X +   // vec*vec  (dot product)
                             vecA_to_B.Y * vecA_to_B.Y;

            float Factor_B_to_A = 2.0f * (pntA.X * vecA_to_B.X +  // 2 * (pnt * vec)
                                          pntA.Y * vecA_to_B.Y);

            float tmpCalcVar = distToA2 - r2;

            float rootPortion = Factor_B_to_A * Factor_B_to_A -
                                4.0f * vecDist2 * tmpCalcVar;
            float posInLineSeg = -1.0f;
            if (rootPortion == 0.0f)
            {                     // Exactly one root. Line is tangential to circle.
                posInLineSeg = -Factor_B_to_A / (2.0f * vecDist2);
            }
            else if (rootPortion > 0.0f)
            {            // Two roots. Find them.
                float root = (float)Math.Sqrt(rootPortion);
                float u1 = (-Factor_B_to_A + root) / (2.0f * vecDist2);
                float u2 = (-Factor_B_to_A - root) / (2.0f * vecDist2);

                // u2 never exceeds u1 here, so the smaller valid root, the first crossing seen
                // from A, wins.
                if (u1 >= 0.0f && u1 <= 1.0f)
                {          // Root 1 is on the line segment 
                    if (u2 >= 0.0f && u2 < u1)
                        posInLineSeg = u2;
                    else
                        posInLineSeg = u1;
                }
                else if (u2 >= 0.0f && u2 <= 1.0f)
                    posInLineSeg = u2;
            }
            return (posInLineSeg);
        }
        #endregion

        /// <summary>
        /// Appends one transformed glyph outline and returns where the next character starts, or a
        /// negative value when the glyph has no width or no longer fits on the path.
        /// </summary>
        protected internal float AddCharacter(char c, ref GraphicsPath path, float position, TextPosition TPos, ref float advance)
        {
            PointF Offset = new PointF(0, 0);
            GraphicsPath charPath = new GraphicsPath();
            AddGlyph(c, ref Offset, ref charPath, TPos, 0.0F);

            // The advance width is the sum of both components AddGlyph wrote into Offset.
            float tmpWidth = Offset.X + Offset.Y;

            if (tmpWidth == 0.0f)
                return -1.0f;

            // The end lies at straight-line distance tmpWidth from the start, so the chord from
            // start to end has the glyph's width.
            float endPosition = FindRightPosition(position, tmpWidth);
            if (endPosition < 0)
                return endPosition;

            // Spaces advance the position but add no outline.
            if (c != ' ')
            {
                System.Drawing.PointF start = GetPathPoint(position);
                System.Drawing.PointF end = GetPathPoint(endPosition);
                System.Drawing.PointF newDir = Inline.DifferanceInPoints(end, start);

                // (a, b) is the chord divided by the width, a unit vector since the chord length
                // equals the width. With rotation 1 the matrix is a pure rotation onto the chord;
                // with rotation 0, c1 is 0 and d is 1, a shear. For a 45 degree chord, a and b are
                // about 0.707: rotation 1 turns the glyph 45 degrees, while rotation 0 keeps its
                // verticals at (0, 1) and raises its baseline along the chord.
                float a = newDir.X / tmpWidth;
                float b = newDir.Y / tmpWidth;
                float c1 = -rotation * b;
                float d = 1.0f + rotation * (a - 1.0f);

                // The translation puts the glyph's origin at the start point.
                Matrix newCorrectTransform = new Matrix(a, b, c1, d, start.X, start.Y);
                charPath.Transform(newCorrectTransform);

                path.AddPath(charPath, false);
            }
            return endPosition;
        }

        /// <summary>
        /// returns point described by GuidePath at position(length)
        /// </summary>
        protected internal PointF GetPathPoint(float position)
        {
            // Splits the position into a segment index and a fraction and interpolates: with
            // points (0,0) and (10,0) at indices 2 and 3, position 2.25 gives (2.5,0). Negative
            // positions and those at or past the last point yield (0,0).
            PointF PathPoint = new PointF(0, 0);
            if (position < 0)
                return PathPoint;

            int index = (int)Math.Floor(position);
            if (index < GuidePathPointCount - 1)
            {
                PointF[] guidePoints = GuidePathRef.PathData.Points;
                PathPoint = GuidePathPoints[index];  // Get a point on the segment
                // Get the line segment offset
                System.Drawing.PointF PathPoint_delta = Inline.DifferanceInPoints(GuidePathPoints[index + 1], GuidePathPoints[index]);
                // Find the offset based on the remaining position
                float offset = position - index;
                PathPoint.X += offset * PathPoint_delta.X;
                PathPoint.Y += offset * PathPoint_delta.Y;
            }
            return PathPoint;
        }
        /// <summary>
        /// returns position in path ( in 0..(guidepath.pointCount-1.0 )) at given distance from the start point ( 0.0 ) of the guidepath 
        /// </summary>
        protected internal float GetPathPosition(float indent)
        {
            // Get path points
            PointF[] guidePoints = GuidePathRef.PathData.Points;
            // Subtracts each segment length from indent until the remainder fits inside one. With
            // points (0,0), (10,0), (10,10), an indent of 15 leaves 5 on the second segment and
            // gives 1.5; an indent of 20 or more returns -1.
            for (int pos = 0; pos < GuidePathPointCount - 1; pos++)
            {
                PointF Distanc = Inline.DifferanceInPoints(GuidePathPoints[pos], GuidePathPoints[pos + 1]);
                float Diff = (float)Math.Sqrt((Distanc.X * Distanc.X) + (Distanc.Y * Distanc.Y));

                if (indent < Diff)
                    return (float)pos + indent / Diff; ;

                indent -= Diff;
            }
            return -1.0f;
        }
        /// <summary>
        /// return position ( 0.0 .. guidePath.pointCount - 1.0 ) at which radius length for center at position
        /// length is positioned on path
        /// </summary>
        protected internal float FindRightPosition(float posCenter, float radius)
        {
            // Finds the position at straight-line distance radius from the point at posCenter,
            // searching only forward; returns -1 if the start is invalid or no such point exists
            // before the end.
            if (posCenter < 0)
                return -1.0f;

            int index = (int)Math.Floor(posCenter);
            if (index >= GuidePathPointCount - 1)
                return -1.0f;

            PointF[] guidePoints = GuidePathRef.PathData.Points;
            PointF PathPoint = GetPathPoint(posCenter);
            float pow_radius = radius * radius;

            PointF Calc = Inline.DifferanceInPoints(PathPoint, GuidePathPoints[index + 1]);
            float pw1 = Calc.X * Calc.X + Calc.Y * Calc.Y;
            // If the next vertex is farther away than radius, the answer is on the same segment:
            // distToEnd + distToStart is its length, so the result is index + (distToStart +
            // radius) / length. Example: segment length 10, posCenter 0.2, radius 3 gives 1 - 5/10
            // = 0.5.
            if (pow_radius < pw1)
            {
                Calc = Inline.DifferanceInPoints(PathPoint, GuidePathPoints[index]);
                float Pw2 = Calc.X * Calc.X + Calc.Y * Calc.Y;
                float distToStart = (float)Math.Sqrt(Pw2);
                float distToEnd = (float)Math.Sqrt(pw1);
                return (index + 1.0f - ((distToEnd - radius) / (distToEnd + distToStart)));
            }

            // Otherwise find intercept with given radius
            for (int i = index + 1; i < GuidePathPointCount - 1; i++)
            {
                float result = LineSegmentCircle(GuidePathPoints[i], GuidePathPoints[i + 1], PathPoint, pow_radius);
                if (result >= 0.0f)
                    return (i + result);
            }
            return (-1.0f);

        }
    }
    /// <summary>
    /// Indicate if the written text should be on top, below or over the given path( and with correct mirroring for odd characters )
    /// </summary>
    public enum TextPosition
    {
        OnTop = 0,
        Over = 1,
        Below = 2,
        Normal = 3,
        Centered = 4
    }
}
