/*
 * Carries two strings, a language code and a result type, that a Status holds through its metadata
 * property; neither is validated, so either may be null.
 */
using System;
namespace AlreLor.Web.API.Schema.Twitter
{
    public class Metadata
    {
        private String _iso_language_code;
        private String _result_type;

        public String iso_language_code
        {
            get { return _iso_language_code; }
            set { _iso_language_code = value; }
        }
        public String result_type
        {
            get { return _result_type; }
            set { _result_type = value; }
        }
    }
}
