/*
 * Holds one tip: its id and text strings and a Venue, each a plain property that stays null until
 * set.
 */
namespace AlreLor.Web.API.Schema.Foursquare
{
    public class Tip
    {
		private string _id;
		private string _text;
		private Venue _venue;
		
		public string id {
			get {
				return _id;
			}
			set {
				_id = value;
			}
		}
		public string text {
			get {
				return _text;
			}
			set {
				_text = value;
			}
		}
		public Venue venue {
			get {
				return _venue;
			}
			set {
				_venue = value;
			}
		}
    }
}
