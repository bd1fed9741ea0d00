namespace AlreLor.Web.API.Schema.Twitter
{
    /// <summary>
    /// Holds the paging details of one search reply. Property names are lower-case with underscores
    /// to match the reply's field names, so renaming one can stop it being filled if the reply is
    /// mapped by name.
    /// </summary>
    public class SearchMetadata
    {
		private long _max_id;
		private long _since_id;
		private string _refresh_url;
		private string _next_results;
		/// <summary>
		/// Stays 0 if the reply omits it.
		/// </summary>
		private int _count;
		private double _completed_in;
		/// <summary>
		/// Set apart from _since_id. Nothing here keeps the string and long forms equal, and either
		/// may be left unset.
		/// </summary>
		private string _since_id_str;
		private string _query;
		private string _max_id_str;
		
        /// <summary>
        /// max_id parameter sent with the previous request to the API
        /// </summary>	
		public long max_id {
			get {
				return _max_id;
			}
			set {
				_max_id = value;
			}
		}
		/// <summary>
        /// since_id parameter sent with the previous request to the API
        /// </summary>	
		public long since_id {
			get {
				return _since_id;
			}
			set {
				_since_id = value;
			}
		}
		/// <summary>
        /// querystring to be used to refresh the search 
        /// </summary>	
		public string refresh_url {
			get {
				return _refresh_url;
			}
			set {
				_refresh_url = value;
			}
		}
		/// <summary>
        /// querystring to be used to retrieve the next set of tweets
        /// </summary>	
		public string next_results {
			get {
				return _next_results;
			}
			set {
				_next_results = value;
			}
		}
		/// <summary>
        /// number of results returned
        /// </summary>	
		public int count {
			get {
				return _count;
			}
			set {
				_count = value;
			}
		}
		/// <summary>
        /// time required to generate results measured in seconds
        /// </summary>	
		public double completed_in {
			get {
				return _completed_in;
			}
			set {
				_completed_in = value;
			}
		}
		/// <summary>
        /// since_id parameter sent with the previous request to the API as a string
        /// </summary>	
		public string since_id_str {
			get {
				return _since_id_str;
			}
			set {
				_since_id_str = value;
			}
		}
		/// <summary>
        /// original query
        /// </summary>	
		public string query {
			get {
				return _query;
			}
			set {
				_query = value;
			}
		}
		/// <summary>
        /// max_id parameter sent with the previous request to the API as a string
        /// </summary>	
		public string max_id_str {
			get {
				return _max_id_str;
			}
			set {
				_max_id_str = value;
			}
		}
    }
}
