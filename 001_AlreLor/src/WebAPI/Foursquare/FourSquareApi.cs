/*
 * Wraps Foursquare v2 endpoints with Hammock: every method builds its own RestClient aimed at
 * m_Authority, adds query parameters to a RestRequest for one path and sends it synchronously. The
 * venue, tip and category searches sign with ClientId, ClientSecret and the version date and turn
 * the JSON body into schema objects with JavaScriptSerializer. The user and tip-action calls send
 * only OathToken and hand back the raw body text. The instance properties must be set before the
 * matching calls, and the number format is the only state shared across instances.
 */
using System;

using System.Globalization;
using Hammock;
using Hammock.Authentication.OAuth;
using System.Web.Script.Serialization;

using AlreLor.Web.API.Schema.Foursquare;

namespace AlreLor.WebAPI.Foursquare
{
    public class FourSquareApi
    {

        /// <summary>
        /// Read only by VenuesSearch, TipsSearch and GetVenueCategories.
        /// </summary>
        public string ClientId { get; set; }
        public string ClientSecret { get; set; }
        /// <summary>
        /// Sent by the user and tip-action calls, which never send the client id, secret or
        /// version.
        /// </summary>
        public string OathToken { get; set; }
        
        #region Private
        /// <summary>
        /// Sent as v together with the client credentials, and only on the three app-signed calls.
        /// </summary>
        private string m_VersionDate = "20140701";
        /// <summary>
        /// The setting FoursquareApiUrl, read once; the public service when it is absent.
        /// </summary>
        private static readonly string m_Authority = System.Configuration.ConfigurationManager.AppSettings["FoursquareApiUrl"] ?? "https://api.foursquare.com/v2/";
        #endregion
        #region Internal
        /// <summary>
        /// Created on first read and then shared by all instances. Its "." separator keeps 52.5
        /// from becoming "52,5" under a comma-decimal culture, which would clash with the comma
        /// that joins lat and lng.
        /// </summary>
        static internal NumberFormatInfo nfi
        {
            get
            {
                if (m_nfi == null)
                {
                    m_nfi = new NumberFormatInfo();
                    m_nfi.NumberDecimalSeparator = ".";
                }
                return m_nfi;
            }
        }

        private static NumberFormatInfo m_nfi = null;
        #endregion

        #region Constructor
        public FourSquareApi() {}
        #endregion

        #region Venues
        /// <summary>
        /// https://developer.foursquare.com/start/guides/nearby
        /// </summary>
        /// <param name="lat"></param>
        /// <param name="lng"></param>
        /// <param name="radius"></param>
        /// <param name="limit"></param>
        /// <param name="categoryId"></param>
        /// <param name="query"></param>
        public RootObjectVenues VenuesSearch(double lat, double lng, int radius = 800, int limit = 50, string categoryId = "", string query = "", string intent = "browse")
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            RestRequest request = new RestRequest
            {
                Path = "venues/search"
            };

            // Lat 40.7 and lng -74.0 give "40.7,-74".
            request.AddParameter("ll", Convert.ToString(lat, nfi) + "," + Convert.ToString(lng, nfi));
            request.AddParameter("limit", Convert.ToString(limit, nfi));
            request.AddParameter("intent", intent);
            // A radius of 0 leaves the parameter out; categoryId and query are dropped only when
            // they equal "", their default.
            if (radius != 0)
                request.AddParameter("radius", Convert.ToString(radius, nfi));
            if (categoryId != "")
                request.AddParameter("categoryId", categoryId);
            if (query != "")
                request.AddParameter("query", query);
            request.AddParameter("client_id", ClientId);
            request.AddParameter("client_secret", ClientSecret);
            request.AddParameter("v", m_VersionDate);
            // Client and request live for this one call; nothing is reused between calls.
            RestResponse response = client.Request(request);

            // Invalid JSON makes Deserialize throw, and properties whose keys are absent keep
            // their defaults.
            return (new JavaScriptSerializer().Deserialize<RootObjectVenues>(response.Content));
        }



        /// <summary>
        /// Works like VenuesSearch minus radius, intent and category, with a larger default limit
        /// of 500.
        /// </summary>
        public RootObjectTips TipsSearch(double lat, double lng, int limit = 500, string query = "")
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            RestRequest request = new RestRequest
            {
                Path = "tips/search"
            };

            request.AddParameter("ll", Convert.ToString(lat, nfi) + "," + Convert.ToString(lng, nfi));
            request.AddParameter("limit", Convert.ToString(limit, nfi));
            if (query != "")
                request.AddParameter("query", query);

            request.AddParameter("client_id", ClientId);
            request.AddParameter("client_secret", ClientSecret);
            request.AddParameter("v", m_VersionDate);
            RestResponse response = client.Request(request);

            return (new JavaScriptSerializer().Deserialize<RootObjectTips>(response.Content));
        }

        /// <summary>
        /// Sends no location or filters, only the app credentials and the version.
        /// </summary>
        public RootObjectVenuesCategories GetVenueCategories()
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            RestRequest request = new RestRequest
            {
                Path = "venues/categories"
            };
            request.AddParameter("client_id", ClientId);
            request.AddParameter("client_secret", ClientSecret);
            request.AddParameter("v", m_VersionDate);
            RestResponse response = client.Request(request);

            return (new JavaScriptSerializer().Deserialize<RootObjectVenuesCategories>(response.Content));
        }

        #endregion

        #region Users
        /// <summary>
        /// Returns the JSON body unparsed, unlike the search calls, so callers do their own
        /// parsing.
        /// </summary>
        public string UsersSelf()
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            RestRequest request = new RestRequest
            {
                Path = "users/self"
            };

            request.AddParameter("oauth_token", OathToken);

            RestResponse response = client.Request(request);

            return response.Content;
        }

        public string UsersTips()
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            RestRequest request = new RestRequest
            {
                Path = "users/self/tips"
            };

            request.AddParameter("oauth_token", OathToken);

            RestResponse response = client.Request(request);

            return response.Content;
        }

        public string UsersTodos()
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            RestRequest request = new RestRequest
            {
                Path = "users/self/todos"
            };

            request.AddParameter("oauth_token", OathToken);
            // The only extra parameter that any of the user calls sends.
            request.AddParameter("sort", "recent");

            RestResponse response = client.Request(request);

            return response.Content;
        }

        public string UsersCheckins()
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            RestRequest request = new RestRequest
            {
                Path = "users/self/checkins"
            };

            request.AddParameter("oauth_token", OathToken);

            RestResponse response = client.Request(request);

            return response.Content;
        }

        #endregion

        #region Tips

        public string AddTip(string venueId, string text, string url = null)
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            RestRequest request = new RestRequest
            {
                Path = "tips/add"
            };

            request.AddParameter("oauth_token", OathToken);

            // Venue and text go in as fields, apart from the token, which is added as a parameter.
            request.AddField("venueId", venueId);
            request.AddField("text", text);

            // The url field is added only when url is neither null nor empty.
            if (!(url == null || url == ""))
                request.AddField("url", url);

            RestResponse response = client.Request(request);

            return response.Content;
        }

        public string MarkToDo(string tipId)
        {
            RestClient client = new RestClient
            {
                Authority = m_Authority
            };

            // The tip id is a path segment before the action, and only the token goes with it.
            RestRequest request = new RestRequest
            {
                Path = "tips/" + tipId + "/marktodo"
            };

            // As in the other token calls, no client id, secret or version is sent.
            request.AddParameter("oauth_token", OathToken);

            RestResponse response = client.Request(request);

            return response.Content;
        }
        #endregion

    }
}
