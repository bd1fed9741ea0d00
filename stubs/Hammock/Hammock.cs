// Stand-in for the Hammock REST client library, written from its callers in 001_AlreLor
// (FourSquareApi). RestClient.Request performs a real HTTP request: a GET with the request's
// parameters in the query string, or a form POST when AddField was used.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using Hammock.Web;

namespace Hammock
{
    public class RestClient
    {
        public string Authority { get; set; }

        public RestResponse Request(RestRequest request)
        {
            string url = Authority.TrimEnd('/') + "/" + request.Path.TrimStart('/');
            if (request.Parameters.Count > 0)
                url += (url.Contains("?") ? "&" : "?") + Encode(request.Parameters);
            var web = (HttpWebRequest)WebRequest.Create(url);
            web.Method = request.Method.ToString().ToUpperInvariant();
            if (request.Method == WebMethod.Post)
            {
                byte[] body = Encoding.UTF8.GetBytes(Encode(request.Fields));
                web.ContentType = "application/x-www-form-urlencoded";
                web.ContentLength = body.Length;
                using (Stream s = web.GetRequestStream())
                    s.Write(body, 0, body.Length);
            }
            HttpWebResponse answer;
            try
            {
                answer = (HttpWebResponse)web.GetResponse();
            }
            catch (WebException ex) when (ex.Response != null)
            {
                // An error status still carries the service's body (its meta code and error).
                answer = (HttpWebResponse)ex.Response;
            }
            using (answer)
            using (var reader = new StreamReader(answer.GetResponseStream(), Encoding.UTF8))
                return new RestResponse { StatusCode = answer.StatusCode, Content = reader.ReadToEnd() };
        }

        private static string Encode(List<KeyValuePair<string, string>> pairs)
        {
            return string.Join("&", pairs.Select(p => Uri.EscapeDataString(p.Key) + "=" + Uri.EscapeDataString(p.Value ?? "")));
        }
    }

    public class RestRequest
    {
        internal readonly List<KeyValuePair<string, string>> Parameters = new List<KeyValuePair<string, string>>();
        internal readonly List<KeyValuePair<string, string>> Fields = new List<KeyValuePair<string, string>>();

        public string Path { get; set; }

        internal WebMethod Method { get { return Fields.Count > 0 ? WebMethod.Post : WebMethod.Get; } }

        public void AddParameter(string name, string value)
        {
            Parameters.Add(new KeyValuePair<string, string>(name, value));
        }

        public void AddField(string name, string value)
        {
            Fields.Add(new KeyValuePair<string, string>(name, value));
        }
    }

    public class RestResponse
    {
        public HttpStatusCode StatusCode { get; set; }
        public string Content { get; set; }
    }
}

namespace Hammock.Web
{
    public enum WebMethod { Get, Post }
}

namespace Hammock.Authentication.OAuth
{
    // FourSquareApi.cs imports this namespace; none of its members are called.
    internal static class OAuthNamespace { }
}
