/*
 * Tests the Authorise checks for the dyno product: a machine's request code, with its dashes
 * removed, passes as an auth code but is refused as a key, and malformed keys fail with their own
 * messages.
 */
using Torrenix.Authorise;
using Xunit;

public class AuthoriseTests
{
    private readonly Authorise auth = new Authorise();

    /// <summary>
    /// Returns the message ValidateAuthKey throws for this key; the test fails if nothing is thrown
    /// or the exception is of another type.
    /// </summary>
    private string Reject(string key)
    {
        return Assert.Throws<AuthoriseException>(() => auth.ValidateAuthKey(auth.Products[Authorise.ProductDyno], key)).Message;
    }

    [Fact]
    public void RequestCodeIsForThisMachineAndIsNoKey()
    {
        string request = auth.GenerateRequestCode(auth.Products[Authorise.ProductDyno]).Replace("-", "");
        Assert.Equal(Authorise.KeyLength, request.Length);
        auth.ValidateAuthCode(auth.Products[Authorise.ProductDyno], request);
        Assert.Equal(Authorise.ExMissmatchCommand, Reject(request));
    }

    [Fact]
    public void KeysOfWrongLengthOrCheckValueAreRefused()
    {
        Assert.Equal(Authorise.ExWrongLength, Reject("1234"));
        string request = auth.GenerateRequestCode(auth.Products[Authorise.ProductDyno]).Replace("-", "");
        // Changes only the character at index 19, so the key still has the right length but the
        // check value fails.
        string bad = request.Substring(0, 19) + (request[19] == '0' ? "1" : "0");
        Assert.Equal(Authorise.ExBCC, Reject(bad));
    }
}
