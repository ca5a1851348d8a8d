/*
 * Hashtable of glyphs keyed by character, with a typed internal Add.
 */
using System.Collections;

namespace Syrivik.Drawing.Drawing2D
{
	public class Glyph_Map : Hashtable 
	{
		/// <summary>
		/// Like Hashtable.Add, this throws on a duplicate character.
		/// </summary>
		internal void Add( char key, Glyph value )
		{
			base.Add( key, value );
		}
    }
}
