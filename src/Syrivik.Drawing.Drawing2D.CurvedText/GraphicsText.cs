using System;
using System.Drawing;
using System.Drawing.Drawing2D;

//This namespace contains a class called GraphicsText
//That is just a little more than a standard Font class
namespace Syrivik.Drawing.Drawing2D{
	/// <summary>
	/// Summary description for GraphicsText.
	/// </summary>
	public class GraphicsText
	{
		
		//protected members, so that they will be visible
		//in the derived classes
		protected internal bool m_bFlipY;
		protected internal Font m_hFont;
		protected internal Glyph_Map m_Cache;
		private TextPosition m_CacheTPos;
		
		/// <summary>
		/// Constructs a new instance of the <see cref="Syrivik.Drawing.Drawing2D.GraphicsText"/> class.
		/// </summary>
		public GraphicsText()
		{
			m_Cache=new Glyph_Map();
		}

		/// <summary>
		/// Releases unmanaged resources and performs other cleanup operations before the
		/// <see cref="Syrivik.Drawing.Drawing2D.GraphicsText"/> object is reclaimed by garbage collection.
		/// </summary>
		~GraphicsText()
		{
		}

		/*======================================================================
		||	SetFont(Font logFont, bool bFlipY) - Sets the current Font for text 
		||			instance. 
		||
		||	Parameter Descriptors:
		||			logFont - A logical font that defines the type size for text drawn
		||					.
		||			bFlipY - if true, it makes sure that the Y direction of text is
		||				going down wards, irrespective of the transformation matrix
		||				of graphics.
		||	=====================================================================*/
		//mm m_bFlipY-member represents if the text is to be drawn on the graphics buffer normally or
		//if the text will have opposite y-direction than regular(drawDirection)
		internal void SetFont(Font logFont, bool bFlipY)
		{
			m_bFlipY = bFlipY;			
			m_Cache=new Glyph_Map();
			//mm font that is to be used
			m_hFont = logFont;
		}
		//mm ok: simpler version
		internal void SetFont(Font logFont)
		{
			// This overload always sets the flip flag to true.
			SetFont(logFont, true);
		}

		//mm This is the heart of the class
		//that default overload ignores the SizeOfSpace parameter
		internal int GetGraphicsText(ref GraphicsPath path, string str, PointF pntOrigin, SizeF SizeOfSpace,TextPosition TPos)
		{
			int iStatus=0;

			//mm sets FillMode.Winding
			path.FillMode=FillMode.Winding;

			// GetCellAscent returns font design units, so it is scaled to path units as in Glyph.
			float ly=m_hFont.FontFamily.GetCellAscent(m_hFont.Style) * (m_hFont.SizeInPoints * 100 / 72.0f / m_hFont.FontFamily.GetEmHeight(m_hFont.Style));
			// With flipped Y the origin moves down by the ascent, otherwise it moves up.
			if(m_bFlipY == true)
			{
				pntOrigin.Y+=ly;
			}
			else
			{
				pntOrigin.Y-=ly;
			}
			
			//mm no caching in screen: char last - there is only one character contained
			char last=str[0];

			//mm each character of the string is added in turn
			for (int i=0;i<str.Length;i++)
			{
				this.AddGlyph(str[i],ref pntOrigin, ref path, TPos,0f);
				iStatus = i;
			}
		
			// For a non-empty string the loop leaves iStatus at Length-1, so this returns -1. An
			// empty string never gets here, because str[0] above throws first.
			return iStatus-str.Length;
		}
		//mm overload converts the Point into PointF(Point.X,Point.Y)
		internal int GetGraphicsText(ref GraphicsPath path, string str, Point pntOrigin, SizeF SizeOfSpace,TextPosition TPos)
		{
			return GetGraphicsText(ref path, str, new PointF(pntOrigin.X,pntOrigin.Y), SizeOfSpace,TPos);
		}

		//mm add the next Glyph character
		//mm at this stage a very primitive work is done
		protected internal void AddGlyph(char c,ref PointF pntLocation, ref GraphicsPath pPath,TextPosition TPos, float baseline)
		{

			bool contains;//mm is a Boolean value if c is in array m_Cache both Keys and value pairs
			
			// The cache is keyed by the character alone. The font, flip flag, TPos and baseline
			// are baked in when a glyph is first built, so SetFont and a change of TPos start a
			// new cache.
			if(TPos != m_CacheTPos)
			{
				m_Cache=new Glyph_Map();
				m_CacheTPos=TPos;
			}
			contains=m_Cache.ContainsKey(c);

			if(contains == false)
			{
				//mm Glyph(flipDown, Font) is the next step
				//mm where all style and size information also is gathered
				//mm as well as the position of the character on the screen
				m_Cache.Add(c,new Glyph(c, m_bFlipY, m_hFont,TPos, baseline));
			}
			
			//mm only non-spaces get a path added; the position is advanced in any case
			if(c != ' ')
			{
				//mm m_pPath returns clone of the current graphics path with respect to position(reference of the current graphics)
				GraphicsPath tempPath = (GraphicsPath)((Glyph)m_Cache[c]).m_pPath.Clone();
				//mm matrix.translate moves the graphics path around on the screen
				//mm where the global origin is on the screen
				Matrix matrix = new Matrix();
				// Only the clone is translated, so the cached glyph stays at its own origin for
				// reuse.
				matrix.Translate(pntLocation.X, pntLocation.Y);
			
				//mm transform moves the graphics matrix of the tempPath with the transform method in the class Matrix
				tempPath.Transform(matrix);

				//mm add method to handle the commands from addString already done(graphics path)
				pPath.AddPath(tempPath, false);

				// AddPath has already copied the points, so the clone can be released here.
				tempPath.Dispose();
			}

			//mm ok: yPos depends on the next character
			pntLocation=Inline.AdditionOfPoints(pntLocation,((Glyph)m_Cache[c]).m_CellInc);

			return;
		}
		//mm end  void AddGlyph
		
	}//mm end class GraphicsText
	//mm class that contains all information needed to 
	//mm draw the picture of the character at the specific location
	internal class Glyph
	{
		public GraphicsPath		m_pPath;
		public PointF			m_CellInc;

		public Glyph(char c, bool bFlipy, Font m_Font, TextPosition TPos, float baseline)
		{
			//mm try and find out what SizeF this is: use it to find a size of the character
			float yPos=0;
			// Converts points to path units at 100 per inch, e.g. 12 pt * 100 / 72 = 16.67.
			float fSizeInItHeight = m_Font.SizeInPoints * 100 / 72.0f;

			//mm by default if the text is not over anything OR
			//mm printed in superscript/normal style
			if (TPos == TextPosition.Over)
			{
				// Raised text moves up by two thirds of the size, e.g. 16.67 gives yPos of about
				// -11.11.
				yPos= (-(fSizeInItHeight*2/3));
			}
			else if(TPos == TextPosition.Normal)
			{
				// Scales the ascent from design units to path units, e.g. ascent 1854 with em
				// height 2048 at size 16.67 gives about 15.09, so yPos is about -15.09.
				float temp=m_Font.FontFamily.GetCellAscent(m_Font.Style) * (fSizeInItHeight / m_Font.FontFamily.GetEmHeight(m_Font.Style));
				yPos = (-temp);
			}
			else if(baseline > 0)
			{
				// This branch runs only when TPos is neither Over nor Normal and baseline is
				// positive. Otherwise yPos stays 0.
				float temp=m_Font.FontFamily.GetCellAscent(m_Font.Style) * (fSizeInItHeight / m_Font.FontFamily.GetEmHeight(m_Font.Style));
				yPos = baseline-temp;
			}


			//mm for adding the char values(glyphs) in graphics path
			m_pPath = new GraphicsPath(FillMode.Winding);
			//mm ok
			if ( c != ' ')
			{
				//mm at this stage it finally translates the string(Character) into the graphics
				//mm m_pPath is the current path
				m_pPath.AddString(c.ToString(), m_Font.FontFamily, (int)m_Font.Style, fSizeInItHeight, new PointF(0, yPos), StringFormat.GenericTypographic);
			}
			else
			{
				//mm ok:
				//mm a space has no outline to measure
				//mm so "_" is used to get its size
				m_pPath.AddString("_", m_Font.FontFamily, (int)m_Font.Style, fSizeInItHeight, new PointF(0, yPos), StringFormat.GenericTypographic);
			}

			//mm get the dimensions of the visible graphics
			//mm result(example): {X=0,Y=-64,Width=284.1875,Height=81.3829346},
			SizeF boundingrect = m_pPath.GetBounds().Size;

			//mm ok: the actual graphics region should be smaller
			m_CellInc=new PointF(boundingrect.Width/1.5f, boundingrect.Height/1.5f);

			// The "_" outline only served to size the space, and the cached path is left empty.
			if (c == ' ')
				m_pPath = new GraphicsPath();
		
		}//mm end constructor Glyph

		/// <summary>
		/// Releases unmanaged resources and performs other cleanup operations before the
		/// <see cref="Syrivik.Drawing.Drawing2D.Glyph"/> object is reclaimed by garbage collection.
		/// </summary>
		~Glyph(){
		}

		public System.Drawing.Drawing2D.GraphicsPath Path
		{
			get
			{
				return m_pPath;
			}
		}//mm end getProperty get(GraphicsPath Path)
		
		public System.Drawing.PointF CellInc
		{
			get
			{
				return m_CellInc;
			}
		}//mm end property get(PointF CellInc)

	}//mm end class Glyph
}
