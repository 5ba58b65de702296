using System;
using System.Linq;
using System.Text;
using System.Security.Cryptography;

/*****
 * Flashing keys are harder to crack, but they have the variability in the code
 * that they become harder to issue. The base code by default stays active for 
 * 60 minutes.
 */
namespace CommonLib
{
	public class FlashingKey
	{
		int BaseCode;
		int RandomIndex;
		DateTime StartTime = DateTime.Now;
		bool FirstTime = true;
		RandomNumberGenerator rand = RandomNumberGenerator.Create();
		int UnlockCodeLength = 5;

		public FlashingKey()
		{
			string md5full = get_md5( "4b9808f1b352f915826a91699d4f4600" );
			RandomIndex = NextRandom( 0, md5full.Length - UnlockCodeLength - 1 );
		}

		// If we're within 60 minutes we send the same code, otherwise we send a new one.
		public string GetBaseCode()
		{
			if ( FirstTime ) {
				StartTime = DateTime.Now;
				BaseCode = NextRandom( 0, 1500000 );
				FirstTime = false;
			} else {
				TimeSpan ts = DateTime.Now.Subtract( StartTime );
				if ( ts.TotalMinutes > 60 )
				{
					StartTime = DateTime.Now;
					BaseCode = NextRandom( 0, 1500000 );
				}
			}
			string md5full = get_md5( BaseCode.ToString() );
			return md5full.Substring( RandomIndex, UnlockCodeLength );
		}

		private int NextRandom( int minValue, int maxValue )
		{
			if ( maxValue <= minValue ) return minValue;
			byte[] buffer = new byte[4];
			rand.GetBytes( buffer );
			uint range = (uint)( maxValue - minValue );
			return minValue + (int)( BitConverter.ToUInt32( buffer, 0 ) % range );
		}

		private static byte[] ObtainASCIIBytes( string str )
		{
			return System.Text.Encoding.ASCII.GetBytes( str );
		}

		public bool CheckUnlockCode( string unlock_code )
		{
			unlock_code = unlock_code.Trim();


			int BytesInStringKey = unlock_code.Length; // read string


			int REAL_KEY_SZE = UnlockCodeLength; // new key should be 5 characters in size.
			if ( BytesInStringKey != REAL_KEY_SZE ) return false;

			// GET BASE KEY for Pin Code
			string md5b = get_md5( BaseCode.ToString() );
			string skey = md5b.Substring( RandomIndex, UnlockCodeLength );


			byte[] ct_key = ObtainASCIIBytes( "STATIC_KEY_PLACEHOLDER" );
			byte[] k = ObtainASCIIBytes( skey );
			byte[] s = ObtainASCIIBytes( unlock_code );


			int indexi = 0, indexj = 0;


			int at = (int)( k[0] % ct_key.Length );
			for ( int i = 0; i < REAL_KEY_SZE; i++ ) {
				byte q = ct_key[( at + i ) % ct_key.Length];
				byte h = (byte)( ( k[indexj++] ^ q ) & 0x0F );
				if ( h <= 9 ) h += 48;
				else h += 55;
				if ( h != s[indexi++] ) return false;
			}
			return true;
		}

		public void Reset()
		{
			FirstTime = true;
		}

		private string get_md5( string ascii_string )
		{
			MD5 md5Hash = MD5.Create();
			// Convert the input string to a byte array and compute the hash.
			byte[] data = System.Text.Encoding.ASCII.GetBytes( ascii_string );
			// Create a new Stringbuilder to collect the bytes
			// and create a string.
			byte[] hashdata = md5Hash.ComputeHash( data );
			// Loop through each byte of the hashed data 
			// and format each one as a hexadecimal string.
			// Return the hexadecimal string.
			StringBuilder builder = new StringBuilder();
			for ( int i = 0; i < hashdata.Length; i++ )
				builder.Append( hashdata[i].ToString( "x2" ) );
			return builder.ToString();
		}
	}
}
