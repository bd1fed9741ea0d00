/*
 * Holds a response status: an integer code that is 0 until set, and error type and detail strings
 * that stay null until set.
 */
namespace AlreLor.Web.API.Schema.Foursquare
{
    public class Meta
    {
		private int _code;
		private string _errorType;
		private string _errorDetail;
		
		public int code {
			get {
				return _code;
			}
			set {
				_code = value;
			}
		}
		public string errorType {
			get {
				return _errorType;
			}
			set {
				_errorType = value;
			}
		}
		public string errorDetail {
			get {
				return _errorDetail;
			}
			set {
				_errorDetail = value;
			}
		}
    }
}
