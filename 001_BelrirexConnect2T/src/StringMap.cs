/*
 * Mutable key/value pair of strings for map-shaped fields.
 */
namespace Belrirex.Connect2T
{
	public class StringMap
	{
		public string key;
		public string value;
	}
}
