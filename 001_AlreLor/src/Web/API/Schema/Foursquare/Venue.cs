/*
 * Holds one venue: id, name and url strings, a Location, and a list of Category objects that may
 * hold subcategories of their own. Each property is a plain get and set with no checks and stays
 * null until set.
 */
using System.Collections.Generic;

namespace AlreLor.Web.API.Schema.Foursquare
{
    public class Venue
    {
		private string _id;
		private string _name;
		private string _url;
		private Location _location;
		private List<Category> _categories;
		
		public string id {
			get {
				return _id;
			}
			set {
				_id = value;
			}
		}
		public string name {
			get {
				return _name;
			}
			set {
				_name = value;
			}
		}
		public string url {
			get {
				return _url;
			}
			set {
				_url = value;
			}
		}
		public Location location {
			get {
				return _location;
			}
			set {
				_location = value;
			}
		}
		public List<Category> categories {
			get {
				return _categories;
			}
			set {
				_categories = value;
			}
		}
    }
}
