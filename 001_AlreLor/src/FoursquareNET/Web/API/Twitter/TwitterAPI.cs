/*
 * Imports the Hammock and JavaScriptSerializer namespaces and declares an internal class with no
 * members.
 */
using Hammock;
using Hammock.Web;
using System.Web.Script.Serialization;
using AlreLor.Web.API.Schema.Twitter;

namespace FoursquareNET.Web.API.Twitter
{
    class TwitterAPI
    {
     
    }
}
