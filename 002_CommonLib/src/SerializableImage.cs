using System;
using System.Drawing;
using System.Xml.Serialization;

namespace CommonLib
{
	[Serializable]
	public class SerializableBitmap
	{
		public SerializableBitmap() { this.BitmapValue = null; }
		public SerializableBitmap( Bitmap bmp ) { this.BitmapValue = bmp; }

		// this is where the actual bitmap is stored
		// if you access the Serializeable()BitmapAttribute
		// you can get the bitmap just as a data blob, that you
		// must call the unpacker to turn into an actual bitmap.
		[XmlIgnore]
		public Bitmap BitmapValue
		{ get; set; }

		[XmlElement( "BitmapValue" )]
		public byte[] SerializeBitmapAttribute
		{
			get
			{
				return BitmapXmlConverter.ConvertToBytes( this.BitmapValue );
			}
			set
			{
				this.BitmapValue = BitmapXmlConverter.ConvertToBitmap( value );
			}
		}

		public static implicit operator Bitmap( SerializableBitmap serializeableBitmap )
		{
			if ( serializeableBitmap == null ) return null;
			return serializeableBitmap.BitmapValue;
		}

		public static implicit operator SerializableBitmap( Bitmap bmp )
		{
			return new SerializableBitmap( bmp );
		}
	}

	// conversion handler to be used with load/save of images
	public static class BitmapXmlConverter
	{
		public static byte[] ConvertToBytes( Bitmap bmp )
		{
			try {
				if ( bmp != null ) {
					using ( System.IO.MemoryStream mem = new System.IO.MemoryStream() ) {
						bmp.Save( mem, System.Drawing.Imaging.ImageFormat.Bmp );
						return mem.ToArray();
					}
				} else
					return null;
			} catch { }
			return null;
		}

		public static Bitmap ConvertToBitmap( byte[] b )
		{
			try {
				using ( System.IO.MemoryStream mem = new System.IO.MemoryStream( b ) ) {
					using ( Bitmap tmp = new Bitmap( mem ) ) {
						return new Bitmap( tmp );
					}
				}
			} catch { }
			return null;
		}
	}
}
