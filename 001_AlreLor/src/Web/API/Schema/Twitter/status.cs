/*
 * Models one status: its text, author User, creation time string, entity lists, metadata, and
 * reply, geo and retweet fields. Every property is a plain get and set over a private field with
 * no checks. Fields typed object take whatever value is assigned, so callers must test their
 * runtime type before use, and the string id_str sits beside an untyped id. Nested Entities,
 * Metadata and User objects start null until set, and the bools and retweet_count start at false
 * and zero.
 */
using System;
namespace AlreLor.Web.API.Schema.Twitter
{
    public class Status
    {
        private object _coordinates;
        /// <summary>
        /// Bools default to false, so an unset flag reads the same as an explicit false.
        /// </summary>
        private bool _favorited;
        private bool _truncated;
        /// <summary>
        /// Kept as the raw string; this class does no date parsing.
        /// </summary>
        private String _created_at;
        private String _id_str;
        private Entities _entities;
        /// <summary>
        /// The reply fields are all typed object, so each can hold null or any runtime value, and
        /// nothing keeps the _str and non-_str pairs in agreement.
        /// </summary>
        private object _in_reply_to_user_id_str;
        private object _contributors;
        private String _text;
        private Metadata _metadata;
        /// <summary>
        /// Defaults to zero when never assigned; an int holds at most 2,147,483,647.
        /// </summary>
        private int _retweet_count;
        private object _in_reply_to_status_id_str;
        /// <summary>
        /// Untyped counterpart of id_str; it is null until set and carries whatever runtime type it
        /// was given.
        /// </summary>
        private object _id;
        private object _geo;
        private bool _retweeted;
        private object _in_reply_to_user_id;
        private object _place;
        /// <summary>
        /// Author object, null until assigned.
        /// </summary>
        private User _user;
        private object _in_reply_to_screen_name;
        /// <summary>
        /// Stored verbatim as a string; nothing here strips or parses it.
        /// </summary>
        private String _source;
        private object _in_reply_to_status_id;

        public object coordinates
        {
            get { return _coordinates; }
            set { _coordinates = value; }
        }
        public bool favorited
        {
            get { return _favorited; }
            set { _favorited = value; }
        }
        public bool truncated
        {
            get { return _truncated; }
            set { _truncated = value; }
        }
        public String created_at
        {
            get { return _created_at; }
            set { _created_at = value; }
        }
        public String id_str
        {
            get { return _id_str; }
            set { _id_str = value; }
        }
        public Entities entities
        {
            get { return _entities; }
            set { _entities = value; }
        }
        public object in_reply_to_user_id_str
        {
            get { return _in_reply_to_user_id_str; }
            set { _in_reply_to_user_id_str = value; }
        }
        public object contributors
        {
            get { return _contributors; }
            set { _contributors = value; }
        }
        public String text
        {
            get { return _text; }
            set { _text = value; }
        }
        public Metadata metadata
        {
            get { return _metadata; }
            set { _metadata = value; }
        }
        public int retweet_count
        {
            get { return _retweet_count; }
            set { _retweet_count = value; }
        }
        public object in_reply_to_status_id_str
        {
            get { return _in_reply_to_status_id_str; }
            set { _in_reply_to_status_id_str = value; }
        }
        public object id
        {
            get { return _id; }
            set { _id = value; }
        }
        public object geo
        {
            get { return _geo; }
            set { _geo = value; }
        }
        public bool retweeted
        {
            get { return _retweeted; }
            set { _retweeted = value; }
        }
        public object in_reply_to_user_id
        {
            get { return _in_reply_to_user_id; }
            set { _in_reply_to_user_id = value; }
        }
        public object place
        {
            get { return _place; }
            set { _place = value; }
        }
        public User user
        {
            get { return _user; }
            set { _user = value; }
        }
        public object in_reply_to_screen_name
        {
            get { return _in_reply_to_screen_name; }
            set { _in_reply_to_screen_name = value; }
        }
        public String source
        {
            get { return _source; }
            set { _source = value; }
        }
        public object in_reply_to_status_id
        {
            get { return _in_reply_to_status_id; }
            set { _in_reply_to_status_id = value; }
        }
    }
}
