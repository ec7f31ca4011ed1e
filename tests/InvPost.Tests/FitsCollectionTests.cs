/*
 * Tests that FitsCollection<T> matches keys regardless of case and indexes items in insertion
 * order. Assigning through the indexer replaces a repeated key, while AddItem ignores one. An
 * absent key or out-of-range index yields default(T).
 */
using InvPost;
using Xunit;

public class FitsCollectionTests
{
    [Fact]
    public void KeysMatchWithoutRegardToCase()
    {
        var c = new FitsCollection<string>();
        c["Abc"] = "x";
        Assert.Equal("x", c["ABC"]);
        Assert.True(c.ContainsKey("aBc"));
        // "abc" differs from "Abc" only in case, so the value is replaced and Count stays 1.
        c["abc"] = "y";
        Assert.Equal(1, c.Count);
        Assert.Equal("y", c["Abc"]);
    }

    [Fact]
    public void IndexOrderIsInsertionOrderAndAddItemKeepsTheFirst()
    {
        var c = new FitsCollection<string>();
        string a = "a", b = "b", a2 = "a2";
        c.AddItem("k2", ref a);
        c.AddItem("k1", ref b);
        // "K2" equals "k2" ignoring case, so the first value "a" is kept.
        c.AddItem("K2", ref a2);
        Assert.Equal(2, c.Count);
        Assert.Equal("a", c[0]);
        Assert.Equal("b", c[1]);
        Assert.Equal("a", c["k2"]);
    }

    [Fact]
    public void MissingKeyOrIndexGivesTheDefault()
    {
        var c = new FitsCollection<int>();
        int v = 5;
        c.AddItem("k", ref v);
        Assert.Equal(0, c["none"]);
        Assert.Equal(0, c[-1]);
        Assert.Equal(0, c[1]);
        Assert.Equal(5, c[0]);
    }
}
