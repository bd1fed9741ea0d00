/*
 * Holds a category: id and name strings, an Icon, and a list of child categories of the same type,
 * so categories can nest to any depth.
 */
using System.Collections.Generic;

namespace AlreLor.Web.API.Schema.Foursquare
{
    public class Category
    {
		private string _id;
		private string _name;
		private Icon _icon;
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
		public Icon icon {
			get {
				return _icon;
			}
			set {
				_icon = value;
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
