/*
 * Checks StringUtil's small helpers and its template filler by example.
 */
using System.Collections.Generic;
using Common.Utilities;
using Xunit;

public class StringUtilTests
{
    [Fact]
    public void StringHelpers()
    {
        Assert.Equal(new[] { "a", "b" }, StringUtil.deleteNullOrEmpty(new[] { "a", null, "", "b" }));
        // A null value counts as equal to a null element.
        Assert.True(StringUtil.EqualsAny(null, new[] { "x", null }));
        Assert.False(StringUtil.EqualsAny("y", new[] { "x", null }));
        Assert.Equal("", StringUtil.notnull(null));
        Assert.Equal("a", StringUtil.addCommaList("", "a"));
        Assert.Equal("a", StringUtil.addCommaList("a", null));
        // Each new item goes in front: "a" plus "b" gives "b, a", then "c" gives "c, b, a"; null
        // or empty items are skipped.
        Assert.Equal("c, b, a", StringUtil.addCommaList("a", "b", "c"));
        Assert.Equal("Hello", StringUtil.firstCharUpper("hELLO"));
        Assert.Equal("", StringUtil.firstCharUpper(""));
        // fix pads on the right or keeps the first characters; fixEnd pads on the left or keeps
        // the last ones.
        Assert.Equal("ab  ", StringUtil.fix("ab", 4));
        Assert.Equal("abc", StringUtil.fix("abcdef", 3));
        Assert.Equal("  ab", StringUtil.fixEnd("ab", 4));
        Assert.Equal("def", StringUtil.fixEnd("abcdef", 3));
        Assert.Equal("4903012", StringUtil.onlyNumber("+49 (0) 30-12"));
    }

    [Fact]
    public void FormatStringKeepsOrDropsBlocksAndReplacesNames()
    {
        // $name$ is replaced by its value. A {?a+b$ … } block is kept only when its named values
        // are non-empty: with first null the title block drops, and with city empty or missing the
        // city block drops without an error.
        string format = "Dear {?title+first$$title$ $first$ }$last${?city$ of $city$}.";
        Dictionary<string, string> values = new Dictionary<string, string>
        {
            { "title", "Dr" }, { "first", "Ada" }, { "last", "Lovelace" }, { "city", "" }
        };
        Assert.Equal("Dear Dr Ada Lovelace.", StringUtil.formatString(format, values));

        values["first"] = null;
        values["city"] = "London";
        Assert.Equal("Dear Lovelace of London.", StringUtil.formatString(format, values));

        values.Remove("city");
        Assert.Equal("Dear Lovelace.", StringUtil.formatString(format, values));
    }
}
