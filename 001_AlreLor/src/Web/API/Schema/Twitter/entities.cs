/*
 * Groups a status's entity lists: hashtags are typed as Hashtag, while urls and user_mentions stay
 * untyped object lists. Each property only wraps its field, so every list is null until assigned.
 */
using System.Collections.Generic;
namespace AlreLor.Web.API.Schema.Twitter
{
    public class Entities
    {
        private List<object> _urls;
        private List<Hashtag> _hashtags;
        private List<object> _user_mentions;
        public List<object> urls
        {
            get { return _urls; }
            set { _urls = value; }
        }
        public List<Hashtag> hashtags
        {
            get { return _hashtags; }
            set { _hashtags = value; }
        }
        public List<object> user_mentions
        {
            get { return _user_mentions; }
            set { _user_mentions = value; }
        }
    }
}
