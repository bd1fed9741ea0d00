/*
 * Models a nested entity tree: Entities2 holds a Url and a Description, Url holds a list of Url2
 * entries, and each Url2 pairs a url string with an untyped expanded_url and an index list.
 * Description keeps its urls as untyped objects. Every property is a plain field wrapper with no
 * validation, so any level may be null.
 */
using System;
using System.Collections.Generic;
namespace AlreLor.Web.API.Schema.Twitter
{
    public class Url2
    {
        private object _expanded_url;
        private String _url;
        /// <summary>
        /// Integer positions; nothing here enforces their count or order.
        /// </summary>
        private List<int> _indices;
        public object expanded_url
        {
            get { return _expanded_url; }
            set { _expanded_url = value; }
        }
        public String url
        {
            get { return _url; }
            set { _url = value; }
        }
        public List<int> indices
        {
            get { return _indices; }
            set { _indices = value; }
        }
    }
    public class Url
    {
        private List<Url2> _urls;
        public List<Url2> urls
        {
            get { return _urls; }
            set { _urls = value; }
        }
    }
    public class Description
    {
        private List<object> _urls;
        public List<object> urls
        {
            get { return _urls; }
            set { _urls = value; }
        }
    }
    public class Entities2
    {
        private Url _url;
        private Description _description;
        public Url url
        {
            get { return _url; }
            set { _url = value; }
        }
        public Description description
        {
            get { return _description; }
            set { _description = value; }
        }
    }
}
