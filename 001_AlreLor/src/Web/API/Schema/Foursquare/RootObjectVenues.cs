/*
 * Nest a Meta status and a ResponseVenues whose list holds Venue objects; every level stays null
 * until something sets it.
 */
using System.Collections.Generic;

namespace AlreLor.Web.API.Schema.Foursquare
{
    public class RootObjectVenues
    {
		private Meta _meta;
		private ResponseVenues _response;
		
		public Meta meta {
			get {
				return _meta;
			}
			set {
				_meta = value;
			}
		}
		public ResponseVenues response {
			get {
				return _response;
			}
			set {
				_response = value;
			}
		}
    }

    public class ResponseVenues
    {
		private List<Venue> _venues;
		
		public List<Venue> venues {
			get {
				return _venues;
			}
			set {
				_venues = value;
			}
		}
    }
}
