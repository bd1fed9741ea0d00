/*
 * Checks that User.id takes an id beyond the Int32 range and keeps its exact 64-bit value.
 */
using System.Web.Script.Serialization;
using AlreLor.Web.API.Schema.Twitter;
using Xunit;

public class TwitterSchemaTests
{
    [Fact]
    public void User_WithAnIdPastThe32BitRange_Deserializes()
    {
        var user = new JavaScriptSerializer().Deserialize<User>("{\"id\":1234567890123456789,\"id_str\":\"1234567890123456789\",\"name\":\"A\"}");
        Assert.Equal(1234567890123456789L, user.id);
    }
}
