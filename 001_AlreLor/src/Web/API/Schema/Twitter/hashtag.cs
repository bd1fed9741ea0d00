/*
 * Represents one hashtag as its text plus a list of integer indices, both stored as given without
 * checks; Status reaches it through Entities.hashtags.
 */
using System;
using System.Collections.Generic;
namespace AlreLor.Web.API.Schema.Twitter
{
    public class Hashtag
    {
        private String _text;
        private List<int> _indices;

        public String text
        {
            get { return _text; }
            set { _text = value; }
        }
        public List<int> indices
        {
            get { return _indices; }
            set { _indices = value; }
        }
    }
}
