/*
 * Holds one Twitter user profile as plain get/set properties with no logic, ready to be filled
 * from JSON. The names keep the lower-case, underscored spelling of the JSON keys, so name-based
 * mapping finds each property without attributes.
 */
namespace AlreLor.Web.API.Schema.Twitter {
    public class User
    {
        public string profile_sidebar_fill_color { get; set; }
        
        public string profile_sidebar_border_color { get; set; }
        
        public bool profile_background_tile { get; set; }
        
        public string name { get; set; }
        
        public string profile_image_url { get; set; }
        
        /// <summary>
        /// Kept as the raw text; no parsing to DateTime happens here.
        /// </summary>
        public string created_at { get; set; }
        
        public string location { get; set; }
        
        /// <summary>
        /// Typed object rather than bool, like notifications and following, so it can take whatever
        /// JSON value arrives, null included.
        /// </summary>
        public object follow_request_sent { get; set; }
        
        public string profile_link_color { get; set; }
        
        public bool is_translator { get; set; }
        
        public string id_str { get; set; }
        
        public Entities2 entities { get; set; }
        
        public bool default_profile { get; set; }
        
        public bool contributors_enabled { get; set; }
        
        public int favourites_count { get; set; }
        
        public string url { get; set; }
        
        public string profile_image_url_https { get; set; }
        
        /// <summary>
        /// A plain int, not int?, so when nothing sets it, it stays 0 and reads the same as a real
        /// zero offset.
        /// </summary>
        public int utc_offset { get; set; }
        
        /// <summary>
        /// A long, since ids run past the 32-bit limit; id_str holds the same id as text.
        /// </summary>
        public long id { get; set; }
        
        public bool profile_use_background_image { get; set; }
        
        public int listed_count { get; set; }
        
        public string profile_text_color { get; set; }
        
        public string lang { get; set; }
        
        public int followers_count { get; set; }
        
        /// <summary>
        /// The @ prefix lets the C# keyword protected serve as the property name; the name seen
        /// from outside is still protected.
        /// </summary>
        public bool @protected { get; set; }
        
        public object notifications { get; set; }
        
        public string profile_background_image_url_https { get; set; }
        
        public string profile_background_color { get; set; }
        
        public bool verified { get; set; }
        
        public bool geo_enabled { get; set; }
        
        public string time_zone { get; set; }
        
        public string description { get; set; }
        
        public bool default_profile_image { get; set; }
        
        public string profile_background_image_url { get; set; }
        
        public int statuses_count { get; set; }
        
        public int friends_count { get; set; }
        
        public object following { get; set; }
        
        public bool show_all_inline_media { get; set; }
        
        public string screen_name { get; set; }
    }
}
