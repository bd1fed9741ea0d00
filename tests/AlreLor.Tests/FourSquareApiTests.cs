/*
 * Tests FourSquareApi against the local map services server that the "MapServices" collection
 * fixture starts. Typed results are checked through their meta.code and response members. Calls
 * that return JSON text are parsed into nested dictionaries and read by dynamic indexing. Some
 * tests chain calls: ids from a venue or tip search feed AddTip and MarkToDo, and the result is
 * then read back through UsersTips or UsersTodos.
 */
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Web.Script.Serialization;
using AlreLor.WebAPI.Foursquare;
using Xunit;

/// <summary>
/// Joins the collection that owns MapServicesFixture, so one server is shared by these tests and
/// the tests don't run in parallel with each other.
/// </summary>
[Collection("MapServices")]
public class FourSquareApiTests
{
    /// <summary>
    /// One fixed point is used for every search, so results from different calls can be compared.
    /// </summary>
    private const double Lat = 48.858, Lng = 2.294;

    /// <summary>
    /// JavaScriptSerializer maps JSON objects to dictionaries and arrays to object[], so callers
    /// index the result with keys such as ["meta"]["code"].
    /// </summary>
    private static dynamic Json(string text)
    {
        return new JavaScriptSerializer().DeserializeObject(text);
    }

    [Fact]
    public void VenuesSearch_UnderCommaCulture_FiltersByRadiusLimitCategoryAndQuery()
    {
        // de-DE writes decimals with a comma, so coordinates formatted with the current culture
        // would reach the request as 48,858 instead of 48.858 and the search would not match.
        var culture = Thread.CurrentThread.CurrentCulture;
        Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
        try
        {
            var api = new FourSquareApi();
            var near = api.VenuesSearch(Lat, Lng, 800);
            Assert.Equal(200, near.meta.code);
            Assert.NotEmpty(near.response.venues);
            Assert.All(near.response.venues, v => Assert.InRange(v.location.distance, 0, 800));

            // A radius of 0 is left out of the request, so no radius limits the answer.
            var all = api.VenuesSearch(Lat, Lng, 0);
            // The count must be strictly greater, so the server has to hold venues beyond 800 m.
            Assert.True(all.response.venues.Count > near.response.venues.Count);
            // The fourth argument is the limit; with 3 exactly three venues must come back.
            Assert.Equal(3, api.VenuesSearch(Lat, Lng, 0, 3).response.venues.Count);

            string categoryId = near.response.venues[0].categories[0].id;
            var byCategory = api.VenuesSearch(Lat, Lng, 0, 50, categoryId);
            Assert.NotEmpty(byCategory.response.venues);
            // Only the first category of each venue is checked against the filter.
            Assert.All(byCategory.response.venues, v => Assert.Equal(categoryId, v.categories[0].id));

            string word = near.response.venues[0].name.Split(' ')[0];
            // An empty category leaves only the query word, the first word of a nearby venue's
            // name, to filter by.
            var byQuery = api.VenuesSearch(Lat, Lng, 0, 50, "", word);
            Assert.True(byQuery.response.venues.Count < all.response.venues.Count);
            Assert.Contains(byQuery.response.venues, v => v.name.Contains(word));
        }
        finally
        {
            // Culture is per thread and the runner may reuse the thread, so it is restored even
            // when an assertion fails.
            Thread.CurrentThread.CurrentCulture = culture;
        }
    }

    [Fact]
    public void TipsSearch_ReturnsTipsWithTheirVenues()
    {
        var tips = new FourSquareApi().TipsSearch(Lat, Lng, 2);
        Assert.Equal(200, tips.meta.code);
        Assert.Equal(2, tips.response.tips.Count);
        Assert.All(tips.response.tips, t => Assert.False(string.IsNullOrEmpty(t.text) || t.venue == null));
    }

    [Fact]
    public void GetVenueCategories_ReturnsATwoLevelTreeWithIcons()
    {
        var categories = new FourSquareApi().GetVenueCategories();
        Assert.Equal(200, categories.meta.code);
        var top = categories.response.categories;
        Assert.NotEmpty(top);
        Assert.All(top, c => Assert.NotEmpty(c.categories));
        // The icon prefix must point at the local server, not at a remote host.
        Assert.StartsWith("http://127.0.0.1", top[0].categories[0].icon.prefix);
    }

    [Fact]
    public void UserCalls_AnswerWithAToken_AndRefuseWithout()
    {
        var api = new FourSquareApi { OathToken = "token" };
        Assert.Equal(200, Json(api.UsersSelf())["meta"]["code"]);
        Assert.Equal(200, Json(api.UsersCheckins())["meta"]["code"]);
        Assert.Equal(200, Json(api.UsersTodos())["meta"]["code"]);

        var anonymous = new FourSquareApi();
        // Without a token, the user calls still return a body, and its meta code is 401 rather
        // than an exception.
        Assert.Equal(401, Json(anonymous.UsersSelf())["meta"]["code"]);
        Assert.Equal(401, Json(anonymous.UsersTips())["meta"]["code"]);
    }

    [Fact]
    public void AddTip_SendsVenueTextAndUrl_AndTheTipShowsInUsersTips()
    {
        var api = new FourSquareApi { OathToken = "token" };
        string venueId = api.VenuesSearch(Lat, Lng, 800).response.venues[0].id;

        var withUrl = Json(api.AddTip(venueId, "Great view from the top", "http://127.0.0.1/tip"))["response"]["tip"];
        Assert.Equal("http://127.0.0.1/tip", withUrl["url"]);
        Assert.Equal(venueId, withUrl["venue"]["id"]);
        // An empty url is left out of the form.
        var withoutUrl = Json(api.AddTip(venueId, "Come early", ""))["response"]["tip"];
        Assert.False(withoutUrl.ContainsKey("url"));

        // The serializer yields JSON arrays as object[], and Cast<dynamic> lets the lambdas index
        // each item.
        var items = ((object[])Json(api.UsersTips())["response"]["tips"]["items"]).Cast<dynamic>();
        Assert.Contains(items, t => t["text"] == "Great view from the top");
        Assert.Contains(items, t => t["text"] == "Come early");
    }

    [Fact]
    public void MarkToDo_PutsTheTipOnTheTodoList()
    {
        var api = new FourSquareApi { OathToken = "token" };
        // A tokenless instance fetches the tip id, since tip search needs no token.
        string tipId = new FourSquareApi().TipsSearch(Lat, Lng, 1).response.tips[0].id;
        Assert.Equal(200, Json(api.MarkToDo(tipId))["meta"]["code"]);
        var items = ((object[])Json(api.UsersTodos())["response"]["todos"]["items"]).Cast<dynamic>();
        Assert.Contains(items, t => t["tip"]["id"] == tipId);
    }
}
