/*
 * Nest a Meta status and a ResponseVenuesCategories whose list holds the top-level Category
 * objects, each of which can hold its own subcategories; every level stays null until set.
 */
using System.Collections.Generic;

namespace AlreLor.Web.API.Schema.Foursquare
{
    public class RootObjectVenuesCategories
    {
		private Meta _meta;
		private ResponseVenuesCategories _response;
		
		public Meta meta {
			get {
				return _meta;
			}
			set {
				_meta = value;
			}
		}
		public ResponseVenuesCategories response {
			get {
				return _response;
			}
			set {
				_response = value;
			}
		}
    }

    public class ResponseVenuesCategories
    {
		private List<Category> _categories;
		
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
