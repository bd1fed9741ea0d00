/*
 * Nest a Meta status and a ResponseTips whose list holds Tip objects; every level stays null until
 * something sets it.
 */
using System.Collections.Generic;

namespace AlreLor.Web.API.Schema.Foursquare
{
    public class RootObjectTips
    {
		private Meta _meta;
		private ResponseTips _response;
		
		public Meta meta {
			get {
				return _meta;
			}
			set {
				_meta = value;
			}
		}
		public ResponseTips response {
			get {
				return _response;
			}
			set {
				_response = value;
			}
		}
    }

    public class ResponseTips
    {
		private List<Tip> _tips;
		
		public List<Tip> tips {
			get {
				return _tips;
			}
			set {
				_tips = value;
			}
		}
    }
}
