/*
 * Holds one place's street address, coordinates, distance and regional fields as mutable
 * properties, each of which only reads and writes its own private field, with no validation or
 * conversion.
 */
namespace AlreLor.Web.API.Schema.Foursquare
{
    public class Location
    {
		private string _address;
		/// <summary>
		/// Latitude and longitude default to 0 when never set, so an unset pair cannot be told
		/// apart from a real point at 0,0.
		/// </summary>
		private double _lat;
		private double _lng;
		private int _distance;
		/// <summary>
		/// Unset string fields stay null rather than empty.
		/// </summary>
		private string _postalCode;
		private string _city;
		private string _state;
		private string _country;
		private string _crossStreet;
		
		public string address {
			get {
				return _address;
			}
			set {
				_address = value;
			}
		}
		public double lat {
			get {
				return _lat;
			}
			set {
				_lat = value;
			}
		}
		public double lng {
			get {
				return _lng;
			}
			set {
				_lng = value;
			}
		}
		public int distance {
			get {
				return _distance;
			}
			set {
				_distance = value;
			}
		}
		public string postalCode {
			get {
				return _postalCode;
			}
			set {
				_postalCode = value;
			}
		}
		public string city {
			get {
				return _city;
			}
			set {
				_city = value;
			}
		}
		public string state {
			get {
				return _state;
			}
			set {
				_state = value;
			}
		}
		public string country {
			get {
				return _country;
			}
			set {
				_country = value;
			}
		}
		public string crossStreet {
			get {
				return _crossStreet;
			}
			set {
				_crossStreet = value;
			}
		}
    }
}
