using System;
using System.Drawing;
using System.Xml.Serialization;

namespace CommonLib
{
	// Use x = FontXmlConverter.ConvertToString(myfont) to convert a font to string
	// .. .use FontXmlConverter.ConvertToFont(x) to convert a string to font...

	#region FONT CONVERSIONS

	[Serializable]
	public class SerializableFont
	{
		public SerializableFont() { this.FontValue = null; }
		public SerializableFont( Font font ) { this.FontValue = font; }

		// this is where the actual font is stored
		// if you access the SerializeFontAttribute
		// you can get the font just as a string, that you
		// must call the converter to turn into an actual font.
		[XmlIgnore]
		public Font FontValue { get; set; }

		[XmlElement( "FontValue" )]
		public string SerializeFontAttribute
		{
			get
			{
				return FontXmlConverter.ConvertToString( this.FontValue );
			}
			set
			{
				this.FontValue = FontXmlConverter.ConvertToFont( value );
			}
		}

		public static implicit operator Font( SerializableFont serializeableFont )
		{
			if ( serializeableFont == null ) return null;
			return serializeableFont.FontValue;
		}

		public static implicit operator SerializableFont( Font font )
		{
			return new SerializableFont( font );
		}
	}

	// conversion handler to be used with load/save of fonts
	public static class FontXmlConverter
	{
		public static string ConvertToString( Font font )
		{
			try {
				if ( font != null ) {
					System.ComponentModel.TypeConverter converter = System.ComponentModel.TypeDescriptor.GetConverter( typeof( Font ) );
					return converter.ConvertToString( font );
				}
			} catch { }
			return null;
		}

		public static Font ConvertToFont( string fontString )
		{
			try {
				System.ComponentModel.TypeConverter converter = System.ComponentModel.TypeDescriptor.GetConverter( typeof( Font ) );
				return (Font)converter.ConvertFromString( fontString );


			} catch { }
			return null;
		}
	}

	#endregion
}
