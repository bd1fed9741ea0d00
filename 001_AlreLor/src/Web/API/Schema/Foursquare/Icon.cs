/*
 * Holds an icon as two strings, a prefix and a suffix, without checks.
 */
namespace AlreLor.Web.API.Schema.Foursquare
{
    public class Icon
    {
		private string _prefix;
		private string _suffix;
		
		public string prefix {
			get {
				return _prefix;
			}
			set {
				_prefix = value;
			}
		}
		public string suffix {
			get {
				return _suffix;
			}
			set {
				_suffix = value;
			}
		}
    }
}
