/*
 * Wraps a Color for XML serialization as an HTML colour string plus an alpha byte, with implicit
 * conversions to and from Color; the default is black and an unparsable Web value also falls back
 * to black.
 */
using System;
using System.Drawing;
using System.Xml.Serialization;
using System.Xml;

namespace CommonLib
{
	[Serializable]
	public class SerializableColor
	{
		private System.Drawing.Color _color = Color.Black;

		public SerializableColor() { }
		public SerializableColor( Color c ) { _color = c; }

		public Color ToColor() { return _color; }
		public void FromColor( Color c ) { _color = c; }

		public static implicit operator Color( SerializableColor x )
		{
			return x.ToColor();
		}

		public static implicit operator SerializableColor( Color c )
		{
			return new SerializableColor( c );
		}

		// save via RGBA attributes instead of color
		// Serializing colors causes exceptions, so we do this
		[XmlAttribute]
		public string Web { get { return ColorTranslator.ToHtml( _color ); } set { try { if ( Alpha == 255 ) _color = ColorTranslator.FromHtml( value ); else _color = Color.FromArgb( Alpha, ColorTranslator.FromHtml( value ) ); } catch ( Exception ) { _color = Color.Black; } } }

		/// <summary>
		/// Keeps the RGB and swaps only alpha, so Web and Alpha can be read in either order; Web's
		/// setter reapplies the current alpha.
		/// </summary>
		[XmlAttribute]
		public byte Alpha { get { return _color.A; } set { if ( value != _color.A ) _color = Color.FromArgb( value, _color ); } }

		/// <summary>
		/// XmlSerializer calls this by naming convention, so Alpha is written only for translucent
		/// colours.
		/// </summary>
		public bool ShouldSerializeAlpha() { return Alpha < 255; }
	}
}
